''' <summary>
''' The XML form of a movement type, as the documents carry it: a TipoMovimento element with one child a property.
''' </summary>
Public MustInherit Class absTipoMovimento

    Public Function fnToXml() As XDocument
        Dim xmlRetorno As New XDocument(New XElement("TipoMovimento"))
        For Each objPropriedade As Reflection.PropertyInfo In Me.GetType.GetProperties.Where(Function(p) p.PropertyType Is GetType(String) AndAlso p.CanWrite)
            xmlRetorno.Root.Add(New XElement(objPropriedade.Name, objPropriedade.GetValue(Me)))
        Next
        Return xmlRetorno
    End Function

    Protected Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        For Each objPropriedade As Reflection.PropertyInfo In Me.GetType.GetProperties.Where(Function(p) p.PropertyType Is GetType(String) AndAlso p.CanWrite)
            objPropriedade.SetValue(Me, If(p_xmlEntrada.Elements("TipoMovimento").Elements(objPropriedade.Name).Select(Function(x) x.Value).FirstOrDefault, ""))
        Next
    End Sub

End Class
