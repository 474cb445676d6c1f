' Turns a loyalty card's unspent points in MovimientosPuntos into gift cheque rows, or works out
' how many points would be left over after cheques are cut. Each routine first needs the file at
' strSERVERDirectorio and reads its "Tareas programadas" section through IniFileIO for the points
' per cheque, the cheque expiry in months and the compensation window in months. Available points
' are summed over rows with a null Estado whose TipoDocumento is not 'X'. Cheques are inserted as
' 'X' rows, and the rows that fed the sum are then set to Estado 'C'. Both generators then write
' today's date back to the settings file and close expired rows. The in-store variant can send
' every statement to WS when online client update is on.
Imports System.IO
Imports System.Data.SqlServerCe
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Parametros.Especiales
Imports System.Web
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers

Namespace Helpers.DAL
Partial Public Class Rutinas

    ''' <summary>
    ''' Makes at most one cheque holding all available points and returns the identity of the
    ''' inserted row. It returns 0 when the settings file is missing, no cheque is due, or any step
    ''' throws.
    ''' </summary>
    Public Shared Function GenerarChequeRegaloEnTienda(ByVal iCliente As Integer, ByVal sTarjetaFidelizacion As String) As Integer
        Dim iChequesDevueltos As Integer = 0

        ' With no settings file nothing is read or written and the result is 0.
        If Not IO.File.Exists(strSERVERDirectorio) Then
            Return iChequesDevueltos
        End If

        Dim sBuffer As String
        Dim OficinaVirtual As IniFileIO
        OficinaVirtual = New IniFileIO(strSERVERDirectorio)

        Try
            ' A value of 0 skips compensation and takes the later branch that closes expired rows
            ' for every card.
            Dim iCaducidadACompensar As Integer = OficinaVirtual.GetInteger("Tareas programadas", "AnularCaducidad", 0)
            Dim iPuntosFijosParaCheques As Integer = OficinaVirtual.GetInteger("Tareas programadas", "PuntosMinimosCheque", 0)

            Dim iCaducidad As Integer = OficinaVirtual.GetInteger("Tareas programadas", "CaducidadCheque", 0)
            Dim dtFechaCaducidadCheque As Date

            ' With CaducidadCheque at 0 the date stays unset and the INSERT form without
            ' FechaCaducidad is chosen instead. For example, 6 gives today at midnight plus six
            ' months.
            If iCaducidad > 0 Then
                dtFechaCaducidadCheque = DateAdd(DateInterval.Month, iCaducidad, Now.Date)
            End If

            ComprobarEnvioPuntos()

            Dim iPuntos As Long
            Dim dImporte As Double

            ' Quotes are doubled once here, and every later statement reuses this escaped value.
            sTarjetaFidelizacion = Replace(sTarjetaFidelizacion, "'", "''")
            ' ISNULL turns a card with no open rows into 0, so the threshold check below sees zero
            ' rather than a null.
            sBuffer = "SELECT ISNULL(SUM(Puntos),0) as Total FROM MovimientosPuntos WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "'"
            sBuffer = sBuffer & " AND Estado is null and TipoDocumento<>'X' "

            ' The service answers first. On an exception blnDesactivadosWS is set, the failure is
            ' logged as information, and the same query runs on the local database.
            If blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente") Then
                Try
                    iPuntos = WS.ObtenerValor(iOfficeClienteID, sBuffer)
                Catch ex As Exception
                    blnDesactivadosWS = True
                    ErrorHandler(CadenaTraducida("Generico", "msg_PuntosNoOnline", False) & ": " & ex.Message, SeveridadError.Informacion)
                    iPuntos = VGSQL.ExecuteSQLScalar(sBuffer, True)
                End Try
            Else
                iPuntos = VGSQL.ExecuteSQLScalar(sBuffer, True)
            End If

            sBuffer = "SELECT ISNULL(SUM(ImportePuntos),0) as Importe FROM MovimientosPuntos WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "'"
            sBuffer = sBuffer & " AND Estado is null and TipoDocumento<>'X' "

            If blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente") Then
                Try
                    dImporte = WS.ObtenerValor(iOfficeClienteID, sBuffer)
                Catch ex As Exception
                    blnDesactivadosWS = True
                    ErrorHandler(CadenaTraducida("Generico", "msg_PuntosNoOnline", False) & ": " & ex.Message, SeveridadError.Informacion)
                    dImporte = VGSQL.ExecuteSQLScalar(sBuffer, True)
                End Try
            Else
                dImporte = VGSQL.ExecuteSQLScalar(sBuffer, True)
            End If

            ' Both a minimum and a positive total are required. For example, with a minimum of
            ' 500, 480 points make no cheque and 620 make one cheque worth 620 points.
            If iPuntos >= iPuntosFijosParaCheques AndAlso iPuntos > 0 Then
                If iCaducidad > 0 Then
                    sBuffer = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,FechaEntrada,FechaCaducidad,ImportePuntos,NumeroDeTienda,NumeroDeCaja,Vendedor)"
                    sBuffer = sBuffer & " VALUES(" & iCliente & ",'" & sTarjetaFidelizacion & "'," & iPuntos & ","
                    ' The amount from ImporteSegunPuntos has its commas turned into dots so the
                    ' SQL literal always uses a dot as the decimal separator. Entry and expiry
                    ' dates are sent as yyyyMMdd at midnight.
                    sBuffer = sBuffer & "'X','" & Format(Now, "yyyyMMdd") & " 00:00:00','" & Format(dtFechaCaducidadCheque, "yyyyMMdd") & " 00:00:00'," & Replace(ImporteSegunPuntos(iPuntos), ",", ".") & ","
                    sBuffer = sBuffer & intNumeroDeTienda & ","

                    ' This needs row 0 of Venta.Vendedor, or the step throws into the outer
                    ' handler.
                    sBuffer = sBuffer & CStr(intNumeroDeCaja) & "," & Venta.Vendedor.Rows(0)("Vendedor") & ")"
                Else
                    sBuffer = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,FechaEntrada,ImportePuntos,NumeroDeTienda,NumeroDeCaja,Vendedor)"
                    sBuffer = sBuffer & " VALUES(" & iCliente & ",'" & sTarjetaFidelizacion & "'," & iPuntos & ","
                    sBuffer = sBuffer & "'X','" & Format(Now, "yyyyMMdd") & " 00:00:00'," & Replace(ImporteSegunPuntos(iPuntos), ",", ".") & ","
                    sBuffer = sBuffer & intNumeroDeTienda & ","

                    sBuffer = sBuffer & CStr(intNumeroDeCaja) & "," & Venta.Vendedor.Rows(0)("Vendedor") & ")"
                End If

                If blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente") Then
                    Try
                        ' The service runs the insert and returns the new identity. If it throws,
                        ' a notice is shown and Exit Function returns 0 before the source rows are
                        ' closed or the dates are written.
                        sBuffer = sBuffer & "SELECT @@IDENTITY"
                        iChequesDevueltos = WS.ObtenerValor(iOfficeClienteID, sBuffer)
                    Catch ex As Exception
                        blnDesactivadosWS = True
                        XtraMessageBox.Show(CadenaTraducida("Generico", "msg_PuntosNoOnline", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    End Try
                Else
                    ' On SQL Server the insert and scope_identity() go in one batch. SQL Server
                    ' Compact takes one statement per command, so there the identity is read with
                    ' a second call.
                    If blnSQLCompac = False Then
                        sBuffer = sBuffer & " ;SELECT scope_identity();"
                        iChequesDevueltos = VGSQL.ExecuteSQLScalar(sBuffer, True)
                    Else
                        VGSQL.ExecuteSQL(sBuffer, False, True)
                        sBuffer = "SELECT @@IDENTITY"
                        iChequesDevueltos = VGSQL.ExecuteSQLScalar(sBuffer, True)
                    End If
                End If
                ' The points now held in the cheque are consumed here. The new 'X' row keeps a
                ' null Estado but is left out of later sums by its type.
                sBuffer = "UPDATE MovimientosPuntos SET Estado='C' WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "' AND Estado is null and TipoDocumento<>'X' "
                If blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente") Then
                    WS.EjecutarQuery(iOfficeClienteID, sBuffer)
                Else
                    VGSQL.ExecuteSQL(sBuffer, False, True)
                End If

            End If

            ' Both keys are prefixed with the database name, so each database keeps its own pair
            ' of dates in the shared file.
            OficinaVirtual.WriteString("Tareas programadas", ConnectionParams.Database & "_FechaUltimosCheques", Format(Now, "dd/MM/yyyy"))
            OficinaVirtual.WriteString("Tareas programadas", ConnectionParams.Database & "_FechaValorCheques", Format(Now, "dd/MM/yyyy"))

            'Debemos mirar a ver si usamos caducidad y si vamos a hacer la compensación
            If iCaducidadACompensar > 0 Then
                Dim dtFechaCadMov As Date
                ' Compensation counts every row of this card entered within the last N months.
                ' Only a card with no such row has its expired open rows closed. For example, with
                ' N=12, one entry made within the last year keeps them open.
                dtFechaCadMov = DateAdd(DateInterval.Month, -iCaducidadACompensar, Now)

                Dim iTotalMov As Integer
                sBuffer = "SELECT count(*) as Total FROM MovimientosPuntos WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "' AND FechaEntrada >='" & Format(dtFechaCadMov, "yyyyMMdd") & " 00:00:00'"
                If blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente") Then
                    iTotalMov = WS.ObtenerValor(iOfficeClienteID, sBuffer)
                Else
                    iTotalMov = VGSQL.ExecuteSQLScalar(sBuffer, True)
                End If

                If iTotalMov = 0 Then
                    sBuffer = "UPDATE MovimientosPuntos SET Estado='C' WHERE Estado is null AND NumeroTarjeta='" & sTarjetaFidelizacion & "' AND FechaCaducidad<'" & Format(Now, "yyyyMMdd") & " 00:00:00'"
                    If blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente") Then
                        WS.EjecutarQuery(iOfficeClienteID, sBuffer)
                    Else
                        VGSQL.ExecuteSQL(sBuffer, False, True)
                    End If
                End If

            Else
                ' Without compensation, this closes expired open rows of all cards, not only this
                ' one.
                sBuffer = "UPDATE MovimientosPuntos SET Estado='C' WHERE Estado is null and FechaCaducidad<'" & Format(Now, "yyyyMMdd") & " 00:00:00'"
                If blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente") Then
                    WS.EjecutarQuery(iOfficeClienteID, sBuffer)
                Else
                    VGSQL.ExecuteSQL(sBuffer, False, True)
                End If

            End If

        Catch ex As Exception
            ' The result falls back to 0 even if an insert already committed before the failure.
            iChequesDevueltos = 0
            ErrorHandler(ex.Message, SeveridadError.Informacion)
        End Try

        Return iChequesDevueltos

    End Function


    ''' <summary>
    ''' Splits the available points into cheques of PuntosMinimosCheque points each.
    ''' iChequesAImprimir receives how many were made, and the return value is the identity of the
    ''' last one inserted. Every statement runs on the local database.
    ''' </summary>
    Public Shared Function GenerarChequeRegalo(ByVal iCliente As Integer, ByVal sTarjetaFidelizacion As String, ByRef iChequesAImprimir As Integer) As Integer
        iChequesAImprimir = 0
        Dim iChequesDevueltos As Integer = 0

        If Not IO.File.Exists(strSERVERDirectorio) Then
            Return iChequesDevueltos
        End If

        Dim sBuffer As String
        Dim OficinaVirtual As IniFileIO
        OficinaVirtual = New IniFileIO(strSERVERDirectorio)

        ' A missing key reads as "N", so the feature stays off unless it is set to "S".
        If OficinaVirtual.GetString("Tareas programadas", "GenerarChequesEnTienda", "N") <> "S" Then
            Return iChequesDevueltos
        End If

        Try
            ComprobarEnvioPuntos()

            Dim iCaducidadACompensar As Integer = OficinaVirtual.GetInteger("Tareas programadas", "AnularCaducidad", 0)
            Dim iPuntosFijosParaCheques As Integer = OficinaVirtual.GetInteger("Tareas programadas", "PuntosMinimosCheque", 0)

            Dim iCaducidad As Integer = OficinaVirtual.GetInteger("Tareas programadas", "CaducidadCheque", 0)
            Dim dtFechaCaducidadCheque As Date

            If iCaducidad > 0 Then
                dtFechaCaducidadCheque = DateAdd(DateInterval.Month, iCaducidad, Now.Date)
            End If


            Dim iPuntos As Long
            Dim dImporte As Double

            sTarjetaFidelizacion = Replace(sTarjetaFidelizacion, "'", "''")
            sBuffer = "SELECT ISNULL(SUM(Puntos),0) as Total FROM MovimientosPuntos WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "'"
            sBuffer = sBuffer & " AND Estado is null and TipoDocumento<>'X' "
            iPuntos = VGSQL.ExecuteSQLScalar(sBuffer, True)


            sBuffer = "SELECT ISNULL(SUM(ImportePuntos),0) as Importe FROM MovimientosPuntos WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "'"
            sBuffer = sBuffer & " AND Estado is null and TipoDocumento<>'X' "
            dImporte = VGSQL.ExecuteSQLScalar(sBuffer, True)


            Dim i As Integer

            ' When the minimum is 0, the cheque size becomes the whole total, which gives exactly
            ' one cheque.
            If iPuntos >= iPuntosFijosParaCheques AndAlso iPuntos > 0 Then
                'Partimos los puntos en número de cheques
                If iPuntosFijosParaCheques = 0 Then iPuntosFijosParaCheques = iPuntos

                ' For example, 1250 points with 500 per cheque gives Fix(2.5) = 2 cheques and 250
                ' points left over.
                iChequesAImprimir = Fix(iPuntos / iPuntosFijosParaCheques)
                Dim iPuntosSobrantes As Integer = iPuntos - iChequesAImprimir * iPuntosFijosParaCheques

                ' Each pass overwrites iChequesDevueltos, so only the last identity survives.
                For i = 0 To iChequesAImprimir - 1
                    If iCaducidad > 0 Then
                        sBuffer = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,FechaEntrada,FechaCaducidad,ImportePuntos,Estado,NumeroDeTienda,NumeroDeCaja,Vendedor)"
                        sBuffer = sBuffer & " VALUES(" & iCliente & ",'" & sTarjetaFidelizacion & "'," & iPuntosFijosParaCheques & ","
                        sBuffer = sBuffer & "'X','" & Format(Now, "yyyyMMdd") & " 00:00:00','" & Format(dtFechaCaducidadCheque, "yyyyMMdd") & " 00:00:00'," & Replace(ImporteSegunPuntos(iPuntosFijosParaCheques), ",", ".") & ","
                    Else
                        sBuffer = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,FechaEntrada,ImportePuntos,Estado,NumeroDeTienda,NumeroDeCaja,Vendedor)"
                        sBuffer = sBuffer & " VALUES(" & iCliente & ",'" & sTarjetaFidelizacion & "'," & iPuntosFijosParaCheques & ","
                        sBuffer = sBuffer & "'X','" & Format(Now, "yyyyMMdd") & " 00:00:00'," & Replace(ImporteSegunPuntos(iPuntosFijosParaCheques), ",", ".") & ","
                    End If

                    ' When blnGenerarChequesEnTienda is on, cheques start open with a null Estado.
                    ' Otherwise they are inserted already closed as 'C'. The value fills the
                    ' Estado slot in the column list above.
                    If Fidelizacion.blnGenerarChequesEnTienda Then
                        sBuffer = sBuffer & "null,"
                    Else
                        sBuffer = sBuffer & "'C',"
                    End If
                    sBuffer = sBuffer & intNumeroDeTienda & "," & intNumeroDeCaja & "," & Venta.Vendedor.Rows(0)("Vendedor") & ")"
                    If blnSQLCompac = False Then
                        sBuffer = sBuffer & " ;SELECT scope_identity();"
                        iChequesDevueltos = VGSQL.ExecuteSQLScalar(sBuffer, True)
                    Else
                        VGSQL.ExecuteSQL(sBuffer, False, True)
                        sBuffer = "SELECT @@IDENTITY"
                        iChequesDevueltos = VGSQL.ExecuteSQLScalar(sBuffer, True)
                    End If

                Next
                ' Closing the source rows must happen before the remainder row is inserted, or
                ' this update would close that row too.
                sBuffer = "UPDATE MovimientosPuntos SET Estado='C' WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "' AND Estado is null and TipoDocumento<>'X' "
                VGSQL.ExecuteSQL(sBuffer, False, True)

                ' The remainder comes back as a new open 'TK' row with ImportePuntos 0, so it
                ' counts toward the next sum. In the example above, 250 points carry over.
                If iPuntosSobrantes > 0 Then
                    sBuffer = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,FechaEntrada,ImportePuntos)"
                    sBuffer = sBuffer & " VALUES(" & iCliente & ",'" & sTarjetaFidelizacion & "'," & iPuntosSobrantes & ","
                    sBuffer = sBuffer & "'TK','" & Format(Now, "yyyyMMdd") & " 00:00:00',0)"
                    VGSQL.ExecuteSQL(sBuffer, False, True)
                End If

            End If

            ' Same per-database date keys as the in-store routine.
            OficinaVirtual.WriteString("Tareas programadas", ConnectionParams.Database & "_FechaUltimosCheques", Format(Now, "dd/MM/yyyy"))
            OficinaVirtual.WriteString("Tareas programadas", ConnectionParams.Database & "_FechaValorCheques", Format(Now, "dd/MM/yyyy"))

            'Debemos mirar a ver si usamos caducidad y si vamos a hacer la compensación
            If iCaducidadACompensar > 0 Then
                Dim dtFechaCadMov As Date
                dtFechaCadMov = DateAdd(DateInterval.Month, -iCaducidadACompensar, Now)

                Dim iTotalMov As Integer
                sBuffer = "SELECT count(*) as Total FROM MovimientosPuntos WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "' AND FechaEntrada >='" & Format(dtFechaCadMov, "yyyyMMdd") & " 00:00:00'"
                iTotalMov = VGSQL.ExecuteSQLScalar(sBuffer, True)

                ' As above, expired rows are closed only for a card with no entry inside the
                ' compensation window.
                If iTotalMov = 0 Then
                    sBuffer = "UPDATE MovimientosPuntos SET Estado='C' WHERE Estado is null AND NumeroTarjeta='" & sTarjetaFidelizacion & "' AND FechaCaducidad<'" & Format(Now, "yyyyMMdd") & " 00:00:00'"
                    VGSQL.ExecuteSQL(sBuffer, False, True)
                End If

            Else
                'Si no se usa caducidad
                sBuffer = "UPDATE MovimientosPuntos SET Estado='C' WHERE Estado is null and FechaCaducidad<'" & Format(Now, "yyyyMMdd") & " 00:00:00'"
                ' This closes expired open rows of every card.
                VGSQL.ExecuteSQL(sBuffer, False, True)
            End If


        Catch ex As Exception
            ' Both outputs are reset to 0, although rows inserted before the exception stay in the
            ' table.
            iChequesDevueltos = 0
            iChequesAImprimir = 0
            ErrorHandler(ex.Message, SeveridadError.Informacion)
        End Try

        Return iChequesDevueltos

    End Function

    'Esta rutina devuelve los puntos sobrantes
    Public Shared Function PuntosTotalesAcumuladosClienteBELTALIX(ByVal iCliente As Integer, ByVal sTarjetaFidelizacion As String, ByVal iPuntosDeLaVenta As Integer) As Integer
        'OJO
        'Marzo 2011, solo se usa para un cliente que quiere que en el modo caja les den los mismos cheques que al final del día se volverán a imprimir solo aquellos que no hayan sido cambiados (siempre por el mismo cliente) 
        Dim iPuntosQueSobran As Integer = -1

        ' The result is -1 when there is no settings file, the feature is off, the total is below
        ' the minimum, or an error occurs. Nothing is written in any case.
        If Not IO.File.Exists(strSERVERDirectorio) Then
            Return iPuntosQueSobran
        End If

        Dim sBuffer As String
        Dim OficinaVirtual As IniFileIO
        OficinaVirtual = New IniFileIO(strSERVERDirectorio)

        If OficinaVirtual.GetString("Tareas programadas", "GenerarChequesEnTienda", "N") <> "S" Then
            Return iPuntosQueSobran
        End If

        Try

            Dim iPuntosFijosParaCheques As Integer = OficinaVirtual.GetInteger("Tareas programadas", "PuntosMinimosCheque", 0)

            Dim iPuntos As Long

            sTarjetaFidelizacion = Replace(sTarjetaFidelizacion, "'", "''")
            sBuffer = "SELECT ISNULL(SUM(Puntos),0) as Total FROM MovimientosPuntos WHERE NumeroTarjeta='" & sTarjetaFidelizacion & "'"
            sBuffer = sBuffer & " AND Estado is null and TipoDocumento<>'X' "
            iPuntos = VGSQL.ExecuteSQLScalar(sBuffer, True)
            ' The current sale's points are added to the stored total before they are recorded
            ' anywhere.
            iPuntos = iPuntos + iPuntosDeLaVenta

            If iPuntos >= iPuntosFijosParaCheques AndAlso iPuntos > 0 Then
                'Partimos los puntos en número de cheques
                If iPuntosFijosParaCheques = 0 Then iPuntosFijosParaCheques = iPuntos
                ' For example, 300 stored points plus 250 from the sale with a minimum of 500 give
                ' 1 cheque and return 50. A minimum of 0 returns 0.
                Dim iChequesAImprimir As Integer = Fix(iPuntos / iPuntosFijosParaCheques)
                iPuntosQueSobran = iPuntos - iChequesAImprimir * iPuntosFijosParaCheques
            End If

        Catch ex As Exception
            ' Any failure reports -1, the same value as "no cheque due".
            iPuntosQueSobran = -1
        End Try

        Return iPuntosQueSobran

    End Function

End Class

End Namespace
