' Tipos que as partes leem de Configuracao.Config.
Partial Public Module Config

    ''' <summary>Tipo da impressora da NFC-e; os oito primeiros na ordem da tela de configuração da NFC-e.</summary>
    Public Enum enm_TipoImpressoraNFCE
        Jato = 1
        NaoFiscalTermica = 2
        Matricial = 3
        Outras = 4
        Daruma = 5
        Epson = 6
        Bematech = 7
        Elgin = 8
        TermicaBematech = 9
        TermicaDaruma = 10
        TermicaEpson = 11
        TermicaSweda = 12
        TermicaElginI7_Daruma = 13
        TermicaFuturuaEppos58mm_Daruma = 14
        Diebold_Metrologic_Daruma = 15
        ImpCentro = 16
        ImpControlID = 17
        ImpSmallTrast = 18
        Pertinho = 19
        PertoComerciais = 20
        Swell = 21
        ImpressoraMatricialTermica_Fabricante_Generica_Label_40_Colunas = 22
        ImpressoraMatricialTermica_Fabricante_Generica_Label_42_Colunas = 23
        PDF = 24
    End Enum

    ''' <summary>Ambiente da NFC-e, com os valores de tpAmb (1 produção, 2 homologação).</summary>
    Public Enum enm_AmbienteNFCE
        Producao = 1
        Homologacao = 2
    End Enum

    ''' <summary>Tipo de emissão padrão da NFC-e, na ordem da tela de configuração (Manual, Completa, Simplificada).</summary>
    Public Enum enm_TipoEmissaoPadraoNFCE
        SelecionarManualmente = 0
        ContingenciaCompleta = 1
        ContingenciaSimplificada = 2
    End Enum

    ''' <summary>Identificadores das subconexões do BancoDados que algumas rotinas abrem à parte da conexão principal (0).</summary>
    Public Enum GLO_IDsConexoes
        ID_PDV_NFCE_Documento = 1
        ID_Producao_LocalidadeMaterial = 2
    End Enum

    ''' <summary>Configuração da ordem de serviço (018); gravada ao atribuir.</summary>
    Public Class GLO_ConfiguracaoOS
        Public Shared Property OficinaSelecionada As String
            Get
                Return fnLerConfig("OS OficinaSelecionada", "NAO")
            End Get
            Set(value As String)
                sbGravarConfig("OS OficinaSelecionada", value)
            End Set
        End Property
        Public Shared Property IdLocalidade As String
            Get
                Return fnLerConfig("OS IdLocalidade", "0")
            End Get
            Set(value As String)
                sbGravarConfig("OS IdLocalidade", value)
            End Set
        End Property
        Public Shared Property DeclaracaoEntrega As String
            Get
                Return fnLerConfig("OS DeclaracaoEntrega", "")
            End Get
            Set(value As String)
                sbGravarConfig("OS DeclaracaoEntrega", value)
            End Set
        End Property
    End Class

    ''' <summary>Configuração da produção (009); gravada ao atribuir.</summary>
    Public Class GLO_ConfiguracaoProducao
        Public Shared Property Idestoque As String
            Get
                Return fnLerConfig("Producao Idestoque", "")
            End Get
            Set(value As String)
                sbGravarConfig("Producao Idestoque", value)
            End Set
        End Property
        Public Shared Property Idvendedor As String
            Get
                Return fnLerConfig("Producao Idvendedor", "")
            End Get
            Set(value As String)
                sbGravarConfig("Producao Idvendedor", value)
            End Set
        End Property
        Public Shared Property Cfopentrada As String
            Get
                Return fnLerConfig("Producao Cfopentrada", "")
            End Get
            Set(value As String)
                sbGravarConfig("Producao Cfopentrada", value)
            End Set
        End Property
        Public Shared Property Cfopsaida As String
            Get
                Return fnLerConfig("Producao Cfopsaida", "")
            End Get
            Set(value As String)
                sbGravarConfig("Producao Cfopsaida", value)
            End Set
        End Property
        Public Shared Property Tpmoventrada As String
            Get
                Return fnLerConfig("Producao Tpmoventrada", "")
            End Get
            Set(value As String)
                sbGravarConfig("Producao Tpmoventrada", value)
            End Set
        End Property
        Public Shared Property Tpmovsaida As String
            Get
                Return fnLerConfig("Producao Tpmovsaida", "")
            End Get
            Set(value As String)
                sbGravarConfig("Producao Tpmovsaida", value)
            End Set
        End Property
        Public Shared Property Fornecedor As String
            Get
                Return fnLerConfig("Producao Fornecedor", "")
            End Get
            Set(value As String)
                sbGravarConfig("Producao Fornecedor", value)
            End Set
        End Property
        Public Shared Property Cliente As String
            Get
                Return fnLerConfig("Producao Cliente", "")
            End Get
            Set(value As String)
                sbGravarConfig("Producao Cliente", value)
            End Set
        End Property
    End Class

End Module
