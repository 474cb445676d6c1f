' Writes text to a parallel port by opening the device "LPT" plus the configured port number as a
' file and wrapping its handle in a FileStream. Open must run first. Each Print then writes
' through a new code page 850 StreamWriter on that stream, and the text stays buffered until the
' next Print or Close. Close flushes the writer, closes the stream and releases the port handle.
Imports System.IO

Public Class DirectPrintHelperParallel
    Structure SECURITY_ATTRIBUTES
        Private nLength As Int32
        Private lpSecurityDescriptor As Int32
        Private bInheritHandle As Int32
    End Structure

    Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Int32, ByVal dwShareMode As Int32, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, ByVal dwCreationDisposition As Int32, ByVal dwFlagsAndAttributes As Int32, ByVal hTemplateFile As Int32) As Int32

    Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Int32) As Int32


    ''' <summary>
    ''' Port number appended to "LPT"; it stays 1 unless a constructor sets it, so a value of 2
    ''' opens LPT2.
    ''' </summary>
    Private intParallelPort As Integer = 1
    Private outFile As FileStream
    Private fileWriter As Object
    Private hPort As Int32

    ''' <summary>
    ''' These are strings; Visual Basic converts them to Int32 when they are passed to CreateFile,
    ''' so "&amp;H2" arrives as 2.
    ''' </summary>
    Const GENERIC_WRITE As String = "&H40000000"   ' write access dword
    Const OPEN_EXISTING As String = "3"
    Const FILE_SHARE_WRITE As String = "&H2"   ' open for writing

    Public Sub New(ByVal dttTPVPerifericosRow As DataTable)
        ' Only the first row is read, so an empty table throws here.
        intParallelPort = dttTPVPerifericosRow.Rows(0)("NumeroDePuerto")
    End Sub

    Public Sub New(ByVal ParallelPort As Integer)
        intParallelPort = ParallelPort
    End Sub

    Public Function Open() As Boolean
        Dim security As SECURITY_ATTRIBUTES
        Dim pointer As IntPtr
        Dim safeHandle As Microsoft.Win32.SafeHandles.SafeFileHandle
        Try
            Open = True
            hPort = CreateFile("LPT" & intParallelPort, GENERIC_WRITE, FILE_SHARE_WRITE, security, OPEN_EXISTING, 0, 0)
            pointer = New IntPtr(hPort)
            ' Passing False leaves the handle owned here, so Close releases it with CloseHandle
            ' after outFile is closed.
            safeHandle = New Microsoft.Win32.SafeHandles.SafeFileHandle(pointer, False)
            ' If CreateFile fails, the handle is invalid and this constructor throws, so the Catch
            ' shows the port error and Open returns False.
            outFile = New System.IO.FileStream(safeHandle, FileAccess.Write)
            If IsNothing(outFile) Then
                Open = False
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generic", "msg_ErrorPuertoImpresora", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            Open = False
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorPuertoImpresora", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Function

    Public Sub Print(ByVal Stream As String)
        Try
            ' The previous writer is flushed but not closed, because closing a StreamWriter also
            ' closes outFile, which this call and later calls still write to.
            If Not IsNothing(fileWriter) Then
                fileWriter.Flush()
            End If
            fileWriter = New System.IO.StreamWriter(outFile, System.Text.Encoding.GetEncoding(850))
            ' Text stays in the writer's buffer until the next Print flushes it or Close runs, so
            ' the last text reaches the printer only through Close.
            fileWriter.AutoFlush = False

            fileWriter.Write(Stream)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public Sub Close()
        ' The writer is flushed and closed before anything else so its buffered text reaches the
        ' port; closing it also closes outFile.
        If Not IsNothing(fileWriter) Then
            fileWriter.Flush()
            fileWriter.Close()
            fileWriter = Nothing
        End If
        If Not IsNothing(outFile) Then
            outFile.Close()
        End If
        CloseHandle(hPort)
    End Sub
End Class
