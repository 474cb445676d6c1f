Public Class Printer

    Private Declare Auto Function SetDefaultPrinter Lib "Winspool.drv" _
                    Alias "SetDefaultPrinter" (ByVal _
                                pszPrinter As String) As Boolean

    ''' <summary>
    ''' Set the default printer.
    ''' </summary>
    ''' <param name="PrinterName">The name of the printer to set.</param>
    ''' <returns>True for success, False for failure.</returns>
    Public Shared Function SetDefault(ByVal PrinterName As String) As Boolean

        ' The name is upper-cased before the call, and a Nothing name throws here. The API result
        ' is returned unchanged.
        SetDefault = SetDefaultPrinter(PrinterName.ToUpper)

    End Function

    ''' <summary>
    ''' Return the default Printer
    ''' </summary>
    ''' <returns>The name of the default Printer.</returns>
    Public Shared Function GetDefault() As String
        ' A new PrintDocument starts on the current default printer, so its name is the default.
        Dim pd As New System.Drawing.Printing.PrintDocument()

        GetDefault = pd.PrinterSettings.PrinterName

    End Function
End Class
