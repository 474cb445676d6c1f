' Sends data to a Windows printer by name through the print spooler API. Print passes a string to
' SendStringToPrinter, which copies it into unmanaged memory as ANSI bytes and hands it to
' SendBytesToPrinter; SendFileToPrinter does the same with a file's contents. SendBytesToPrinter
' opens the printer, starts one document and one page, writes the bytes, and then ends and closes
' them in reverse order. Open and Close only return True, because each send opens and closes the
' printer itself.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class DirectPrintHelperWindows
    ' Structure and API declarions:
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure DOCINFOW
        ''' <summary>
        ''' The three fields are laid out in sequence as Unicode string pointers for the level-1
        ''' document info that StartDocPrinter takes; fields left as Nothing are passed as null
        ''' pointers.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
    End Structure

    ''' <summary>
    ''' Printer name as the spooler knows it; if OpenPrinter fails for this name, nothing is
    ''' printed.
    ''' </summary>
    Private strPrinterName As String = ""

    ''' <summary>
    ''' SetLastError on these imports lets Marshal.GetLastWin32Error read the failure code after any
    ''' of the calls.
    ''' </summary>
    <Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="OpenPrinterW", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function OpenPrinter(ByVal src As String, ByRef hPrinter As IntPtr, ByVal pd As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="StartDocPrinterW", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Int32, ByRef pDI As DOCINFOW) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="WritePrinter", SetLastError:=True, CharSet:=Runtime.InteropServices.CharSet.Unicode, ExactSpelling:=True, CallingConvention:=Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Int32, ByRef dwWritten As Int32) As Boolean
    End Function

    ''' <summary>
    ''' The result is WritePrinter's return value; if any earlier step fails, it stays False.
    ''' </summary>
    Public Function SendBytesToPrinter(ByVal pBytes As IntPtr, ByVal dwCount As Int32) As Boolean
        Dim dwError As Integer, dwWritten As Integer
        Dim hPrinter As IntPtr = Nothing
        Dim di As New DOCINFOW()
        Dim bSuccess As Boolean

        ' Crear un nombre de documento arbitrario.
        di.pDocName = "Documento de impresión VgeTPVNet"


        bSuccess = False   ' Asume fallo hasta que tengamos evidencias de lo contrario.

        ' Abrir impresora.
        If OpenPrinter(strPrinterName, hPrinter, IntPtr.Zero) Then

            ' Iniciar un documento.
            If StartDocPrinter(hPrinter, 1, di) Then

                ' Iniciar una página.
                If StartPagePrinter(hPrinter) Then

                    ' Escriba los datos de impresión en la cola.
                    bSuccess = WritePrinter(hPrinter, pBytes, dwCount, dwWritten)
                    ' The page and the document are ended even when WritePrinter fails, so no job
                    ' is left open in the spooler.
                    EndPagePrinter(hPrinter)
                End If

                EndDocPrinter(hPrinter)
            End If
            ClosePrinter(hPrinter)
        End If

        ' Si no pudimos imprimir, obtener el código de error.
        If bSuccess = False Then
            ' Read straight after the native calls, before another call can replace the last-error
            ' code.
            dwError = Marshal.GetLastWin32Error()

        End If

        Return bSuccess
    End Function ' SendBytesToPrinter()

    ''' <summary>
    ''' Reads the whole file into memory, copies it into unmanaged memory for WritePrinter and frees
    ''' that memory after the send; a missing or unreadable file throws to the caller, because there
    ''' is no Try.
    ''' </summary>
    Public Function SendFileToPrinter(ByVal szFileName As String) As Boolean
        ' Abrir archivo.
        Dim fs As New FileStream(szFileName, FileMode.Open, FileAccess.Read)

        Dim br As New BinaryReader(fs)
        Dim bytes() As Byte = New Byte(fs.Length) {}
        Dim bSuccess As Boolean

        ' Almacenamiento intermedio para contener el contenido del archivo.
        bytes = br.ReadBytes(fs.Length)

        ' Configurar variable no administrada para una operación de copia.
        Dim pUnmanagedBytes As IntPtr = Marshal.AllocCoTaskMem(fs.Length)

        ' Copiar los bytes administrados al almacenamiento intermedio no 
        ' administrado donde almacenamos la cadena.
        Marshal.Copy(bytes, 0, pUnmanagedBytes, fs.Length)

        ' Enviar el almacenamiento intermedio de archivos no administrado a la impresora.
        bSuccess = SendBytesToPrinter(pUnmanagedBytes, fs.Length)
        ' Liberar los bytes no administrados.
        Marshal.FreeCoTaskMem(pUnmanagedBytes)
        ' Closing the reader also closes the FileStream under it.
        br.Close()

        Return bSuccess
    End Function ' SendFileToPrinter()

    Public Sub SendStringToPrinter(ByVal szString As String)
        Dim pBytes As IntPtr
        Dim dwCount As Int32

        ' The character count equals the byte count when the system ANSI code page uses one byte
        ' per character; the terminating null added by StringToCoTaskMemAnsi is not counted, so
        ' "ABC" sends 3 bytes.
        dwCount = szString.Length
        pBytes = Marshal.StringToCoTaskMemAnsi(szString)
        SendBytesToPrinter(pBytes, dwCount)
        Marshal.FreeCoTaskMem(pBytes)
    End Sub


    Public Sub New(ByVal dttTPVPerifericos As DataTable)
        ' The printer name comes from the NombreWin column of the first row; an empty table
        ' throws.
        strPrinterName = dttTPVPerifericos.Rows(0)("NombreWin")
    End Sub

    Public Sub New(ByVal PrinterName As String)
        strPrinterName = PrinterName
    End Sub

    Public Function Open() As Boolean
        Open = True
    End Function

    Public Function Close() As Boolean
        Close = True
    End Function

    ''' <summary>
    ''' Each call is a separate spooler job, because SendBytesToPrinter opens and closes the printer
    ''' every time.
    ''' </summary>
    Public Sub Print(ByVal Stream As String)
        SendStringToPrinter(Stream)
    End Sub

End Class
