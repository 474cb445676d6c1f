' Reads an executable's file version once, on construction, and exposes its file name and its
' major, minor and build numbers, which read 0 when the file was missing at that moment.
Namespace Helpers
    ''' <summary>
    ''' Version parts and name of an executable file, for comparing the running program with the
    ''' one published for update.
    ''' </summary>
    Public Class FileVersion

        Private oInfo As FileVersionInfo
        Private strFichero As String

        Public Sub New(ByVal strRutaFichero As String)
            strFichero = strRutaFichero
            ' Version info is read only when the file exists; otherwise oInfo stays Nothing.
            If System.IO.File.Exists(strRutaFichero) Then oInfo = FileVersionInfo.GetVersionInfo(strRutaFichero)
        End Sub

        Public ReadOnly Property EXEName() As String
            Get
                ' Uses only the stored path, so a missing file still gives a name:
                ' "C:\Tpv\Tpv.exe" gives "Tpv.exe".
                Return System.IO.Path.GetFileName(strFichero)
            End Get
        End Property

        Public ReadOnly Property FileMajorPart() As Integer
            Get
                Return If(oInfo Is Nothing, 0, oInfo.FileMajorPart)
            End Get
        End Property

        Public ReadOnly Property FileMinorPart() As Integer
            Get
                Return If(oInfo Is Nothing, 0, oInfo.FileMinorPart)
            End Get
        End Property

        Public ReadOnly Property FileBuildPart() As Integer
            Get
                Return If(oInfo Is Nothing, 0, oInfo.FileBuildPart)
            End Get
        End Property

    End Class
End Namespace
