' Sends raw text or file bytes to a named Windows printer through the print spooler API. Print
' passes its string to SendStringToPrinter. That method, like SendFileToPrinter, copies the data
' into unmanaged memory and hands the pointer and byte count to SendBytesToPrinter, which runs the
' spooler sequence: open the printer, start a document, start a page, write once, then end the
' page, end the document and close. Open and Close do nothing and return True, matching the
' Open/Print/Close calls of the parallel and serial helpers.
Imports System.Runtime.InteropServices
Imports System.IO
''' <summary>
''' Clase para imprimir por windows.
''' </summary>
Public Class DirectPrintHelperWindows

    ''' <summary>
    ''' Crea el objeto con el que salida el documento
    ''' </summary>
    ''' <param name="PrinterName">Nombre de la impresora de Windows.</param>
    Public Sub New(ByVal PrinterName As String)
        strPrinterName = PrinterName
    End Sub

    Private strPrinterName As String = ""

    ''' <summary>
    ''' Envia los bytes a la impresora
    ''' </summary>
    Public Function SendBytesToPrinter(ByVal pBytes As IntPtr, ByVal dwCount As Integer) As Boolean

        Dim hPrinter As IntPtr
        Dim success As Boolean
        Dim lasterror As Integer
        Dim dwerror As Integer

        ' pDocName is the job name the spooler shows in its queue. pOutputFile and pDataType are
        ' left as Nothing.
        Dim di As New DOCINFOW
        di.pDocName = "Prueba de impresion"

        success = False
        ' The nested Ifs make each End or Close call run only after its matching Open or Start
        ' call succeeded. success turns True only through WritePrinter, so a failure at any
        ' earlier step returns False.
        If OpenPrinter(strPrinterName, hPrinter, 0) Then
            ' Level 1 tells the spooler that di is a DOC_INFO_1 structure, laid out as in DOCINFOW
            ' below.
            If StartDocPrinter(hPrinter, 1, di) Then
                If StartPagePrinter(hPrinter) Then
                    ' dwerror receives the number of bytes written, not an error code. It is not
                    ' compared with dwCount, so only WritePrinter's own return value decides
                    ' success.
                    success = WritePrinter(hPrinter, pBytes, dwCount, dwerror)
                    EndPagePrinter(hPrinter)
                End If
                EndDocPrinter(hPrinter)
            End If
            ClosePrinter(hPrinter)
        End If
        If Not success Then
            ' SetLastError:=True on the declarations makes this value belong to the failing
            ' spooler call. Callers still receive only the Boolean.
            lasterror = Marshal.GetLastWin32Error
        End If
        SendBytesToPrinter = success

    End Function

    ''' <summary>
    ''' Reads the whole file into memory and sends it as one job. There is no Try, so a missing file
    ''' makes the FileStream constructor throw to the caller. An empty file sends a count of 0.
    ''' </summary>
    Public Function SendFileToPrinter(ByVal szFileName As String) As Boolean

        Dim br As BinaryReader
        Dim bSuccess As Boolean
        Dim buff() As Byte

        Dim fs As New FileStream(szFileName, FileMode.Open, FileAccess.Read)
        br = New BinaryReader(fs)
        ReDim buff(fs.Length)
        buff = br.ReadBytes(CInt(fs.Length))

        Dim pUnmanagedBytes As IntPtr
        ' SendBytesToPrinter takes an unmanaged pointer, so the bytes are copied into a CoTaskMem
        ' block of the file's length. The block is freed as soon as the send returns.
        pUnmanagedBytes = Marshal.AllocCoTaskMem(CInt(fs.Length))
        Marshal.Copy(buff, 0, pUnmanagedBytes, CInt(fs.Length))
        bSuccess = SendBytesToPrinter(pUnmanagedBytes, CInt(fs.Length))
        Marshal.FreeCoTaskMem(pUnmanagedBytes)
        ' Closing the BinaryReader also closes the underlying FileStream.
        br.Close()

        Return bSuccess

    End Function

    ''' <summary>
    ''' StringToCoTaskMemAnsi converts to the system ANSI code page and adds a terminating null.
    ''' dwCount is the character count, so for "AB" 3 bytes are allocated and 2 are sent. A Nothing
    ''' string throws on .Length. The send result is discarded.
    ''' </summary>
    Public Sub SendStringToPrinter(ByVal szString As String)

        Dim pBytes As IntPtr
        Dim dwCount As Integer

        dwCount = szString.Length
        pBytes = Marshal.StringToCoTaskMemAnsi(szString)
        SendBytesToPrinter(pBytes, dwCount)
        Marshal.FreeCoTaskMem(pBytes)

    End Sub

    ''' <summary>
    ''' The W entry points with CharSet.Unicode pass the printer name as UTF-16. SetLastError lets
    ''' Marshal.GetLastWin32Error read the spooler error.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="OpenPrinterW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, ExactSpelling:=True, _
        CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function OpenPrinter(ByVal src As String, ByRef hPrinter As IntPtr, ByVal pd As Int64) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="ClosePrinter", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, ExactSpelling:=True, _
        CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="StartDocPrinterW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, ExactSpelling:=True, _
        CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function StartDocPrinter(ByVal hPrinter As IntPtr, ByVal level As Integer, ByRef pDI As DOCINFOW) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="EndDocPrinter", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, ExactSpelling:=True, _
        CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function EndDocPrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="StartPagePrinter", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, ExactSpelling:=True, _
        CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function StartPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="EndPagePrinter", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, ExactSpelling:=True, _
        CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function EndPagePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function

    <System.Runtime.InteropServices.DllImport("winspool.Drv", EntryPoint:="WritePrinter", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, ExactSpelling:=True, _
        CallingConvention:=System.Runtime.InteropServices.CallingConvention.StdCall)> _
    Private Shared Function WritePrinter(ByVal hPrinter As IntPtr, ByVal pBytes As IntPtr, ByVal dwCount As Integer, ByRef dwWritten As Integer) As Boolean
    End Function
    ''' <summary>
    ''' Sequential layout of three wide-string pointers, in the same field order as DOC_INFO_1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure DOCINFOW
        <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
        <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
    End Structure

    ''' <summary>
    ''' No se hace nada de esto
    ''' </summary>
    Public Function Open() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' No se hace nada de esto
    ''' </summary>
    Public Function Close() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Imprime por Windows.
    ''' </summary>
    Public Sub Print(ByVal Stream As String)
        ' Print sends each call as its own separate spooler document.
        Me.SendStringToPrinter(Stream)
    End Sub


End Class
