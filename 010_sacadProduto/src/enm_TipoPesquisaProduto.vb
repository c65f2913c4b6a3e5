Option Explicit On

''' <summary>
''' Search modes for products; each trailing comment names the column that mode matches.
''' </summary>
Public Enum enm_TipoPesquisaProduto
    Nenhum = 0
    Codigo = 1            'CODITEM
    Descricao = 2         'DSCITEM
    DescricaoAlt = 3      'DSCITEMALT
    Referencia = 4        'REFITEM
    Equivalencia = 5      'CODEQUIV
End Enum
