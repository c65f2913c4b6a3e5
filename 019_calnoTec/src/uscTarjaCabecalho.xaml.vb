' WPF header strip that shows a company's logo, name, tax numbers and address. The constructor
' formats the company fields once and keeps them in private strings. Every SizeChanged event then
' calls sbCarregarTela, which reloads the logo and copies those strings into the labels. The logo
' comes from the given file path, or from the embedded Logotipo resource when that path is blank
' or the file does not exist.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms
Imports System.Windows.Media.Imaging
Imports sa_cad_Empresa
Imports sa_glo_FuncoesGlobais

Public Class uscTarjaCabecalho

#Region " Variaveis "

    Dim strCaminhoLogo As String
    Dim strNomeEmpresa As String
    Dim strCNPJ As String
    Dim strIE As String
    Dim strEndereco1 As String
    Dim strEndereco2 As String

#End Region

#Region " Construtor "

    Public Sub New(ByVal p_strCaminhoLogo As String,
                   ByVal p_objEmpresa As basEmpresa)
        Try
            '---------------------------------------------------------
            'Inicializa componentes do componentes do usuário
            '---------------------------------------------------------
            InitializeComponent()

            Me.strCaminhoLogo = p_strCaminhoLogo
            Me.strNomeEmpresa = p_objEmpresa.Razsocial

            ' If formatting fails, the raw CNPJ/CPF value is shown as it is, so bad document data
            ' does not stop the header from being built.
            Try
                Me.strCNPJ = Globais.fnFormataCPFouCNPJ(p_objEmpresa.Cgc)
            Catch ex As Exception
                Me.strCNPJ = p_objEmpresa.Cgc
            End Try

            ' The state registration is formatted according to the company's state (Uf), and it
            ' falls back to the raw value on any error, just as the CNPJ does.
            Try
                Me.strIE = Globais.fnFormataInscricaoEstadual(p_objEmpresa.Inscestad, p_objEmpresa.Uf)
            Catch ex As Exception
                Me.strIE = p_objEmpresa.Inscestad
            End Try

            ' For example, Endereco "Rua A" with Numero "10" gives "Rua A, 10", and Bairro
            ' "Centro" with Uf "SP" gives "Centro - SP".
            Me.strEndereco1 = p_objEmpresa.Endereco & ", " & p_objEmpresa.Numero
            Me.strEndereco2 = p_objEmpresa.Bairro & " - " & p_objEmpresa.Uf

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Eventos "

    Private Sub uscTarjaCabecalho_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        Try
            sbCarregarTela()
        Catch ex As Exception
            ' Failures while reloading are shown to the user here instead of escaping the event
            ' handler.
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Sub-rotinas "

    Private Sub sbCarregarTela()
        Try
            '---------------------------------------------------------
            'Imagem
            '---------------------------------------------------------
            Dim bmpImagem As System.Drawing.Bitmap
            ' The file is used only when the path is non-blank and exists; otherwise the embedded
            ' Logotipo resource is shown.
            If strCaminhoLogo.Trim <> "" AndAlso File.Exists(strCaminhoLogo) Then
                bmpImagem = New System.Drawing.Bitmap(strCaminhoLogo)
            Else
                bmpImagem = My.Resources.Logotipo
            End If
            ' The bitmap is re-encoded as PNG into memory and then disposed, which releases the
            ' GDI+ image. The stream is rewound to position 0 so that BitmapImage reads it from
            ' the start.
            Dim objMemStream As New MemoryStream
            bmpImagem.Save(objMemStream, ImageFormat.Png)
            bmpImagem.Dispose()
            objMemStream.Seek(0, SeekOrigin.Begin)

            Dim objBitmapImage As BitmapImage = New BitmapImage()
            objBitmapImage.BeginInit()
            objBitmapImage.StreamSource = objMemStream
            objBitmapImage.EndInit()

            imgLogo.Source = objBitmapImage

            lblRazaoSocial.Content = Me.strNomeEmpresa
            ' The IE part is added only when the state registration is not blank; otherwise the
            ' line shows only the CNPJ.
            If Not Me.strIE.Trim = "" Then
                lblCNPJIE.Content = "CNPJ: " & Me.strCNPJ & " IE: " & Me.strIE
            Else
                lblCNPJIE.Content = "CNPJ: " & Me.strCNPJ
            End If
            lblEndereco1.Content = Me.strEndereco1
            lblEndereco2.Content = Me.strEndereco2
        Catch ex As Exception
            Throw New Exception("Erro ao carregar cabeçalho.", ex)
        End Try
    End Sub

#End Region

End Class
