Partial Public Class Configuracion

    ''' <summary>
    ''' Elements of ConfigurarPerifericos.xml with the given tag name, in document order.
    ''' </summary>
    Private Function obtenerElementos(ByVal doc As Xml.XmlDocument, ByVal sNombre As String) As Xml.XmlNodeList
        Return doc.GetElementsByTagName(sNombre)
    End Function

End Class
