Imports System.Text
Imports System.IO
''' <summary>
''' Clase para imprimir por el puerto paralelo.
''' </summary>
Public Class DirectPrintHelperParallel
    Private strParallelPort As String = "LPT1"
    Private outFile As IO.FileStream
    Private fileWriter
    Private hPort As Integer

    ' defines 
    Private Const GENERIC_WRITE As String = "&H40000000"
    ''' <summary>
    ''' These are strings that CInt converts at the call. CInt accepts the &amp;H hex form, so
    ''' "&amp;H2" becomes 2.
    ''' </summary>
    Private Const OPEN_EXISTING As String = "3"
    Private Const FILE_SHARE_WRITE As String = "&H2"

    ' Structures
    Public Structure SECURITY_ATTRIBUTES
        Private nLength As Integer
        Private lpSecurityDescriptor As Integer
        Private bInheritHandle As Integer
    End Structure

    ' Api
    Declare Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByRef lpSecurityAttributes As SECURITY_ATTRIBUTES, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

    ''' <summary>
    ''' Crea el objeto con el que salida el documento
    ''' </summary>
    ''' <param name="ParallelPort">Puerto de la impresora, sin las siglas.</param>
    Public Sub New(ByVal ParallelPort As String)
        ' The caller passes only the port number. For example, "1" gives "LPT1".
        Me.strParallelPort = "LPT" + ParallelPort
    End Sub

    ''' <summary>
    ''' Abre el puerto paralelo, direccionando a la classe IO.FileStream, se usa en callejones especiales
    ''' </summary>
    Public Function Open() As Boolean
        Dim abierto As Boolean
        Try
            Dim file As IntPtr
            abierto = True


            Dim seguridad As New SECURITY_ATTRIBUTES
            hPort = CreateFile(Me.strParallelPort, CInt(GENERIC_WRITE), CInt(FILE_SHARE_WRITE), seguridad, CInt(OPEN_EXISTING), 0, 0)
            file = New IntPtr(hPort)
            ' The True argument gives the handle to the SafeFileHandle, so closing outFile
            ' releases it.
            Dim securePortHandle As New Microsoft.Win32.SafeHandles.SafeFileHandle(file, True)
            Me.outFile = New IO.FileStream(securePortHandle, IO.FileAccess.Write)
            If IsNothing(Me.outFile) = True Then abierto = False
        Catch ex As Exception
            abierto = False
        End Try
        Open = abierto
    End Function

    ''' <summary>
    ''' Imprime por el puerto paralelo, se le manda la cadena y se imprime
    ''' </summary>
    Public Sub Print(ByVal Stream As String)
        Try

            ' The first call makes the writer on the stream and later calls reuse it. With AutoFlush off, text may stay
            ' buffered until Close flushes it. Characters outside code page 850 cannot be sent as
            ' written.
            If IsNothing(Me.fileWriter) Then
                Me.fileWriter = New IO.StreamWriter(Me.outFile, Encoding.GetEncoding(850))
                Me.fileWriter.AutoFlush = False
            End If
            Me.fileWriter.Write(Stream)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cierra el puerto paralelo, llamar siempre para evitar que quede deshabilitado
    ''' </summary>
    Public Sub Close()
        ' fileWriter is set only in Print, so it may be Nothing here. The flush must come
        ' before the stream is closed, or buffered receipt text is lost.
        If Not IsNothing(Me.fileWriter) Then
            Me.fileWriter.Flush()
            Me.fileWriter.Close()
            Me.fileWriter = Nothing
        End If
        If Not IsNothing(Me.outFile) Then
            Me.outFile.Close()
        Else
            CloseHandle(Me.hPort)
        End If
    End Sub

End Class
