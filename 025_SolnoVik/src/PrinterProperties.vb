' Reads a printer's details through the Windows spooler API and keeps them in shared fields.
' GetPrinterInfo opens a printer by name, asks GetPrinter at level 2 for the buffer size it needs,
' allocates that buffer, fills it, marshals it into PRINTER_INFO_2 and copies the status, job
' count and name strings into the shared fields. ExistsUNC walks the installed printers and calls
' GetPrinterInfo for each one. It then compares the requested name with either the installed name
' or a path built from the server and share fields. The shared fields hold the values of the last
' printer read, so a caller reads them right after the call.
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class PrinterProperties
    Private Declare Unicode Function OpenPrinter Lib "winspool.drv" Alias "OpenPrinterW" _
   (ByVal pPrinterName As String, ByRef hPrinter As IntPtr, ByVal pDefault As Integer) _
   As Boolean
    <DllImport("winspool.drv", EntryPoint:="ClosePrinter", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function ClosePrinter(ByVal hPrinter As IntPtr) As Boolean
    End Function
    <DllImport("winspool.drv", EntryPoint:="GetPrinterW", ExactSpelling:=True, CharSet:=CharSet.Auto, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function GetPrinter(ByVal _
         hPrinter As IntPtr, ByVal dwLevel As Integer, ByVal _
         pPrinter As IntPtr, ByVal cbBuf As Integer, ByRef _
         pcbNeeded As Integer) As Boolean
    End Function
    ''' <summary>
    ''' Widened from the Integer Status and cJobs fields of the structure.
    ''' </summary>
    Public Shared mStatus As Long
    Public Shared mJobs As Long
    Public Shared mDriver As String
    Public Shared mDevice As String
    Public Shared mPort As String
    Public Shared mServerName As String
    Public Shared mShareName As String

    '==============
    'Código API
    '==============

    ''' <summary>
    ''' Ver Documentación MSDN
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> Public Structure PRINTER_INFO_2
        ''' <summary>
        ''' Sequential marshaling reads the fields in declaration order, so this order must match
        ''' the native level-2 layout; reordering or dropping a field shifts every later value.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPTStr)> Public pServerName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pPrinterName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pShareName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pPortName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pDriverName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pComment As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pLocation As String
        Public pDevMode As IntPtr
        <MarshalAs(UnmanagedType.LPTStr)> Public pSepFile As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pPrintProcessor As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pDatatype As String
        <MarshalAs(UnmanagedType.LPTStr)> Public pParameters As String
        Public pSecurityDescriptor As IntPtr
        Public Attributes As Integer
        Public Priority As Integer
        Public DefaultPriority As Integer
        Public StartTime As Integer
        Public UntilTime As Integer
        Public Status As Integer
        Public cJobs As Integer
        Public AveragePPM As Integer
    End Structure

    Public Shared Sub GetPrinterInfo(ByVal sName As String)

        Dim bStart As Boolean = True
        Dim ptrPrn As IntPtr
        Dim ptrModule As IntPtr = IntPtr.Zero
        Dim Level As Integer = 2
        Dim Printer As PRINTER_INFO_2
        Dim pcbNeeded As Integer
        Dim pcbProduced As Integer
        Dim hr As Integer
        Dim err As Exception

        Try
            ptrPrn = IntPtr.Zero
            ' When the open fails, only the share and server fields are cleared; the status, jobs,
            ' driver, device and port fields keep the values from an earlier call.
            If OpenPrinter(sName, ptrModule, 0) = False Then bStart = False

            Try
                If bStart Then
                    ' This sizing call passes no buffer, so its return value is not checked; it
                    ' only writes the required byte count into pcbNeeded.
                    pcbNeeded = -1
                    'Recuperar el buffer requerido
                    GetPrinter(ptrModule, Level, IntPtr.Zero, 0, pcbNeeded)
                    'Obtener un buffer suficiente
                    ptrPrn = Marshal.AllocHGlobal(pcbNeeded)
                    ' The buffer size goes in pcbProduced because pcbNeeded is passed again as the
                    ' output parameter.
                    pcbProduced = pcbNeeded

                    If GetPrinter(ptrModule, Level, ptrPrn, pcbProduced, pcbNeeded) = False Then
                        hr = Marshal.GetHRForLastWin32Error()
                        ' Throw an exception.
                        Marshal.ThrowExceptionForHR(hr)
                    End If

                    ' The string fields point into the same unmanaged buffer, so the structure is
                    ' marshaled into managed strings before the Finally block frees it.
                    Printer = CType(Marshal.PtrToStructure(ptrPrn, GetType(PRINTER_INFO_2)), PRINTER_INFO_2)

                    mStatus = Printer.Status
                    mJobs = Printer.cJobs
                    ' Concatenating with "" turns a null string into an empty one, so ExistsUNC
                    ' can call Length on these fields.
                    mDriver = "" & Printer.pDriverName
                    mDevice = "" & Printer.pPrinterName
                    mPort = "" & Printer.pPortName
                    mShareName = "" & Printer.pShareName
                    mServerName = "" & Printer.pServerName
                Else
                    mShareName = ""
                    mServerName = ""
                End If

            Catch ex As Exception
                err = ex
                Throw err
            Finally
                ' Runs on both paths; when the open failed, the handle is still zero and no buffer
                ' was allocated.
                ClosePrinter(ptrModule)
                Marshal.FreeHGlobal(ptrPrn)
            End Try

        Catch ex As Exception
            err = ex
            Throw err
        End Try

    End Sub

    ''' <summary>
    ''' Saber si exite una impresora de Red
    ''' </summary>
    Public Shared Function ExistsUNC(ByVal strUNCPrinterName As String) As Boolean

        Dim blTmp As Boolean = False
        Dim strName As String
        Dim ptrPrn As IntPtr = IntPtr.Zero
        Dim ptrModule As IntPtr = IntPtr.Zero

        Dim strNameTmp As String

        ' Each loop pass overwrites the shared fields with the current printer's details.
        For Each strName In Printing.PrinterSettings.InstalledPrinters
            Try
                GetPrinterInfo(strName)
            Catch ex As Exception
                Continue For
            End Try

            ' Printers without a server name get the local machine as prefix. For example, share
            ' "HP" on machine "PC1" gives "\\PC1\HP".
            strNameTmp = CStr(IIf(mServerName.Length = 0, "\\" & Environment.MachineName, mServerName) & "\" & mShareName)
            ' Matches either the installed name or the built UNC path, ignoring case. A printer
            ' whose details cannot be read is skipped.
            If (strUNCPrinterName.ToUpper = strName.ToUpper) OrElse (strUNCPrinterName.ToUpper = strNameTmp.ToUpper) Then
                blTmp = True
                Exit For
            End If
        Next

        'Return
        ExistsUNC = blTmp
    End Function

End Class
