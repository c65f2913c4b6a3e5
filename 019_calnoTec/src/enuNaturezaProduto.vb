''' <summary>
''' The nature of a product (TBMAT.NATUREZAPROD) the sale screen tells apart: a product of variable price, sold by the
''' scale's label (price or weight in the barcode). The register's natures run from 0 to 8; this one follows them.
''' </summary>
Public Enum enuNaturezaProduto
    PrecoVariavel = 9
End Enum
