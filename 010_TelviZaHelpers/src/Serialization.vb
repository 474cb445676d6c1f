' Converts objects to and from SOAP-formatted streams and converts between streams and strings in
' the system default encoding. SerializeSOAP returns a stream rewound to position 0, ready for
' DeSerializeSOAP or ConvertStreamToString.
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Soap


Public Class Serialization

    Public Shared Function SerializeSOAP(ByVal Request As Object) As MemoryStream
        Dim objFormat As SoapFormatter = New SoapFormatter()
        Dim memStream As MemoryStream
        memStream = New MemoryStream
        objFormat.Serialize(memStream, Request)
        ' Rewinds so a reader starts at the first serialized byte, not the end.
        memStream.Position = 0
        Return memStream
    End Function

    Public Shared Function DeSerializeSOAP(ByVal memStream As MemoryStream) As Object
        Dim objDeserializeFormat As SoapFormatter = New SoapFormatter()
        Dim result As Object
        result = objDeserializeFormat.Deserialize(memStream)
        ' Closes the caller's stream, so it cannot be reused afterwards.
        memStream.Close()
        Return result
    End Function


    'Convierte un Stream en una cadena de texto (Muy usado para mostrar XML)
    Public Shared Function ConvertStreamToString(ByVal theStream As System.IO.Stream) As String
        Dim sr As New IO.StreamReader(theStream, System.Text.Encoding.Default)
        ' Rewinds so the whole stream is read whatever its prior position; the stream must be
        ' seekable.
        theStream.Position = 0
        Dim theString As String = sr.ReadToEnd
        ' Closing the reader also closes theStream.
        sr.Close()
        Return theString
    End Function

    'Convierte un string en un Stream
    Public Shared Function ConvertStringToStream(ByVal theString As String) As IO.Stream
        Dim bytes() As Byte = System.Text.Encoding.Default.GetBytes(theString)
        Dim memStream As New IO.MemoryStream(bytes)
        Return memStream
    End Function

End Class
