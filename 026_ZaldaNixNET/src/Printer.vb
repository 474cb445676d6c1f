''' <summary>
''' Sets and reads the Windows default printer through two shared, stateless methods: SetDefault
''' calls the Winspool SetDefaultPrinter API, and GetDefault reads the name from a fresh
''' PrintDocument's settings.
''' </summary>
Public Class Printer

#Region "Api"
    Private Declare Auto Function SetDefaultPrinter Lib "Winspool.drv" Alias "SetDefaultPrinter" (ByVal pszPrinter As String) As Boolean
#End Region


    Public Shared Function SetDefault(ByVal PrinterName As String) As Boolean

        Dim Printer As String

        ' The name is upper-cased before it is passed, so the API always receives capitals.
        Printer = PrinterName.ToUpper

        Return SetDefaultPrinter(Printer)

    End Function

    Public Shared Function GetDefault() As String

        Dim printer As New System.Drawing.Printing.PrintDocument
        Dim PrinterDefault As String

        ' A new PrintDocument's PrinterSettings start on the system default printer.
        PrinterDefault = printer.PrinterSettings.PrinterName

        Return PrinterDefault

    End Function

End Class
