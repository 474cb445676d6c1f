' Makes Json.NET write any IHtmlString as a JSON string holding its HTML markup, and is compiled
' only when NET_40 is not defined.
#If Not NET_40 Then

Imports System
Imports System.Web
Imports Newtonsoft.Json

Public Class IHtmlStringConverter
    Inherits JsonConverter

    Public Overrides Function CanConvert(objectType As Type) As Boolean
        Dim bResp As Boolean

        bResp = GetType(IHtmlString).IsAssignableFrom(objectType)

        Return bResp
    End Function

    Public Overrides Sub WriteJson(writer As JsonWriter, value As Object, serializer As JsonSerializer)
        Dim html As IHtmlString = DirectCast(value, IHtmlString)
        ' A null value makes the method return without writing anything.
        If html Is Nothing Then
            Return
        End If

        ' The already-encoded text is written as is, so entities such as &amp; stay in the JSON
        ' value.
        writer.WriteValue(html.ToHtmlString())
    End Sub

    Public Overrides Function ReadJson(reader As JsonReader, objectType As Type, existingValue As Object, serializer As JsonSerializer) As Object
        ' Reading is not supported, so this converter only serializes.
        Throw New NotSupportedException()
    End Function

End Class

#End If
