' Round-trips an ArrayList holding a string and an integer through SOAP serialization and checks
' the elements come back equal, in order.
Imports TelviZa.Helpers
Imports Xunit

Public Class SerializationTests

    <Fact>
    Public Sub LoSerializadoEnSOAPSeLeeDeVuelta()
        Dim lista As New ArrayList From {"rojo", 7}
        Dim leido As ArrayList = CType(Serialization.DeSerializeSOAP(Serialization.SerializeSOAP(lista)), ArrayList)
        Assert.Equal(lista.ToArray(), leido.ToArray())
    End Sub

End Class
