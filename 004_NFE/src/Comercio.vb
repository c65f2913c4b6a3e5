''' <summary>
''' Parses caller-supplied XML text, passes it with the empresa and usuario to NegNFE or
''' negXmlAssinado, and returns the outcome serialized as an XML string. Failures are reported as a
''' RETORNO document whose SITUACAO is "99" and whose MENSAGEM holds the exception message, while
''' fixed success replies carry SITUACAO "00" and an empty MENSAGEM. fnExecutaMetodoNFE and
''' fnExecutaMetodoNFCE differ only in the third NegNFE constructor argument, False versus True.
''' </summary>
Public Class Comercio


    ''' <summary>
    ''' Replaced on every call of the two fnExecutaMetodo functions and read right after, so
    ''' concurrent calls on one instance share it.
    ''' </summary>
    Dim objNegodcio As NegNFE

    Public Function fnExecutaMetodoNFE(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strMetodo As String, ByVal p_EntradaXml As String) As String

        Try
            Dim ret As New XDocument

            Dim xml = XDocument.Parse(p_EntradaXml)
            ' Matching ignores case, so "abc" and "ABC" pick the same member; an unknown name
            ' throws ArgumentException, which becomes a SITUACAO "99" reply.
            Dim metodo = CType([Enum].Parse(GetType(NegGeral.enm_MetodoNfe), p_strMetodo, True), NegGeral.enm_MetodoNfe)

            ' A non-numeric empresa, such as "1A", throws FormatException here before NegNFE is
            ' built.
            objNegodcio = New NegNFE(Integer.Parse(p_strEmpresa), p_strUsuario, False)

            ret = objNegodcio.fnExecutarNfe(xml, metodo)

            Return ret.ToString

        Catch ex As Exception
            ' Same reply shape as the success replies elsewhere, so callers can always read
            ' RETORNO/SITUACAO.
            Return New XDocument(New Object() {New XElement("RETORNO", New XElement("SITUACAO", "99"), New XElement("MENSAGEM", ex.Message))}).ToString
        End Try

    End Function

    Public Function fnExecutaMetodoNFCE(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strMetodo As String, ByVal p_EntradaXml As String) As String

        Try
            Dim ret As New XDocument

            Dim xml = XDocument.Parse(p_EntradaXml)
            Dim metodo = CType([Enum].Parse(GetType(NegGeral.enm_MetodoNfe), p_strMetodo, True), NegGeral.enm_MetodoNfe)

            ' True here is the only difference from fnExecutaMetodoNFE.
            objNegodcio = New NegNFE(Integer.Parse(p_strEmpresa), p_strUsuario, True)

            ret = objNegodcio.fnExecutarNfe(xml, metodo)

            Return ret.ToString

        Catch ex As Exception
            Return New XDocument(New Object() {New XElement("RETORNO", New XElement("SITUACAO", "99"), New XElement("MENSAGEM", ex.Message))}).ToString
        End Try

    End Function

    Public Function fnAtualizarXmlAssinado(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strChaveNFE As String, ByVal p_XmlCompleto As String)

        Try
            Dim ret As New XDocument

            Dim xml = XDocument.Parse(p_XmlCompleto)

            Dim objNegXmlAssinado As New NFE.negXmlAssinado(p_strEmpresa, p_strUsuario)
            ' Only the first record returned for the key is updated.
            Dim listXmlAssinado As List(Of basXmlAssinado) = objNegXmlAssinado.fnConsulta01(p_strChaveNFE)

            ' If no record is found, nothing is saved, yet the reply is still SITUACAO "00".
            If Not listXmlAssinado Is Nothing AndAlso listXmlAssinado.Count > 0 Then
                listXmlAssinado.First.Campo_xml = xml
                objNegXmlAssinado.sbPersistir(listXmlAssinado.First)
            End If

            Return New XDocument(New Object() {New XElement("RETORNO", New XElement("SITUACAO", "00"), New XElement("MENSAGEM", ""))}).ToString

        Catch ex As Exception
            Return New XDocument(New Object() {New XElement("RETORNO", New XElement("SITUACAO", "99"), New XElement("MENSAGEM", ex.Message))}).ToString
        End Try

    End Function

    Public Function fnAtualizaTBXMLNFE(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strSeq As String, ByVal p_strXmlNFE As String) As String

        Try

            Dim xml = XDocument.Parse(p_strXmlNFE)

            Dim objNegNFE As New NegNFE(p_strEmpresa, p_strUsuario, False)
            objNegNFE.sbGravaXmlNFE(p_strEmpresa, p_strSeq, xml)

            Return New XDocument(New Object() {New XElement("RETORNO", New XElement("SITUACAO", "00"), New XElement("MENSAGEM", ""))}).ToString

        Catch ex As Exception
            Return New XDocument(New Object() {New XElement("RETORNO", New XElement("SITUACAO", "99"), New XElement("MENSAGEM", ex.Message))}).ToString
        End Try

    End Function

    Public Function fnAtualizaTBXMLNFECONSULTA(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strSeq As String, ByVal p_strXmlNFE As String) As String

        Try

            Dim xml = XDocument.Parse(p_strXmlNFE)

            Dim objNegNFE As New NegNFE(p_strEmpresa, p_strUsuario, False)
            ' Unlike fnAtualizaTBXMLNFE, the reply comes from fnGravaXmlNFE instead of a fixed
            ' "00" document.
            Return objNegNFE.fnGravaXmlNFE(p_strEmpresa, p_strSeq, xml).ToString


        Catch ex As Exception
            Return New XDocument(New Object() {New XElement("RETORNO", New XElement("SITUACAO", "99"), New XElement("MENSAGEM", ex.Message))}).ToString
        End Try

    End Function

    Public Function fnAdicionaProtNFE(ByVal p_strEmpresa As String, ByVal p_strUsuario As String, ByVal p_strSEQ As String) As String

        Try

            Dim xml As XDocument
            ' The inner Try turns errors from NegNFE into a "99" reply; the outer Catch rethrows
            ' anything raised afterwards, such as by xml.ToString.
            Try
                Dim objNegNFE As New NegNFE(p_strEmpresa, p_strUsuario, False)
                xml = objNegNFE.fnAdicionaProtNFE(p_strEmpresa, p_strSEQ)
            Catch ex As Exception
                Return New XDocument(New Object() {New XElement("RETORNO", New XElement("SITUACAO", "99"), New XElement("MENSAGEM", ex.Message))}).ToString
            End Try

            Return xml.ToString
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
