''' <summary>
''' Event arguments carrying received text, and a 500-character fixed buffer.
''' </summary>
Public Class PCReceivingEventArgs

    Inherits EventArgs

    Public Data As String
End Class

Public Structure RTVBuffer

    <VBFixedArray(499)> Public ProcessData() As Char

End Structure
