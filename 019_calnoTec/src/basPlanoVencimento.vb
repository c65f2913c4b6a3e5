' Holds one rule of a payment plan: a number of days, a percentage and a due-date text. Only days
' and percentage go into XML, so the XML constructor and Clone restore those two and leave the due
' date unset.
Imports System.Xml.Linq
Imports sa_pdv_Recebimento
Imports sa_glo_FuncoesGlobais

Public Class basPlanoVencimento
    Private intDias As Integer
    Private dblPercentual As Double
    Private strDtVenc As String

    Public Sub New()
        Try
            intDias = 0
            dblPercentual = 0
            strDtVenc = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This constructor does not initialise strDtVenc, so VENC reads Nothing here rather than the
    ''' empty text the default constructor sets.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            'Faz a montagem pelo XML recebido
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        'Retorna um XML de este objeto
        Try
            Dim objRet As New XDocument(
                New XElement("PlanoVencimento", "")
            )

            objRet.Elements("PlanoVencimento").First.Add(New XElement("Dias", intDias))
            ' ToString follows the current culture, so 2.5 may come out as "2,5"; the Replace
            ' gives "2.5" either way.
            objRet.Elements("PlanoVencimento").First.Add(New XElement("Percentual", dblPercentual.ToString.Replace(",", ".")))

            Return objRet
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' CInt rounds the parsed number to the nearest integer, with a tie going to the even
            ' one, e.g. 30.5 becomes 30.
            intDias = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("PlanoVencimento").Elements("Dias").Value))
            dblPercentual = Globais.fnToDbl(p_xmlEntrada.Elements("PlanoVencimento").Elements("Percentual").Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As basPlanoVencimento
        'Retorna uma copia de este objeto
        Try
            ' The copy keeps Dias and Percentual but not VENC.
            Clone = New basPlanoVencimento(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Dias() As Integer
        Get
            Dias = intDias
        End Get
        Set(Value As Integer)
            intDias = Value
        End Set
    End Property

    Public Property Percentual() As Double
        Get
            Percentual = dblPercentual
        End Get
        Set(Value As Double)
            dblPercentual = Value
        End Set
    End Property

    Public Property VENC() As String
        Get
            VENC = strDtVenc
        End Get
        Set(Value As String)
            strDtVenc = Value
        End Set
    End Property
End Class
