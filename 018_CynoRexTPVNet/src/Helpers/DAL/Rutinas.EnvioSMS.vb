' Normalizes Spanish phone numbers to international form and uses them to send automatic or direct
' SMS messages, alongside two routines that update document and order-line data.
' EnvioAutomaticoSMS loads a customer row from the web service or the local Clientes table, picks
' a usable number with ObtenerMovilCliente, builds the text with ObtenerCuerpoSMS and passes both
' to EnviarSMS.Enviar with an optional delayed send time. The SMS routines log failures through
' Aplicacion.ErrorHandler instead of throwing. MarcarDocumentoImpreso flags a journal entry and
' its statistics row as printed, and ActualizarLineaPedidoAntesBorrar recomputes a customer order
' line's amounts and writes them online or locally.
Imports System.IO.Ports
Imports System.Data.SqlServerCe
Imports System.Net.Sockets

Imports System.Runtime.InteropServices
Imports CynoRex.TPV.Net.Funciones
Namespace Helpers.DAL
Partial Public Class Rutinas

    ''' <summary>
    ''' Cleans the number passed by reference and reports whether it is a usable mobile; on True the
    ''' caller's variable holds the "+"-prefixed form, on False it keeps the cleaned, unprefixed
    ''' text.
    ''' </summary>
    Public Shared Function FormatearMovil(ByRef sTelefono As String) As Boolean

        ' Strips dashes, commas, spaces and dots first, so "612-345.678" becomes "612345678"
        ' before the length checks.
        sTelefono = Trim(Replace(Replace(Replace(Replace(sTelefono, "-", ""), ",", ""), " ", ""), ".", ""))

        If Not sTelefono = "" Then
            ' Accepted shapes are nine characters starting with 6 or 7, or more than nine starting
            ' with "+"; an eight-digit number or one starting with 9 returns False.
            If sTelefono.Length = 9 AndAlso sTelefono.Substring(0, 1) = "6" Then
                GoTo HayMenosDe9Digitos
            ElseIf sTelefono.Length = 9 AndAlso sTelefono.Substring(0, 1) = "7" Then
                GoTo HayMenosDe9Digitos
            ElseIf sTelefono.Length > 9 AndAlso sTelefono.Substring(0, 1) = "+" Then
                GoTo HayMenosDe9Digitos
            Else
                Return False
            End If
HayMenosDe9Digitos:
            ' Example: "612345678" becomes "+34612345678", while "+447700900123" is kept
            ' unchanged.
            If sTelefono.Substring(0, 1) <> "+" Then sTelefono = "+34" & sTelefono

            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Reads only the first row, so callers must pass at least one; Telefono1 is tried first and
    ''' Telefono2 only when Telefono1 is empty or not in an accepted shape. Returns the "+"-prefixed
    ''' number or "" when neither qualifies.
    ''' </summary>
    Public Shared Function ObtenerMovilCliente(ByVal dttCliente As DataTable) As String
        Dim sTelefono As String = IIf(dttCliente.Rows(0)("Telefono1") Is System.DBNull.Value, "", dttCliente.Rows(0)("Telefono1"))
        Dim sMovil As String = IIf(dttCliente.Rows(0)("Telefono2") Is System.DBNull.Value, "", dttCliente.Rows(0)("Telefono2"))

        sTelefono = Trim(Replace(Replace(Replace(Replace(sTelefono, "-", ""), ",", ""), " ", ""), ".", ""))
        sMovil = Trim(Replace(Replace(Replace(Replace(sMovil, "-", ""), ",", ""), " ", ""), ".", ""))

        If Not sTelefono = "" Then
            If sTelefono.Length = 9 AndAlso sTelefono.Substring(0, 1) = "6" Then
                GoTo HayMenosDe9Digitos
            ElseIf sTelefono.Length = 9 AndAlso sTelefono.Substring(0, 1) = "7" Then
                GoTo HayMenosDe9Digitos
            ElseIf sTelefono.Length > 9 AndAlso sTelefono.Substring(0, 1) = "+" Then
                GoTo HayMenosDe9Digitos
            Else
                ' A Telefono1 in an unrecognised shape falls through to Telefono2 instead of
                ' failing.
                GoTo MirarMovil
            End If
HayMenosDe9Digitos:
            If sTelefono.Substring(0, 1) = "+" Then
                ObtenerMovilCliente = sTelefono
            Else
                ObtenerMovilCliente = "+34" & sTelefono
            End If
            ' The result was assigned to the function name, so Exit Function returns it.
            Exit Function
        End If
MirarMovil:
        'Si es vacio o dificil de formatear, Miramos el movil
        If Not sMovil = "" Then
            If sMovil.Length = 9 AndAlso sMovil.Substring(0, 1) = "6" Then
                GoTo HayMenosDe9DigitosMovil
            ElseIf sMovil.Length = 9 AndAlso sMovil.Substring(0, 1) = "7" Then
                GoTo HayMenosDe9DigitosMovil
            ElseIf sMovil.Length > 9 AndAlso sMovil.Substring(0, 1) = "+" Then
                GoTo HayMenosDe9DigitosMovil
            Else
                ' Telefono2 is the last option, so a bad shape here ends with "".
                Return ""
            End If
HayMenosDe9DigitosMovil:
            If sMovil.Substring(0, 1) = "+" Then
                ObtenerMovilCliente = sMovil
            Else
                ObtenerMovilCliente = "+34" & sMovil
            End If
            Exit Function
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Sends the configured text for sTipo to the customer's mobile and returns True in every case.
    ''' A missing customer, no usable number or an empty text sends nothing; load and send errors
    ''' are logged at information severity.
    ''' </summary>
    Public Shared Function EnvioAutomaticoSMS(ByVal iCliente As Integer, ByVal sTipo As String) As Boolean
        Dim sMovil As String = ""
        Dim sSMS As String = ""
        Dim sFechaEnviarSMS As String = ""
        Dim sErrores As String = ""
        Dim dttCliente As DataTable

        Try

            ' Online lookup happens only when web-service use is on and the store row's
            ' OnlineConsultaCliente flag is set.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineConsultaCliente") Then
                Try
                    ' blnDesactivadosWS reflects whether this online call failed: cleared before
                    ' trying, set in the Catch.
                    Aplicacion.blnDesactivadosWS = False
                    dttCliente = Aplicacion.WS.CargarCliente(iCliente, Aplicacion.iOfficeClienteID).Tables(0).Copy

                Catch ex As Exception
                    Aplicacion.blnDesactivadosWS = True
                    ' A web-service failure falls back to the local Clientes table.
                    dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & iCliente, False, True)
                End Try
            Else
                dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & iCliente, False, True)
            End If

            If Not dttCliente Is Nothing AndAlso dttCliente.Rows.Count > 0 Then

                sMovil = ObtenerMovilCliente(dttCliente)
                If sMovil <> "" Then
                    ' Passes the code from the loaded row so a fidelization text can include that
                    ' customer's points.
                    sSMS = ObtenerCuerpoSMS(sTipo, dttCliente.Rows(0)("CodigoDeCliente"))
                    If (CynoRex.TPV.Net.Parametros.General.SMS.iSMSTiempoEspera > 0) Then
                        ' Delay is in minutes: with iSMSTiempoEspera = 30 at 10:15 the string ends
                        ' in "1045". With zero or less the time stays "" for Enviar.
                        sFechaEnviarSMS = Format(DateAdd(DateInterval.Minute, CynoRex.TPV.Net.Parametros.General.SMS.iSMSTiempoEspera, Now), "yyyyMMddHHmm")
                    End If

                    ' sErrores is read after the call and logged when non-empty.
                    If sSMS <> "" Then EnviarSMS.Enviar(sMovil, sSMS, sErrores, sFechaEnviarSMS)

                    If sErrores <> "" Then Aplicacion.ErrorHandler("Error al enviar SMS automatico: " & sErrores, Aplicacion.SeveridadError.Informacion)

                End If
            End If
        Catch ex As Exception
            Aplicacion.ErrorHandler("Error enviando sms EnvioAutomaticoSMS: " & ex.Message, Aplicacion.SeveridadError.Informacion)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Same send path as EnvioAutomaticoSMS for a number and text already known; the number is used
    ''' as given, without FormatearMovil.
    ''' </summary>
    Public Shared Function EnviarSMSMovil(ByVal sMovil As String, ByVal sSMS As String) As Boolean
        Dim sFechaEnviarSMS As String = ""
        Dim sErrores As String = ""

        Try
            If sMovil <> "" Then

                If (CynoRex.TPV.Net.Parametros.General.SMS.iSMSTiempoEspera > 0) Then
                    sFechaEnviarSMS = Format(DateAdd(DateInterval.Minute, CynoRex.TPV.Net.Parametros.General.SMS.iSMSTiempoEspera, Now), "yyyyMMddHHmm")
                End If

                If sSMS <> "" Then EnviarSMS.Enviar(sMovil, sSMS, sErrores, sFechaEnviarSMS)

                If sErrores <> "" Then Aplicacion.ErrorHandler("Error al enviar SMS: " & sErrores, Aplicacion.SeveridadError.Informacion)
            End If
        Catch ex As Exception
            Aplicacion.ErrorHandler("Error enviando sms EnviarSMS: " & ex.Message, Aplicacion.SeveridadError.Informacion)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Maps a type code to its configured template: EC, VR, VT or FD; any other code returns "".
    ''' </summary>
    Public Shared Function ObtenerCuerpoSMS(ByVal sTipo As String, Optional ByVal iCliente As Integer = 0) As String
        Dim strCuerpoSMS As String = ""

        Select Case sTipo

            Case "EC"
                strCuerpoSMS = CynoRex.TPV.Net.Parametros.General.SMS.strSMSEncargos
            Case "VR"
                strCuerpoSMS = CynoRex.TPV.Net.Parametros.General.SMS.strSMSVarios
            Case "VT"
                strCuerpoSMS = CynoRex.TPV.Net.Parametros.General.SMS.strSMSVentas
            Case "FD"
                strCuerpoSMS = CynoRex.TPV.Net.Parametros.General.SMS.strSMSFidelizacion

                ' Points are added only to fidelization texts, and only with a non-zero customer
                ' code and a non-empty template.
                If Not iCliente = 0 AndAlso strCuerpoSMS <> "" Then
                    ' With a {0} placeholder the points go there, so "Tiene {0} puntos" with 120
                    ' points gives "Tiene 120 puntos"; otherwise "Gracias" becomes "Gracias 120".
                    If InStr(strCuerpoSMS, "{0}") > 0 Then
                        strCuerpoSMS = String.Format(strCuerpoSMS, PuntosAcumuladosCliente(iCliente, False))
                    Else
                        strCuerpoSMS = strCuerpoSMS & " " & PuntosAcumuladosCliente(iCliente, False)
                    End If
                End If
        End Select

        Return strCuerpoSMS
    End Function


    ''' <summary>
    ''' Marks the DiarioCaja entry as printed, then looks up its ticket and concept to mark the
    ''' matching Estadisticas document. The Impreso=0 conditions leave rows already printed
    ''' untouched.
    ''' </summary>
    Public Shared Sub MarcarDocumentoImpreso(ByVal lPosicionCinta As Long, ByVal iTienda As Integer, ByVal iCaja As Integer)
        Dim sSQL As String
        Dim dttDocumento As DataTable

        sSQL = "UPDATE DiarioCaja SET Impreso=1 WHERE PosicionCinta={0} AND Tienda={1} AND Caja={2} AND Impreso=0"
        sSQL = String.Format(sSQL, lPosicionCinta, iTienda, iCaja)
        VGSQL.ExecuteSQL(sSQL, False, True)

        ' SQL Server Compact gets the TOP (1) form; the other branch uses TOP 1.
        If Not Aplicacion.blnSQLCompac Then
            sSQL = "SELECT TOP 1 Ticket, ConceptoId FROM DiarioCaja WHERE PosicionCinta={0} AND Tienda={1} AND Caja={2}"
        Else
            sSQL = "SELECT TOP (1) Ticket, ConceptoId FROM DiarioCaja WHERE PosicionCinta={0} AND Tienda={1} AND Caja={2}"
        End If

        sSQL = String.Format(sSQL, lPosicionCinta, iTienda, iCaja)
        dttDocumento = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        sSQL = "UPDATE Estadisticas SET Impreso=1 WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND NumeroDeFactura={2} AND TipoDocumento='{3}' AND Impreso=0"
        ' Uses the first row of the lookup; ConceptoId is quoted because it is compared with
        ' TipoDocumento as text.
        sSQL = String.Format(sSQL, iTienda, iCaja, dttDocumento.Rows(0)("Ticket"), dttDocumento.Rows(0)("ConceptoId"))
        VGSQL.ExecuteSQL(sSQL, False, True)
    End Sub

    ''' <summary>
    ''' Recomputes the total and pending amounts of order line iContador from the discount and price
    ''' in dr and writes them back; errors are logged, not thrown. dr's PrecioVenta may be changed
    ''' in place.
    ''' </summary>
    Public Shared Sub ActualizarLineaPedidoAntesBorrar(ByVal iContador As Integer, ByVal dr As DataRow)
        Try
            Dim dblImporte As Double
            Dim dblImportePte As Double
            Dim dttLineaPedido As DataTable
            Dim sSQL As String

            ' The OnlineEncargos test chooses the web service or the local database, both here for
            ' reading and at the end for writing.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos") Then
                dttLineaPedido = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM DetallePedidosCliente WHERE Contador=" & iContador).Tables(0).Copy
            Else
                dttLineaPedido = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=" & iContador, False, True)
            End If

            dblImporte = dttLineaPedido.Rows(0)("Cantidad")
            ' Example: quantity 4, discount 10 and price 2.5 give 4 × 0.9 × 2.5 = 9.0, rounded to
            ' DecimalesImporte.
            dblImporte = CDbl(dblImporte * ((100 - dr("PorDescuento")) / 100))
            dblImporte = CDbl(dblImporte * dr("PrecioVenta"))
            dblImporte = Math.Round(dblImporte, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

            dblImportePte = dttLineaPedido.Rows(0)("CantidadPteServir")
            dblImportePte = CDbl(dblImportePte * ((100 - dr("PorDescuento")) / 100))
            dblImportePte = CDbl(dblImportePte * dr("PrecioVenta"))
            dblImportePte = Math.Round(dblImportePte, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

            ' For VAT-exempt customers the pending amount is made net of VAT: 121 with PorIva 21
            ' becomes 100.
            If Venta.Cliente.Rows(0)("ExentoDeIva") Then
                dblImportePte = Math.Round((dblImportePte * 100) / (100 + dttLineaPedido.Rows(0)("PorIva")), Parametros.General.Empresa.intDecimalesImporte)
            Else
                dblImportePte = Math.Round(dblImportePte, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            End If

            ' Stays False unless the customer is exempt or does not sell VAT-included, and the
            ' sale header's tariff includes taxes.
            Dim impuestosIncluidos As Boolean

            If (Venta.Cliente.Rows(0)("ExentoDeIva") OrElse Not Venta.Cliente.Rows(0)("VentasConIvaIncluido")) Then
                If (Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos")) Then
                    impuestosIncluidos = True
                Else
                    impuestosIncluidos = False
                End If
            End If

            If impuestosIncluidos Then
                ' Converts the caller's row price and the total to net of VAT, e.g. price 12.10 at
                ' 21% becomes 10.00 at intDecimalesPrecio precision.
                dr("PrecioVenta") = Math.Round(((dr("PrecioVenta") * 100) / (100 + dttLineaPedido.Rows(0)("PorIva"))), Parametros.General.Empresa.intDecimalesPrecio)
                dblImporte = Math.Round(((dblImporte * 100) / (100 + dttLineaPedido.Rows(0)("PorIva"))), Parametros.General.Empresa.intDecimalesImporte)
            End If

            sSQL = "UPDATE DetallePedidosCliente SET PorDescuento={0},PrecioVenta={1},Importe={2},Precio1={3},Importe1={4},ImportePte={5}, ImportePte1={6}"
            sSQL &= " WHERE Contador={7}"
            ' Each value is turned to text with the local decimal separator replaced by "." so SQL
            ' reads it as a number; the columns ending in 1 hold amounts multiplied by
            ' dblFactorCambioDeDivisaADivisa1.
            sSQL = String.Format(sSQL,
            Replace(CStr(dr("PorDescuento")), Aplicacion.sSeparadorDecimales, "."),
            Replace(CStr(dr("PrecioVenta")), Aplicacion.sSeparadorDecimales, "."),
            Replace(CStr(dblImporte), Aplicacion.sSeparadorDecimales, "."),
            Replace(CStr(dr("PrecioVenta") * Aplicacion.dblFactorCambioDeDivisaADivisa1), Aplicacion.sSeparadorDecimales, "."),
            Replace(CStr(dblImporte * Aplicacion.dblFactorCambioDeDivisaADivisa1), Aplicacion.sSeparadorDecimales, "."),
            Replace(CStr(dblImportePte), Aplicacion.sSeparadorDecimales, "."),
            Replace(CStr(dblImportePte * Aplicacion.dblFactorCambioDeDivisaADivisa1), Aplicacion.sSeparadorDecimales, "."),
            iContador)

            ' The online write returns early, so the local database is not also updated.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos") Then
                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                Exit Sub
            End If

            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            Aplicacion.ErrorHandler("Error en ActualizarLineaPedidoAntesBorrar: " & ex.Message, Aplicacion.SeveridadError.Informacion)
        End Try


    End Sub
End Class
End Namespace
