' Converts objects to and from XML with DataContractSerializer, and deep-copies them by a round
' trip through that XML; writing and reading must use the same type argument T.
Imports System.Runtime.Serialization

''' <summary>
''' A forma XML das classes da impressão (DataContractSerializer) e as cópias feitas por ela.
''' </summary>
Friend Module modSerializacao

    Friend Function fnParaXml(Of T)(p_obj As T) As XDocument
        Using objTexto As New IO.StringWriter
            Using objEscritor = Xml.XmlWriter.Create(objTexto)
                Dim objSerializador As New DataContractSerializer(GetType(T))
                objSerializador.WriteObject(objEscritor, p_obj)
            End Using
            ' Parsing happens after the inner Using has closed, so the XmlWriter has flushed all
            ' of its output into the StringWriter.
            Return XDocument.Parse(objTexto.ToString)
        End Using
    End Function

    Friend Function fnDeXml(Of T)(p_xmlDocumento As XDocument) As T
        Using objLeitor = p_xmlDocumento.CreateReader()
            Dim objSerializador As New DataContractSerializer(GetType(T))
            Return DirectCast(objSerializador.ReadObject(objLeitor), T)
        End Using
    End Function

    Friend Function fnClona(Of T)(p_obj As T) As T
        Return fnDeXml(Of T)(fnParaXml(p_obj))
    End Function

End Module
