' Charges an amount through the payment gateway using a splash form, after checking that this till
' is registered in the Cajas table. If either gateway column is empty, it shows a message,
' launches an external executable from the startup folder and returns False. Otherwise it builds a
' reference from the next customer ticket number and reads the result, gateway reference and error
' back from the form. The result is also stored in Aplicacion.blnCobradoConPasarelaPago.
Imports CynoRex.Helpers.DAL
Imports CynoRex.Win.Helpers
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.PayLINK

Namespace PasarelaPago
Public Class FENVOBEX

    Public Shared Function Enviar(ByVal dImporte As Double) As Boolean

        'Direct to config if it's not register
        Dim _dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)
        ' The till's Cajas row must exist, because Rows(0) is read without a check; both gateway
        ' columns must be non-null before any charge is tried.
        If _dt.Rows(0)("FENVOBEXTerminalId") Is DBNull.Value OrElse _dt.Rows(0)("FENVOBEXId") Is DBNull.Value Then
            MsgBox("FENVOBEX not register")
            Global.TelviZa.Win.Helpers.Shell.Shell(Application.StartupPath & "\SynoVo.exe ", AppWinStyle.NormalFocus)
            Return False
        End If

        Dim blnCobro As Boolean = False
        Dim strError As String = ""
        Dim referenciaFENVOBEX As String = ""
        Dim iResult As Integer

        ' A NULL ticket number is read as 0, and the increment gives the next number; for example,
        ' store 3, till 2 and a stored 41 give the reference T3C2-42.
        iResult = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NumeroDeTicketCliente IS NULL THEN 0 ELSE NumeroDeTicketCliente END" & _
                        " FROM Cajas" & _
                        " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                        " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)
        iResult += 1


        Dim mSplash As New SplashFENVOBEX
        With mSplash
            .Importe = dImporte
            .Referencia = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "-" & iResult.ToString
            ' Positive amounts start the charge straight after a non-modal Show; zero or negative
            ' amounts open the form modally and leave the action to it.
            If dImporte > 0 Then
                .Show()
                .CobrarFENVOBEX()
            Else
                .ShowDialog()
            End If
            blnCobro = .Resultado
            referenciaFENVOBEX = .ersReferencia
            strError = .MiError
            .Close()
        End With
        mSplash.Dispose()
        If strError <> "" Then
            MsgBox(strError)
        Else
            ' The gateway reference is kept only when the form reported no error.
            PayLINK.SEQRersReference = referenciaFENVOBEX
        End If

        Aplicacion.blnCobradoConPasarelaPago = blnCobro
        Return blnCobro

    End Function
End Class
End Namespace
