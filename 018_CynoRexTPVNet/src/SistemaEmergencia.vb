' Switches the till to a local emergency SQL Server database named VgeEmer, and later copies the
' sales recorded there into the database behind VGSQL. ActivandoSistemaEmergencia first makes sure
' the local SQL Server service is running. It then decides whether the attached VgeEmer can be
' kept or must be restored from the backup beside the executable, and finally points
' ConnectionParams at VgeEmer, seeding its ticket counter and tape position from the INI file.
' SincronizarDatosConLaBaseDeEmergencia reads a ticket range from both sides, copies the
' DiarioCaja, Estadisticas and MovimientosAlmacen rows for that range in one transaction, and
' advances the counters. Servidor, Usuario and Password must be set before either entry point is
' called, and ObtenerRangoaTraspasar passes the connection, command and ticket bounds to
' TraspasarDatos through Shared fields.
Imports System.ServiceProcess
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.Text.RegularExpressions

Public Class SistemaEmergencia
    ''' <summary>
    ''' Server, login and password for every connection built in this class; callers assign them
    ''' before using either public function.
    ''' </summary>
    Public Shared Servidor As String
    Public Shared Usuario As String
    Public Shared Password As String
    ''' <summary>
    ''' Path of the backup to restore: VgeEmer.bak beside the executable, or the extensionless
    ''' VgeEmer when the .bak is absent. ActivandoSistemaEmergencia sets it, and the copy and
    ''' restore error messages also quote it.
    ''' </summary>
    Private Shared sRuta As String = ""
    ''' <summary>
    ''' Translated notice with the server name substituted, appended to the service and connection
    ''' warnings.
    ''' </summary>
    Private Shared sAviso As String = ""
    ''' <summary>
    ''' servicios holds the full service list from the latest lookup; servicio is the SQL Server
    ''' service chosen from it and is kept between calls.
    ''' </summary>
    Private Shared servicios() As ServiceController
    Private Shared servicio As ServiceController
    ''' <summary>
    ''' Connection to VgeEmer that ObtenerRangoaTraspasar opens and binds to oCommand, that
    ''' TraspasarDatos reads through, and that SincronizarDatosConLaBaseDeEmergencia closes and
    ''' disposes.
    ''' </summary>
    Private Shared strConnectionString As String = ""
    Private Shared oConexion As SqlConnection
    Private Shared oCommand As SqlCommand
    ''' <summary>
    ''' Inclusive bounds of the tickets to copy: iTicketMin is one past the counter in VGSQL's Cajas
    ''' row, and iTicketMax is the counter in VgeEmer's Cajas row for the same store and till.
    ''' </summary>
    Private Shared iTicketMax As Integer
    Private Shared iTicketMin As Integer

    ''' <summary>
    ''' Returns an empty string on success, or an error message. When the service cannot be started
    ''' it returns a fixed message and touches neither database. The range lookup runs before the
    ''' copy because it opens the connection and sets the bounds that TraspasarDatos reads; if the
    ''' lookup fails, the copy is skipped.
    ''' </summary>
    Public Shared Function SincronizarDatosConLaBaseDeEmergencia() As String
        Dim strError As String = ""
        ' Writing spaces, repainting and pausing 100 ms clears any longer previous text before the
        ' new message is painted; the same sequence precedes each status message in this class.
        frmSplash.lblRegistroText.Text = Space(100)
        frmSplash.lblRegistroText.Refresh()
        Threading.Thread.Sleep(100)
        frmSplash.lblRegistroText.Text = CadenaTraducida("Emergencia", "Sincronizando", False)
        frmSplash.lblRegistroText.Refresh()
        If ServicioIniciadoOK() Then
            strError = ObtenerRangoaTraspasar()
            If strError = "" Then
                strError = TraspasarDatos()
            End If
            ' ObtenerRangoaTraspasar creates oConexion as its very first step, so it exists here
            ' even when the lookup failed and is closed and disposed on both paths.
            If oConexion.State = ConnectionState.Open Then
                oConexion.Close()
            End If
            oConexion.Dispose()
        Else
            strError = "No se ha podido inciar el servicio de SQL local"
        End If
        Return strError
    End Function

    ''' <summary>
    ''' Returns True when the attached VgeEmer should be kept as it is, and False when the caller
    ''' must restore it from sRuta. The copy is kept only when its newest DiarioCaja date lies
    ''' within the last month and either the PreguntarActualizarBaseEmergenciaReciente setting is
    ''' off or the user declines to replace it. For example, a newest Fecha ten days ago with the
    ''' setting off gives True, and one six weeks ago gives False without any question.
    ''' </summary>
    Private Shared Function ComprobarSiBaseAdjuntadaYAntigua() As Boolean
        Dim res As Boolean = True
        Try
            ' res was just set to True, so this block always runs, and it starts again from False.
            If res = True Then
                res = False
                Dim strSQL As String = ""
                ' The two statements differ only in the parentheses around TOP; both run over the
                ' SqlConnection below.
                If Not blnSQLCompac Then
                    strSQL = "SELECT TOP 1 Fecha FROM DiarioCaja ORDER BY Fecha DESC"
                Else
                    strSQL = "SELECT TOP (1) Fecha FROM DiarioCaja ORDER BY Fecha DESC"
                End If
                Dim strcnn As String = "Initial Catalog=VgeEmer;Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Password
                Dim oCnn As SqlConnection = New SqlConnection(strcnn)
                Try
                    Dim dFecha As DateTime
                    ' The same command object and open connection are reused for every query that
                    ' follows.
                    Dim oCmd As SqlCommand = New SqlCommand(strSQL, oCnn)
                    oCnn.Open()
                    ' When there are no rows, ExecuteScalar yields Nothing, which CDate turns into
                    ' the minimum date, so an empty DiarioCaja counts as old.
                    dFecha = CDate(oCmd.ExecuteScalar)
                    ' One calendar month back from now: run on 15 March, any Fecha after 15
                    ' February counts as recent.
                    If dFecha > DateAdd(DateInterval.Month, -1, Now) Then
                        ' The setting is looked up from most specific to most general: this store
                        ' and till, then this store alone, then the global TpvParametros table.
                        ' The first query that returns a row wins.
                        strSQL = "SELECT * FROM TpvParametrosAlternativos WHERE Clave='PreguntarActualizarBaseEmergenciaReciente'"
                        strSQL += " AND NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
                        oCmd.CommandText = strSQL
                        Dim oAdapt As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(oCmd)
                        Dim oDs As DataSet = New DataSet
                        oAdapt.Fill(oDs)
                        If oDs.Tables(0) Is Nothing OrElse oDs.Tables(0).Rows.Count = 0 Then
                            strSQL = "SELECT * FROM TpvParametrosAlternativos WHERE Clave='PreguntarActualizarBaseEmergenciaReciente'"
                            strSQL += " AND NumeroDeTienda=" & intNumeroDeTienda
                            oCmd.CommandText = strSQL
                            oDs.Clear()
                            oAdapt = New SqlClient.SqlDataAdapter(oCmd)
                            oDs = New DataSet
                            oAdapt.Fill(oDs)
                        End If
                        If oDs.Tables(0) Is Nothing OrElse oDs.Tables(0).Rows.Count = 0 Then
                            strSQL = "SELECT * FROM TpvParametros WHERE Clave='PreguntarActualizarBaseEmergenciaReciente'"
                            oCmd.CommandText = strSQL
                            oDs.Clear()
                            oAdapt = New SqlClient.SqlDataAdapter(oCmd)
                            oDs = New DataSet
                            oAdapt.Fill(oDs)
                        End If
                        ' A setting found nowhere counts as False, which keeps a recent copy
                        ' without asking.
                        Dim blnAviso As Boolean
                        If oDs.Tables(0) Is Nothing OrElse oDs.Tables(0).Rows.Count = 0 Then
                            blnAviso = False
                        Else
                            blnAviso = CBool(oDs.Tables(0).Rows(0)("Valor"))
                        End If
                        ' Closed before the dialogs, so no session on VgeEmer stays open while the
                        ' user answers or while a backup and restore run.
                        oCnn.Close()
                        If blnAviso Then
                            ' Answering No to the replacement keeps the current copy and returns
                            ' True. Answering Yes leaves res False so the caller restores; the
                            ' second question only decides whether the current copy is saved to
                            ' VgeEmerOLD.bak first.
                            If XtraMessageBox.Show(CadenaTraducida("Emergencia", "SustituirCopia", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                                res = True
                                Return res
                            End If
                            If XtraMessageBox.Show(CadenaTraducida("Emergencia", "RealizarCopia", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                                frmSplash.Refresh()
                                frmSplash.lblRegistroText.Text = Space(100)
                                frmSplash.lblRegistroText.Refresh()
                                Threading.Thread.Sleep(100)
                                ' The message is painted before the backup starts because the
                                ' backup blocks this thread until it ends.
                                frmSplash.lblRegistroText.Text = CadenaTraducida("Emergencia", "RealizandoCopia", False)
                                frmSplash.lblRegistroText.Refresh()
                                ' The Boolean result is not checked here; res stays False whether
                                ' or not the backup succeeds, so the caller goes on to restore.
                                RealizarCopiaDeVgeEmer()
                            End If
                        Else
                            res = True
                        End If
                    Else
                        ' An older copy needs no question: res stays False and the caller
                        ' restores.
                        oCnn.Close()
                    End If
                Catch ex As Exception
                    ' Any failure while reading the copy makes it unusable, such as VgeEmer not
                    ' being attached or a table or column missing. The database is dropped through
                    ' master and its data and log files are deleted from the startup folder, which
                    ' frees the paths the restore writes to. Errors in this cleanup are ignored,
                    ' and res stays False.
                    If oCnn.State = ConnectionState.Open Then
                        oCnn.Close()
                    End If
                    Try
                        Dim robocnnstr = New SqlConnectionStringBuilder
                        Dim oCnn2 As SqlConnection = New SqlConnection
                        Dim oComm As SqlCommand = New SqlCommand
                        robocnnstr.DataSource = Servidor
                        robocnnstr.InitialCatalog = "master"
                        robocnnstr.IntegratedSecurity = False
                        robocnnstr.UserID = Usuario
                        robocnnstr.Password = Password
                        oCnn2 = New SqlConnection(robocnnstr.ConnectionString)
                        oCnn2.Open()
                        oComm = New SqlCommand("DROP DATABASE VgeEmer", oCnn2)
                        oComm.ExecuteNonQuery()
                        oCnn2.Close()
                        IO.File.Delete(Application.StartupPath & "\VgeEmer.mdf")
                        IO.File.Delete(Application.StartupPath & "\VgeEmer_log.ldf")
                    Catch ex2 As Exception

                    End Try
                End Try
            End If
        Catch ex As Exception
            ' Reached only when something outside the inner handlers throws; the message is shown
            ' and res is returned unchanged.
            MsgBox("Error comprobando si Base de datos adjuntada " & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Returns True once the till is connected to VgeEmer. When the INI value
    ''' Emergencia/SistemaActivado is anything other than N, only the connection step runs.
    ''' Otherwise, with a backup file present, the local service must be running, and the attached
    ''' copy is then kept or restored before connecting. With no backup file, the connection is
    ''' attempted directly.
    ''' </summary>
    Public Shared Function ActivandoSistemaEmergencia() As Boolean
        Dim bConex As Boolean = False
        Dim bArrancadoDeNuevo As Boolean = False
        ' The .bak name is preferred; when neither file exists, no restore is attempted.
        sRuta = Application.StartupPath & "\VgeEmer.bak"
        If Not IO.File.Exists(sRuta) Then
            sRuta = Application.StartupPath & "\VgeEmer"
        End If
        sAviso = CadenaTraducida("Emergencia", "Aviso", False)
        ' The translated text is a format string whose placeholder receives the server name.
        sAviso = String.Format(sAviso, Servidor)
        If Not oIniIO.GetString("Emergencia", "SistemaActivado", "N") = "N" Then
            bConex = ConectarServidorAlternativo()
            Return bConex
        End If
        If IO.File.Exists(sRuta) Then
            If ServicioIniciadoOK() Then
                bArrancadoDeNuevo = ComprobarSiBaseAdjuntadaYAntigua()
                If bArrancadoDeNuevo Then
                    bConex = ConectarServidorAlternativo()
                Else
                    ' Restore path: the copy is missing, broken or more than a month old, or the
                    ' user agreed to replace it.
                    frmSplash.lblRegistroText.Text = CadenaTraducida("Emergencia", "Copia", False)
                    frmSplash.lblRegistroText.Refresh()
                    ' The connection step runs only after a successful restore; a failed restore
                    ' has already shown its error and leaves bConex False.
                    If RestaurarCopiaEmer() Then
                        bConex = ConectarServidorAlternativo()
                    End If
                End If
            Else
                ' A service that cannot be started only produces a warning; bConex stays False and
                ' nothing is restored or connected.
                XtraMessageBox.Show("Arrancando servicio " & sAviso, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            ' With no backup file there is nothing to restore, so the VgeEmer already present is
            ' used as it is.
            bConex = ConectarServidorAlternativo()
        End If
        Return bConex
    End Function

    ''' <summary>
    ''' Copies tickets iTicketMin through iTicketMax, both included, out of VgeEmer into the
    ''' database behind VGSQL, inside one transaction on VGSQL.VGCnn. Rows are read through
    ''' oCommand, which ObtenerRangoaTraspasar bound to the open VgeEmer connection, and each row
    ''' becomes one INSERT with literal values run through VGSQL.ExecuteSQL. Returns an empty string
    ''' on success; on failure it rolls back and returns the error message followed by the failing
    ''' statement.
    ''' </summary>
    Private Shared Function TraspasarDatos() As String
        Dim dsData As DataSet
        Dim strError As String = ""
        Dim strSQL As String = ""
        Dim da As SqlDataAdapter
        Dim cont As Integer
        frmSplash.lblRegistroText.Text = Space(100)
        frmSplash.lblRegistroText.Refresh()
        Threading.Thread.Sleep(100)
        frmSplash.lblRegistroText.Text = CadenaTraducida("Emergencia", "Sincronizando", False)
        frmSplash.lblRegistroText.Refresh()
        ' The transaction goes into whichever shared variable matches blnSQLCompac, and the same
        ' test picks the variable to commit or roll back at the end, so both branches must stay
        ' paired.
        If blnSQLCompac Then
            TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
        Else
            TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
        End If
        Try
            ' Example: with iTicketMin 101 and iTicketMax 105 the filter takes tickets 101 to 105.
            ' When VgeEmer sold nothing, iTicketMax is 100, no rows match, and only the counter
            ' updates at the end run.
            strSQL = "SELECT * FROM DiarioCaja WHERE Tienda=" & intNumeroDeTienda & " AND Caja=" & intNumeroDeCaja
            strSQL += " AND Ticket>=" & iTicketMin & " AND Ticket<=" & iTicketMax
            oCommand.CommandText = strSQL
            da = New SqlDataAdapter(oCommand)
            dsData = New DataSet()
            da.Fill(dsData)
            With dsData.Tables(0)
                For cont = 0 To .Rows.Count - 1
                    With .Rows(cont)
                        ' The column list and the VALUES must stay in the same order. Each value
                        ' appends its own trailing comma, and the last one closes the parenthesis.
                        strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                        strSQL += " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, ImporteZ,CodigoZ,IdMovimientoCliente,CobradoACredito)"
                        strSQL += " VALUES (" & .Item("Tienda") & "," & .Item("Caja") & ","
                        If .Item("Fecha") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            ' The date is inserted as the value's default string form and parsed
                            ' with style 103, day/month/year, so that string form must be
                            ' day/month/year for the date to come through unchanged.
                            strSQL += "CONVERT(Datetime,'" & .Item("Fecha") & "',103),"
                        End If
                        If .Item("Ticket") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("Ticket") & ","
                        End If
                        If .Item("Concepto") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            ' Text values are quoted with embedded single quotes doubled, so it's
                            ' becomes 'it''s'; the N prefix marks the literal as Unicode.
                            strSQL += "N'" & Replace(.Item("Concepto"), "'", "''") & "',"
                        End If
                        If .Item("FormaDePago") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("FormaDePago"), "'", "''") & "',"
                        End If
                        If .Item("CobroOPago") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("CobroOPago"), "'", "''") & "',"
                        End If
                        If .Item("Importe") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            ' CStr writes the local decimal separator, so sSeparadorDecimales is
                            ' swapped for a point: with a comma separator, 12,5 becomes 12.5.
                            ' Every decimal value below uses the same conversion.
                            strSQL += Replace(CStr(.Item("Importe")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("Situacion") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("Situacion"), "'", "''") & "',"
                        End If
                        If .Item("Vendedor") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("Vendedor") & ","
                        End If
                        If .Item("ConceptoId") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("ConceptoId"), "'", "''") & "',"
                        End If
                        If .Item("Cliente") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("Cliente") & ","
                        End If
                        If .Item("Divisa") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Divisa"), "'", "''") & "',"
                        End If
                        If .Item("CodigoDeCliente") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("CodigoDeCliente") & ","
                        End If
                        If .Item("Serie") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Serie"), "'", "''") & "',"
                        End If
                        If .Item("Impreso") Is DBNull.Value Then
                            ' A null Impreso or Cancelado is stored as 0 rather than NULL, and a
                            ' true value becomes 1.
                            strSQL += "0,"
                        Else
                            strSQL += IIf(CBool(.Item("Impreso")), 1, 0) & ","
                        End If
                        If .Item("Cancelado") Is DBNull.Value Then
                            strSQL += "0,"
                        Else
                            strSQL += IIf(CBool(.Item("Cancelado")), 1, 0) & ","
                        End If
                        If .Item("PosicionCinta") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("PosicionCinta") & ","
                        End If
                        If .Item("FormatoDocumento") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("FormatoDocumento"), "'", "''") & "',"
                        End If
                        If .Item("ImporteZ") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("ImporteZ")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("CodigoZ") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("CodigoZ") & ","
                        End If
                        If .Item("IdMovimientoCliente") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("IdMovimientoCliente"), "'", "''") & "',"
                        End If
                        If .Item("CobradoACredito") Is DBNull.Value Then
                            strSQL += "null)"
                        Else
                            strSQL += "'" & Replace(.Item("CobradoACredito"), "'", "''") & "')"
                        End If
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    End With
                Next
            End With
            ' Only ticket documents (TipoDocumento 'TK') of this store and till are copied,
            ' matching NumeroDeFactura against the same range as the DiarioCaja tickets.
            strSQL = "SELECT * FROM Estadisticas WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
            strSQL += " AND NumeroDeFactura>=" & iTicketMin & " AND NumeroDeFactura<=" & iTicketMax & " AND TipoDocumento='TK'"
            oCommand.CommandText = strSQL
            da = New SqlDataAdapter(oCommand)
            dsData = New DataSet()
            da.Fill(dsData)
            With dsData.Tables(0)
                For cont = 0 To .Rows.Count - 1
                    With .Rows(cont)
                        ' The value order built below must follow this column list, ending with
                        ' CodigoParLotSerie.
                        strSQL = " INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda, CodigoDeArticulo,Familia,Subfamilia,Fabricante,Marca,Temporada,Modelo,CodigoDeCliente,NumeroDeFactura,"
                        strSQL += "Cantidad,ImporteCoste,ImporteFactura,PorDescuento,Vendedor,TipoDeCliente,CodigoDeProvincia,NumeroDeCaja,IvaIncluido,ImporteIva,TipoIva,"
                        strSQL += "PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteRecargoEquivalencia,Situacion,Serie,TipoDocumento,Pais,Zona,Color,Talla,Divisa,NumDoc2,Impreso,ImporteCosteTienda,"
                        strSQL += "CodigoBarrasBalanza,CobradoACredito,Modista,Sala,Comensales,CodigoDeAlmacen,CodigoParLotSerie) VALUES ( "
                        If .Item("FechaFactura") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "CONVERT(Datetime,'" & .Item("FechaFactura") & "',103),"
                        End If
                        If .Item("NumeroDeTienda") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("NumeroDeTienda") & ","
                        End If
                        If .Item("CodigoDeArticulo") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("CodigoDeArticulo"), "'", "''") & "',"
                        End If
                        If .Item("Familia") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Familia"), "'", "''") & "',"
                        End If
                        If .Item("Subfamilia") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Subfamilia"), "'", "''") & "',"
                        End If
                        If .Item("Fabricante") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Fabricante"), "'", "''") & "',"
                        End If
                        If .Item("Marca") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Marca"), "'", "''") & "',"
                        End If
                        If .Item("Temporada") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Temporada"), "'", "''") & "',"
                        End If
                        If .Item("Modelo") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Modelo"), "'", "''") & "',"
                        End If
                        If .Item("CodigoDeCliente") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("CodigoDeCliente") & ","
                        End If
                        If .Item("NumeroDeFactura") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("NumeroDeFactura") & ","
                        End If
                        If .Item("Cantidad") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("Cantidad")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("ImporteCoste") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("ImporteCoste")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("ImporteFactura") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("ImporteFactura")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("PorDescuento") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("PorDescuento")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("Vendedor") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("Vendedor") & ","
                        End If
                        If .Item("TipoDeCliente") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("TipoDeCliente"), "'", "''") & "',"
                        End If
                        If .Item("CodigoDeProvincia") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("CodigoDeProvincia"), "'", "''") & "',"
                        End If
                        If .Item("NumeroDeCaja") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("NumeroDeCaja") & ","
                        End If
                        If .Item("IvaIncluido") Is DBNull.Value Then
                            strSQL += "0,"
                        Else
                            strSQL += IIf(CBool(.Item("IvaIncluido")), 1, 0) & ","
                        End If
                        If .Item("ImporteIva") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("ImporteIva")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("TipoIva") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("TipoIva"), "'", "''") & "',"
                        End If
                        If .Item("PorcentajeIva") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("PorcentajeIva")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("PorcentajeRecargoEquivalencia") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("PorcentajeRecargoEquivalencia")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("ImporteRecargoEquivalencia") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("ImporteRecargoEquivalencia")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("Situacion") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("Situacion"), "'", "''") & "',"
                        End If
                        If .Item("Serie") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Serie"), "'", "''") & "',"
                        End If
                        If .Item("TipoDocumento") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("TipoDocumento"), "'", "''") & "',"
                        End If
                        If .Item("Pais") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Pais"), "'", "''") & "',"
                        End If
                        If .Item("Zona") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("Zona"), "'", "''") & "',"
                        End If
                        If .Item("Color") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Color"), "'", "''") & "',"
                        End If
                        If .Item("Talla") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Talla"), "'", "''") & "',"
                        End If
                        If .Item("Divisa") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("Divisa"), "'", "''") & "',"
                        End If
                        If .Item("NumDoc2") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("NumDoc2") & ","
                        End If
                        If .Item("Impreso") Is DBNull.Value Then
                            strSQL += "0,"
                        Else
                            strSQL += IIf(CBool(.Item("Impreso")), 1, 0) & ","
                        End If
                        If .Item("ImporteCosteTienda") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("ImporteCosteTienda")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("CodigoBarrasBalanza") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("CodigoBarrasBalanza"), "'", "''") & "',"
                        End If
                        If .Item("CobradoACredito") Is DBNull.Value Then
                            ' Here CobradoACredito is written as 0 or 1 with 0 for null, while the
                            ' DiarioCaja insert above copies it as quoted text or NULL.
                            strSQL += "0,"
                        Else
                            strSQL += IIf(CBool(.Item("CobradoACredito")), 1, 0) & ","
                        End If
                        If .Item("Modista") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("Modista") & ","
                        End If
                        If .Item("Sala") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("Sala"), "'", "''") & "',"
                        End If
                        If .Item("Comensales") Is DBNull.Value Then
                            ' A missing Comensales is stored as 1, not NULL.
                            strSQL += "1,"
                        Else
                            strSQL += .Item("Comensales") & ","
                        End If
                        If .Item("CodigoDeAlmacen") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("CodigoDeAlmacen") & ","
                        End If
                        If .Item("CodigoParLotSerie") Is DBNull.Value Then
                            strSQL += "null)"
                        Else
                            strSQL += "'" & Replace(.Item("CodigoParLotSerie"), "'", "''") & "')"
                        End If
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    End With
                Next
            End With

            ' Stock movements carry no till or ticket number, so they are found through the ticket
            ' lines in Estadisticas. NumeroDocumento must equal the line's Serie, a hyphen and its
            ' NumeroDeFactura, so Serie A and ticket 105 give 'A-105', and Almacen must equal the
            ' store.
            strSQL = "SELECT MovimientosAlmacen.Posicion,MovimientosAlmacen.CodigoDeArticulo, "
            strSQL += "MovimientosAlmacen.Almacen,MovimientosAlmacen.FechaMovimiento,MovimientosAlmacen.TipoDeMovimiento, "
            strSQL += "MovimientosAlmacen.NumeroDocumento,MovimientosAlmacen.Cantidad,MovimientosAlmacen.Referencia,MovimientosAlmacen.CodigoParLotSerie, "
            strSQL += "MovimientosAlmacen.EntradaOSalida,MovimientosAlmacen.Modelo,MovimientosAlmacen.Color, "
            strSQL += "MovimientosAlmacen.Talla,MovimientosAlmacen.CodigodeCliente,MovimientosAlmacen.CodigoDeProveedor, "
            strSQL += "MovimientosAlmacen.CodigoDeAlmacen,MovimientosAlmacen.PLS,MovimientosAlmacen.PrecioCosteMedio, "
            strSQL += "MovimientosAlmacen.PrecioCosteReal,MovimientosAlmacen.FechaUltimaModificacion,MovimientosAlmacen.EnviadoACentral, "
            strSQL += "MovimientosAlmacen.NumDocTransito, MovimientosAlmacen.ControlInventario "
            strSQL += "FROM MovimientosAlmacen INNER JOIN Estadisticas ON "
            strSQL += "MovimientosAlmacen.Almacen=Estadisticas.NumeroDeTienda AND "
            strSQL += "MovimientosAlmacen.NumeroDocumento=Estadisticas.Serie + '-' + CAST(Estadisticas.NumeroDeFactura as nvarchar(10)) "
            strSQL += "WHERE NumeroDeTienda = " & intNumeroDeTienda
            strSQL += " And NumeroDeCaja = " & intNumeroDeCaja
            strSQL += " AND NumeroDeFactura>=" & iTicketMin & "  AND NumeroDeFactura<=" & iTicketMax & " AND TipoDocumento='TK' "
            ' A ticket with several Estadisticas lines would return each of its movements once per
            ' line; grouping on every selected column collapses these repeats to one row per
            ' distinct movement.
            strSQL += " GROUP BY "
            strSQL += "MovimientosAlmacen.Posicion,MovimientosAlmacen.CodigoDeArticulo, "
            strSQL += "MovimientosAlmacen.Almacen,MovimientosAlmacen.FechaMovimiento,MovimientosAlmacen.TipoDeMovimiento, "
            strSQL += "MovimientosAlmacen.NumeroDocumento,MovimientosAlmacen.Cantidad,MovimientosAlmacen.Referencia,MovimientosAlmacen.CodigoParLotSerie, "
            strSQL += "MovimientosAlmacen.EntradaOSalida,MovimientosAlmacen.Modelo,MovimientosAlmacen.Color, "
            strSQL += "MovimientosAlmacen.Talla,MovimientosAlmacen.CodigodeCliente,MovimientosAlmacen.CodigoDeProveedor, "
            strSQL += "MovimientosAlmacen.CodigoDeAlmacen,MovimientosAlmacen.PLS,MovimientosAlmacen.PrecioCosteMedio, "
            strSQL += "MovimientosAlmacen.PrecioCosteReal,MovimientosAlmacen.FechaUltimaModificacion,MovimientosAlmacen.EnviadoACentral, "
            strSQL += "MovimientosAlmacen.NumDocTransito, MovimientosAlmacen.ControlInventario"
            oCommand.CommandText = strSQL
            da = New SqlDataAdapter(oCommand)
            dsData = New DataSet()
            da.Fill(dsData)
            With dsData.Tables(0)
                For cont = 0 To .Rows.Count - 1
                    With .Rows(cont)
                        ' Only part of the selected columns is inserted; Posicion, PLS,
                        ' CodigoParLotSerie, FechaUltimaModificacion and the rest are not copied.
                        strSQL = " INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,TipoDeMovimiento,NumeroDocumento,Cantidad,EntradaOSalida,Modelo,"
                        strSQL += "Color,Talla,CodigoDeCliente,CodigoDeAlmacen,PrecioCosteMedio,PrecioCosteReal,FechaMovimiento,Referencia) VALUES ( "
                        If .Item("CodigoDeArticulo") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("CodigoDeArticulo"), "'", "''") & "',"
                        End If
                        If .Item("Almacen") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("Almacen") & ","
                        End If
                        If .Item("TipoDeMovimiento") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("TipoDeMovimiento"), "'", "''") & "',"
                        End If
                        If .Item("NumeroDocumento") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("NumeroDocumento"), "'", "''") & "',"
                        End If
                        If .Item("Cantidad") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("Cantidad")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("EntradaOSalida") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "'" & Replace(.Item("EntradaOSalida"), "'", "''") & "',"
                        End If
                        If .Item("Modelo") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Modelo"), "'", "''") & "',"
                        End If
                        If .Item("Color") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Color"), "'", "''") & "',"
                        End If
                        If .Item("Talla") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "N'" & Replace(.Item("Talla"), "'", "''") & "',"
                        End If
                        If .Item("CodigoDeCliente") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("CodigoDeCliente") & ","
                        End If
                        If .Item("CodigoDeAlmacen") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += .Item("CodigoDeAlmacen") & ","
                        End If
                        If .Item("PrecioCosteMedio") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("PrecioCosteMedio")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("PrecioCosteReal") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += Replace(CStr(.Item("PrecioCosteReal")), sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("FechaMovimiento") Is DBNull.Value Then
                            strSQL += "null,"
                        Else
                            strSQL += "CONVERT(Datetime,'" & .Item("FechaMovimiento") & "',103),"
                        End If
                        If .Item("Referencia") Is DBNull.Value Then
                            strSQL += "null)"
                        Else
                            strSQL += "N'" & Replace(.Item("Referencia"), "'", "''") & "')"
                        End If
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    End With
                Next
            End With

            ' The till counter on the target is set to the last ticket in the range, so numbering
            ' there continues after iTicketMax; with the range 101 to 105 it becomes 105.
            strSQL = "UPDATE Cajas SET NumeroDeTicketCliente=" & iTicketMax & " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
            VGSQL.ExecuteSQL(strSQL, False, True)

            ' The tape position is read from the INI section named by strNombreBaseDatos, under a
            ' key built from store and till: store 3, till 1 gives PosicionCintaT3C1.
            strSQL = "UPDATE TPVContadores SET UltimaPosicionCinta=" & oIniIO.GetString(strNombreBaseDatos, "PosicionCintaT" & intNumeroDeTienda & "C" & intNumeroDeCaja, "")
            strSQL += " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
            VGSQL.ExecuteSQL(strSQL, False, True)
            ' Committed only after all three tables and both counters are written; any failure
            ' above rolls everything back instead.
            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If
            CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "   Sincronizado de " & iTicketMin & " a " & iTicketMax)
        Catch ex As Exception
            ' The failing statement is kept in the returned message and written to the log.
            strError = ex.Message & " sSQL:" & strSQL
            CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "   Error sincronizando " & strError)
            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Rollback()
            Else
                TransactionCobrarSQL.Rollback()
            End If
        End Try
        Return strError
    End Function

    ''' <summary>
    ''' Creates the Shared connection and command that TraspasarDatos uses, and fixes the bounds of
    ''' the range. The lower bound comes from VGSQL's Cajas row for this store and till, and the
    ''' upper bound from VgeEmer's. Returns an empty string on success, or the message of a failed
    ''' open or query.
    ''' </summary>
    Private Shared Function ObtenerRangoaTraspasar() As String
        ' Allows 120 seconds to connect; the command below may wait up to 300 seconds.
        strConnectionString = "Initial Catalog= VgeEmer;Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Password & " ;Connect Timeout=120"
        oConexion = New SqlConnection(strConnectionString)
        oCommand = New SqlCommand
        Dim StrError As String = ""
        Dim dr As DataTable
        dr = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja, False, True)
        ' A Cajas row for this store and till must exist; this read is outside the Try, so a
        ' missing row raises an exception that is not caught here. A stored 100 gives iTicketMin
        ' 101.
        iTicketMin = dr.Rows(0).Item("NumeroDeTicketCliente") + 1
        Try
            oConexion.Open()
            oCommand.Connection = oConexion
            oCommand.CommandTimeout = 300
            oCommand.CommandText = "SELECT NumeroDeTicketCliente FROM Cajas WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
            ' ExecuteScalar returns an Object that is converted implicitly to Integer; a failed
            ' conversion lands in the catch.
            iTicketMax = oCommand.ExecuteScalar
        Catch ex As Exception
            StrError = ex.Message
        End Try
        Return StrError
    End Function

    ''' <summary>
    ''' Points ConnectionParams at VgeEmer, then seeds its counters so ticket numbering and tape
    ''' position continue from the values stored in the INI file. Returns True only when both UPDATE
    ''' statements succeed; each failure shows its own warning and returns False.
    ''' </summary>
    Private Shared Function ConectarServidorAlternativo() As Boolean
        ConnectionParams.Server = Servidor
        ConnectionParams.Database = "VgeEmer"
        ConnectionParams.User = Usuario
        ConnectionParams.Pwd = Password
        Try
            frmSplash.lblRegistroText.Text = Space(100)
            frmSplash.lblRegistroText.Refresh()
            Threading.Thread.Sleep(100)
            frmSplash.lblRegistroText.Text = Servidor & "..."
            frmSplash.lblRegistroText.Refresh()
            ' A missing Cajas row only raises a message box; the updates below still run.
            Dim strSQL As String = "SELECT * FROM Cajas WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
            Dim caja As DataTable = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            If caja Is Nothing OrElse caja.Rows.Count = 0 Then
                MsgBox("caja es nothing")
            End If
            Try
                ' For store 3 and till 1 the key is TicketT3C1, read from the section named by
                ' strNombreBaseDatos. An empty or non-numeric stored value makes the UPDATE
                ' invalid, the server rejects it, and the catch reports that no initial numbering
                ' exists.
                strSQL = "UPDATE Cajas SET NumeroDeTicketCliente=" & oIniIO.GetString(strNombreBaseDatos, "TicketT" & intNumeroDeTienda & "C" & _
                intNumeroDeCaja, "")
                strSQL += " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
                VGSQL.ExecuteSQL(strSQL, False, True)
            Catch ex As Exception
                XtraMessageBox.Show("No existe una numeración de tickets inicial. No se puede ejecutar el sistema de emergencia si no existe ninguna venta previa para esta tienda-caja.", CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ConectarServidorAlternativo = False
                Exit Function
            End Try
            Try
                ' The tape position follows the same pattern, under PosicionCintaT3C1 in that
                ' example; TraspasarDatos writes this same INI value to the other side when
                ' synchronizing.
                strSQL = "UPDATE TPVContadores SET UltimaPosicionCinta=" & oIniIO.GetString(strNombreBaseDatos, "PosicionCintaT" & intNumeroDeTienda & "C" & intNumeroDeCaja, "")
                strSQL += " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
                VGSQL.ExecuteSQL(strSQL, False, True)
            Catch ex As Exception
                XtraMessageBox.Show("No existe una posicion de cinta inicial. No se puede ejecutar el sistema de emergencia si no existe ninguna venta previa para esta tienda-caja.", CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ConectarServidorAlternativo = False
                Exit Function
            End Try
            ConectarServidorAlternativo = True
        Catch ex As Exception
            ' Catches failures outside the two UPDATE handlers, such as the Cajas read above.
            XtraMessageBox.Show("Error conectando con servidor alternativo " & sAviso & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ConectarServidorAlternativo = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the local SQL Server service and starts it if it is stopped, waiting until it runs.
    ''' Returns False when no matching service exists.
    ''' </summary>
    Private Shared Function ServicioIniciadoOK() As Boolean
        Dim i As Integer
        Dim servidor1 As String
        frmSplash.lblRegistroText.Text = Space(100)
        frmSplash.lblRegistroText.Refresh()
        Threading.Thread.Sleep(100)
        frmSplash.lblRegistroText.Text = CadenaTraducida("Emergencia", "Servicio", False)
        frmSplash.lblRegistroText.Refresh()
        Try
            servicios = ServiceController.GetServices()
        Catch ex As NotImplementedException
            ' Mono lists no services: the server counts as started when it takes a connection.
            Try
                Using oCnn As New SqlConnection("Initial Catalog=master;Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Password)
                    oCnn.Open()
                End Using
                Return True
            Catch ex2 As Exception
                Return False
            End Try
        End Try
        ' For a named instance, only the part after the backslash is matched. HOST\SQLEXPRESS
        ' looks for a service whose name contains both MSSQL$ and SQLEXPRESS, such as
        ' MSSQL$SQLEXPRESS; without a backslash, only MSSQLSERVER matches.
        servidor1 = Servidor
        If InStr(Servidor, "\") > 0 Then
            servidor1 = Mid(Servidor, InStr(Servidor, "\") + 1).ToUpper
        End If
        If InStr(Servidor, "\") > 0 Then
            For i = 0 To servicios.Length - 1
                If InStr(servicios(i).ServiceName.ToUpper, "MSSQL$") > 0 AndAlso _
                    InStr(servicios(i).ServiceName.ToUpper, servidor1) > 0 Then
                    servicio = servicios(i)
                    Exit For
                End If
            Next i
        Else
            For i = 0 To servicios.Length - 1
                If servicios(i).ServiceName.ToUpper = "MSSQLSERVER" Then
                    servicio = servicios(i)
                    Exit For
                End If
            Next i
        End If
        ' servicio is Shared and never reset, so a service chosen on an earlier call also stops
        ' these fallbacks. Otherwise the fallback order is MSSQL$TELVIZA, then MSSQLSERVER, then
        ' the first MSSQL$ service found.
        If servicio Is Nothing Then
            For i = 0 To servicios.Length - 1
                If servicios(i).ServiceName.ToUpper = "MSSQL$TELVIZA" Then
                    servicio = servicios(i)
                    Exit For
                End If
            Next i
        End If
        If servicio Is Nothing Then
            For i = 0 To servicios.Length - 1
                If servicios(i).ServiceName.ToUpper = "MSSQLSERVER" Then
                    servicio = servicios(i)
                    Exit For
                End If
            Next i
        End If
        If servicio Is Nothing Then
            For i = 0 To servicios.Length - 1
                If InStr(servicios(i).ServiceName.ToUpper, "MSSQL$") > 0 Then
                    servicio = servicios(i)
                    Exit For
                End If
            Next i
        End If
        ' The chosen controller is kept in servicio for the next call; the others are released.
        For i = 0 To servicios.Length - 1
            If servicios(i) IsNot servicio Then servicios(i).Dispose()
        Next i
        If Not servicio Is Nothing Then
            servicio.Refresh()
            ' Only Stopped and Running are handled; any other status, such as a pending start or a
            ' pause, falls through to the end and returns the function's default, False.
            If servicio.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                Try
                    ' Start only requests the start and returns without waiting, so True waits
                    ' until the service runs; one not running within 120 seconds (the emergency
                    ' connections' own timeout) counts as not started.
                    servicio.Start()
                    servicio.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, TimeSpan.FromSeconds(120))
                    ServicioIniciadoOK = True
                Catch ex As Exception
                    ServicioIniciadoOK = False
                End Try
            ElseIf servicio.Status = ServiceProcess.ServiceControllerStatus.Running Then
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Backs up the attached VgeEmer to VgeEmerOLD.bak in the startup folder, so the current copy
    ''' survives the restore that follows, connecting through master with the same login. WITH INIT
    ''' overwrites any backup sets already in that file, so only the latest copy is kept, and STATS
    ''' = 10 reports progress every ten percent. Returns True on success; on failure it shows the
    ''' error and returns False.
    ''' </summary>
    Private Shared Function RealizarCopiaDeVgeEmer() As Boolean
        Dim robocnnstr = New SqlConnectionStringBuilder
        Dim oCnn As SqlConnection = New SqlConnection
        Dim oCmd As SqlCommand = New SqlCommand
        Dim strSQL As String = "BACKUP DATABASE VgeEmer TO DISK = '" & Application.StartupPath & "\VgeEmerOLD.bak' WITH INIT, NAME = 'VgeEmerOLD.bak -Full Database Backup',SKIP, STATS = 10"
        robocnnstr.DataSource = Servidor
        robocnnstr.InitialCatalog = "master"
        robocnnstr.IntegratedSecurity = False
        robocnnstr.UserID = Usuario
        robocnnstr.Password = Password
        oCnn = New SqlConnection(robocnnstr.ConnectionString)
        Try
            oCnn.Open()
            oCmd = New SqlCommand(strSQL, oCnn)
            ' A full backup can outlast the default command timeout, so this command waits up to
            ' 3600 seconds.
            oCmd.CommandTimeout = 3600
            oCmd.ExecuteNonQuery()
            oCnn.Close()
            Return True
        Catch ex As Exception
            If oCnn.State = ConnectionState.Open Then
                oCnn.Close()
            End If
            XtraMessageBox.Show(CadenaTraducida("Emergencia", "ErrorCopiaVgeEmer", False) & " " & sRuta & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Restores VgeEmer from sRuta over any existing database of that name, after MatarProcesosBase
    ''' closes other sessions on it, because a restore needs exclusive use of the database. The
    ''' backup's logical files VG_DATOS and VG_REGISTRO are moved to VgeEmer.mdf and VgeEmer_log.ldf
    ''' in the startup folder, the same files ComprobarSiBaseAdjuntadaYAntigua deletes when it drops
    ''' a broken copy. A backup with other logical names fails the restore, which then returns False
    ''' after showing the error.
    ''' </summary>
    Private Shared Function RestaurarCopiaEmer() As Boolean
        Dim robocnnstr = New SqlConnectionStringBuilder
        Dim oCnn As SqlConnection = New SqlConnection
        Dim oCmd As SqlCommand = New SqlCommand
        ' Failures while closing sessions are only displayed, so the restore is still attempted
        ' afterwards.
        Call MatarProcesosBase()
        Dim strSQL As String = "RESTORE DATABASE VgeEmer FROM DISK = '" & sRuta & "' WITH MOVE 'VG_DATOS' TO '" & Application.StartupPath & "\VgeEmer.mdf', " & _
        " MOVE 'VG_REGISTRO' TO '" & Application.StartupPath & "\VgeEmer_log.ldf', " & _
        " REPLACE "
        robocnnstr.DataSource = Servidor
        robocnnstr.InitialCatalog = "master"
        robocnnstr.IntegratedSecurity = False
        robocnnstr.UserID = Usuario
        robocnnstr.Password = Password
        oCnn = New SqlConnection(robocnnstr.ConnectionString)
        Try
            oCnn.Open()
            oCmd = New SqlCommand(strSQL, oCnn)
            ' Restoring can take long, so the command waits up to 3600 seconds instead of the
            ' default timeout.
            oCmd.CommandTimeout = 3600
            oCmd.ExecuteNonQuery()
            oCnn.Close()
            Return True
        Catch ex As Exception
            If oCnn.State = ConnectionState.Open Then
                oCnn.Close()
            End If
            XtraMessageBox.Show(CadenaTraducida("Emergencia", "ErrorCopia", False) & " " & sRuta & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Shared Sub MatarProcesosBase()
        Dim strSQL As String
        Dim strConex As String = "Initial Catalog=master;Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Password
        Dim cn As New SqlConnection(strConex)
        Dim cmd As SqlCommand
        Try
            strSQL = "use master;"
            strSQL &= " declare @DatabaseName varchar(50);"
            strSQL &= " declare @Spid varchar(20);"
            strSQL &= " declare @Command varchar(50);"
            strSQL &= " set @DatabaseName = 'VgeEmer';"
            strSQL &= " declare SpidCursor cursor for"
            strSQL &= " select spid from master.dbo.sysprocesses where dbid = db_id(@DatabaseName) and spid != @@spid"
            strSQL &= " open SpidCursor"
            strSQL &= " fetch next from SpidCursor into @spid"
            strSQL &= " while @@fetch_status = 0"
            strSQL &= " begin"
            ' @Command holds at most 50 characters, enough for kill, a space, a spid and the
            ' semicolon.
            strSQL &= "    set @Command = 'kill ' + rtrim(@spid) + ';';"
            strSQL &= "    execute(@Command);"
            strSQL &= "    fetch next from SpidCursor into @spid"
            strSQL &= " End"
            strSQL &= " close SpidCursor "
            strSQL &= " deallocate SpidCursor"
            cmd = New SqlCommand(strSQL, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            XtraMessageBox.Show(CadenaTraducida("Emergencia", "ErrorKillProcess", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
