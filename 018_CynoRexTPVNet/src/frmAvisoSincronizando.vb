' Runs a two-way synchronisation between this point-of-sale database and central through the web
' service WS, and can show this form as a progress notice while it runs. Sincronizar stores its
' options in shared fields and calls ProcesoSincronizar. That method configures WS on first use,
' sends sales and messages, then pulls central changes with SincronizarConLaBaseDeCentral before
' pushing local ones with SincronizarTiendaConCentral. Both directions walk change rows sorted by
' modification time. After each row that succeeds they advance a watermark column in Tiendas:
' FechaUltimaIncorporacion for incoming rows, FechaUltimaPreparacion for outgoing ones. A failing
' row stops the walk.
Imports DevExpress.XtraEditors
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers

''' <summary>
''' The shared fields below are written by Sincronizar and read by the instance methods and by the
''' shared SincronizarTiendaConCentral. They therefore hold the options of the most recent
''' Sincronizar call for every later caller in the process, including calls to the shared method
''' made without this form.
''' </summary>
Public Class frmAvisoSincronizando
    ''' <summary>
    ''' When True the form is shown, its label and progress bar PBSincronizar are updated, sales are
    ''' sent through EnviarVentas and DialogResult is set to OK at the end. When False the form is
    ''' not shown and EnviarVentas is skipped.
    ''' </summary>
    Private Shared bConInterficie As Boolean
    ''' <summary>
    ''' When True, ProcesoSincronizar first stamps both watermarks with the current time, links
    ''' Empresa to this store number and client id, and reloads dttTienda, so both directions start
    ''' from that moment.
    ''' </summary>
    Private Shared bBaseNuevaSydeRel As Boolean
    ''' <summary>
    ''' When True, neither direction asks for confirmation before processing more than 1000 rows,
    ''' and the label names inactivity as the reason.
    ''' </summary>
    Private Shared bPorInactividad As Boolean
    ''' <summary>
    ''' When non-empty and accepted by IsDate, it replaces the stored FechaUltimaIncorporacion as
    ''' the starting point of the pull for this run only; the stored watermark changes only as rows
    ''' are applied. For user-requested runs it is also shown under the label.
    ''' </summary>
    Private Shared sForzarFecha As String
    ''' <summary>
    ''' Running count of price changes received during one pull. It is reset at the start of the
    ''' pull, fed into and returned by GrabarTarifas for each Tarifas row, and turned into a
    ''' Mensajes row at the end when above zero. The two date strings next to it travel with it
    ''' through GrabarTarifas and fill FechaDesde and FechaHasta of that message through CONVERT
    ''' style 103.
    ''' </summary>
    Private Shared iContadorCambiosDePrecios As Integer
    Private Shared sFechaDesdeCambiosDePrecios As String
    Private Shared sFechaHastaCambiosDePrecios As String

    Private Sub frmAvisoSincronizando_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    Private Sub frmAvisoSincronizando_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Entry point. While the emergency system flag is on it returns before touching anything, so
    ''' the shared options keep the values of the previous call. Otherwise it stores the options,
    ''' shows the notice when requested, runs ProcesoSincronizar synchronously on the calling thread
    ''' under a wait cursor, and restores the cursor afterwards. ForzarFecha is date text; an empty
    ''' string means the stored watermark is used.
    ''' </summary>
    Public Sub Sincronizar(ByVal ConInterficie As Boolean, ByVal BaseNuevaSydeRel As Boolean, ByVal PorInactividad As Boolean, ByVal ForzarFecha As String)

        If Aplicacion.bSistemaEmergenciaActivado Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        bConInterficie = ConInterficie
        bBaseNuevaSydeRel = BaseNuevaSydeRel
        bPorInactividad = PorInactividad
        sForzarFecha = ForzarFecha

        ' The label is the translated synchronising text plus the reason in parentheses, either
        ' inactivity or user request. A user-requested run with a forced date adds that date on a
        ' second line. Texts are looked up by section and key through CadenaTraducida.
        If bConInterficie Then
            lbSincronizar.Text = CadenaTraducida("Emergencia", "Sincronizando", False)
            If PorInactividad Then
                lbSincronizar.Text &= " (" & CadenaTraducida("Sincronizar", "Inactividad", False) & ")"
            Else
                lbSincronizar.Text &= " (" & CadenaTraducida("Sincronizar", "PeticionUsuario", False) & ")"
                If sForzarFecha <> "" Then lbSincronizar.Text &= vbNewLine & sForzarFecha
            End If

            ' The form is shown modelessly and repainted at once because the work below runs on
            ' this same thread without returning to the message loop. Without the explicit Refresh
            ' the label could stay unpainted until the run ends.
            Me.Show()
            Me.CenterToScreen()
            lbSincronizar.Refresh()
        End If

        ' ProcesoSincronizar catches its own exceptions, so control reaches the cursor reset below
        ' even when the run stops part way.
        ProcesoSincronizar()

        Me.Cursor = Cursors.Default
        ' Set only when the form was shown, so a caller that displayed it can read OK once the run
        ' has finished. It is set whether or not any row failed.
        If bConInterficie Then Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Runs the steps of one synchronisation. Nothing happens unless blnUtilizarWS is set or the
    ''' store's ModoConexion is 5. The steps run in a fixed order: WS setup, reset for a new base,
    ''' sales, messages, time control, then pull and push. Each step after the setup is gated by an
    ''' option field or by a flag column of the current dttTienda row. An exception ends the
    ''' sequence at the step that raised it.
    ''' </summary>
    Private Sub ProcesoSincronizar()
        Dim sSQL As String
        Dim dttComunicaciones As DataTable
        Dim iContador As Integer

        Try
            If blnUtilizarWS OrElse (CInt(dttTienda.Rows(0).Item("ModoConexion")) = 5) Then

                ' WS is configured only while Parametros.General.Empresa.dttEmpresa is still
                ' Nothing. The URL and credentials come from the first Empresa row, a DBNull user
                ' or password becomes an empty string, and the timeout starts at 30 seconds. The
                ' splash label shows the synchronising text while this happens.
                If Parametros.General.Empresa.dttEmpresa Is Nothing Then
                    frmSplash.lblRegistroText.Text = CadenaTraducida("Emergencia", "Sincronizando", False)
                    frmSplash.lblRegistroText.Refresh()

                    Parametros.General.Empresa.dttEmpresa = ExecuteSQL2DT("SELECT * FROM Empresa", False, True)

                    WS.Url = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("UrlWS")
                    WS.Timeout = 30000

                    With WSCredenciales
                        .Usuario = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("UsuarioWS") Is System.DBNull.Value, "", Parametros.General.Empresa.dttEmpresa.Rows(0).Item("UsuarioWS"))
                        .Password = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("PasswordWS") Is System.DBNull.Value, "", Parametros.General.Empresa.dttEmpresa.Rows(0).Item("PasswordWS"))
                    End With
                    WS.VgeCredencialesUsuarioValue = WSCredenciales

                End If


                If bBaseNuevaSydeRel Then
                    ' Dates are written as day/month/year text with InvariantCulture and read back
                    ' by SQL Server CONVERT style 103, which expects day-first order. The
                    ' invariant culture keeps slashes and colons regardless of regional settings.
                    ' Every watermark update in this class uses the same pairing.
                    sSQL = "UPDATE Tiendas SET FechaUltimaIncorporacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103), FechaUltimaPreparacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda
                    ExecuteSQL(sSQL)

                    ExecuteSQL("UPDATE Empresa SET NumeroDeTiendaTPV=" & intNumeroDeTienda & ",WCliente=" & iOfficeClienteID)

                    ' Reloaded so the flag columns read below reflect the updated row.
                    dttTienda = ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTienda)
                End If

                ' Only runs that show the form send sales; unattended runs skip EnviarVentas.
                If bConInterficie Then EnviarVentas()

                If dttTienda.Rows(0).Item("OnlineMensajeria") Then ProcesaMensajes()

                If dttTienda.Rows(0).Item("OnlineDiarioCaja") Then ProcesaControlHorario()

                ' Central changes are applied before local ones are sent. Me is passed so the push
                ' can drive this form's progress bar, which it touches only when bConInterficie is
                ' also True.
                If dttTienda.Rows(0).Item("Sincronizar") Then
                    SincronizarConLaBaseDeCentral()
                    SincronizarTiendaConCentral(Me)
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Pushes local changes to central. It builds one UNION query of rows changed after
    ''' FechaUltimaPreparacion. Each row is reduced to its table name, its key column names and key
    ''' values joined with slashes, its change time truncated to whole seconds, a tie-break order
    ''' and an action letter. Rows are sent in that sequence through the matching
    ''' ServicioComunicaciones write, FechaUltimaPreparacion follows each sent row, and the first
    ''' error stops the run. With oAviso Nothing, no confirmation is asked and no progress is shown.
    ''' </summary>
    Public Shared Sub SincronizarTiendaConCentral(Optional ByVal oAviso As frmAvisoSincronizando = Nothing)
        Dim dttSinc As DataTable
        Dim dFechaUltimaPreparacion As String

        Dim bPreparar_Tienda_Comunicaciones_PeticionesAbono As Boolean
        Dim bPreparar_Tienda_Comunicaciones_RestablecerDisponibleOnline As Boolean
        Dim bPreparar_Tienda_Comunicaciones_PedidosClientes As Boolean

        Dim sCA As String
        Dim sTabla As String
        Dim sUltimaTabla As String
        Dim sUltimaTablaError As String
        Dim sTablaPre As String 'para ver los valores previos de dttSinc y comprobar si puedo saltarme un log
        Dim sCodigo As String
        Dim iContador As Integer

        Dim sCampoClave As String
        Dim sWhere As String
        Dim sError As String
        Dim sSQL As String
        Dim sMsg As String

        Dim dttProveedor As DataTable
        Dim iProveedor As Integer

        sSQL = ""
        sUltimaTabla = ""
        sError = ""
        sUltimaTablaError = ""

        ' Reloaded so the watermark and the Sincronizar flag columns are current. A NULL watermark
        ' falls back to a fixed early date, so the filters below let through every row changed
        ' after it.
        dttTienda = ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTienda)
        If dttTienda.Rows(0).Item("FechaUltimaPreparacion") Is System.DBNull.Value Then
            dFechaUltimaPreparacion = "01/01/1900 00:00:00"
        Else
            dFechaUltimaPreparacion = dttTienda.Rows(0).Item("FechaUltimaPreparacion")
        End If

        ' The first SELECT fixes the column names of the whole UNION: Tabla, CampoClave, Codigo,
        ' FechaUltimaModificacion, Orden and Accion. The loop reads these by name, and aliases in
        ' later branches do not rename them. Rows of this branch come from EliminacionRegistros
        ' with Contador -1 and get Accion D. The CASE gives them an Orden by table name, and any
        ' other table gets 1.
        sCA = "SELECT Tabla,CampoClave,Codigo, FechaUltimaModificacion,"
        sCA &= " CASE Tabla"
        sCA &= " WHEN 'TpvArticulosConfiguracion' THEN 20"
        sCA &= " WHEN 'TpvTareasAlternativos' THEN 25"
        sCA &= " WHEN 'TPVPerifericos' THEN 25 "
        sCA &= " WHEN 'TpvParametrosAlternativos' THEN 25"
        sCA &= " WHEN 'Secciones' THEN 35 "
        sCA &= " WHEN 'Mesas' THEN 40 "
        sCA &= " WHEN 'TpvCrmEstadistica' THEN 45 "
        sCA &= " WHEN 'TPVPerifericosCharset' THEN 45 "
        sCA &= " WHEN 'TPVPerifericosCodigosDeControl' THEN 45 "
        sCA &= " WHEN 'Cajas' THEN 45 "
        ' Adds an Orden for InventarioFisico only for a master franchise, the same condition under
        ' which the InventarioFisico branch is added further down.
        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("MasterFranquicia") Then
            'Inventario físico 3.0
            sCA &= " WHEN 'InventarioFisico' THEN 46 "
        End If
        sCA &= " ELSE 1"
        sCA &= " END Orden,'D' as Accion FROM EliminacionRegistros  WHERE Contador=-1"

        ' Every branch cuts the milliseconds off FechaUltimaModificacion before comparing it,
        ' because the watermark is stored as text in whole seconds. Without the cut, a row changed
        ' at 10:00:00.400 would still be greater than a watermark written as 10:00:00 after
        ' sending it, and would be sent again on every run.
        If dttTienda.Rows(0).Item("SincronizarCatalogo") Then
            sCA &= " UNION"
            ' Slashes inside the article code become a vertical bar so the later split on slash
            ' gives exactly three parts. Example: article AB/1 with EsFamilia 0 and section S1
            ' gives Codigo AB|1/0/S1, which splits into AB|1, 0 and S1. The first part is passed
            ' on with the bar still in it.
            sCA &= " SELECT 'TpvArticulosConfiguracion','CodigoDeArticulo/EsFamilia/SeccionId',ltrim(Replace(CodigoDeArticulo,'/','|')) + '/' + ltrim(str(EsFamilia)) + '/' + ltrim(SeccionId),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM TpvArticulosConfiguracion"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
        End If

        ' Configuration tables are limited to this store's rows unless
        ' EnviarDatosDeTodasLasTiendas is set. Secciones and Mesas carry no store filter, and
        ' TpvCrmEstadistica is filtered through its Tienda column.
        If dttTienda.Rows(0).Item("SincronizarConfTpv") Then
            sCA &= " UNION"
            sCA &= " SELECT 'TpvParametrosAlternativos','NumeroDeTienda/NumeroDeCaja/Ambito/Seccion/Clave',ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(NumeroDeCaja)) + '/' + ltrim(Ambito) + '/' + ltrim(Seccion) + '/' + ltrim(Clave),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),35 as orden,'M' as Accion FROM TpvParametrosAlternativos"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            If Not EnviarDatosDeTodasLasTiendas Then
                sCA &= " AND NumeroDeTienda =" & dttTienda.Rows(0).Item("NumeroDeTienda")
            End If

            sCA &= " UNION"
            sCA &= " SELECT 'TpvTareasAlternativos','NumeroDeTienda/NumeroDeCaja/IdMenu',ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(NumeroDeCaja)) + '/' + ltrim(IdMenu),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),35 as orden,'M' as Accion FROM TpvTareasAlternativos"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            If Not EnviarDatosDeTodasLasTiendas Then
                sCA &= " AND NumeroDeTienda =" & dttTienda.Rows(0).Item("NumeroDeTienda")
            End If

            sCA &= " UNION"
            sCA &= " SELECT 'Secciones','SeccionId',ltrim(SeccionId),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),35 as orden,'M' as Accion FROM Secciones"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"

            sCA &= " UNION"
            sCA &= " SELECT 'Mesas','Mesa/NumeroDeTienda/Caja/Salon',ltrim(str(Mesa)) + '/' + ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(Caja)) + '/' +  ltrim(Salon),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),50 as orden,'M' as Accion FROM Mesas"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"

            sCA &= " UNION"
            sCA &= " SELECT 'TpvCrmEstadistica','Posicion/Tienda',ltrim(str(Posicion)) + '/' + ltrim(str(Tienda)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM TpvCrmEstadistica"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            If Not EnviarDatosDeTodasLasTiendas Then
                sCA &= " AND Tienda =" & dttTienda.Rows(0).Item("NumeroDeTienda")
            End If

            sCA &= " UNION"
            sCA &= " SELECT 'Tiendas','NumeroDeTienda',ltrim(str(NumeroDeTienda)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),"
            sCA &= " 40 as orden,'M' as Accion FROM Tiendas"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            If Not EnviarDatosDeTodasLasTiendas Then
                sCA &= " AND NumeroDeTienda =" & dttTienda.Rows(0).Item("NumeroDeTienda")
            End If

            sCA &= " UNION"
            sCA &= " SELECT 'Cajas','NumeroDeTienda/NumeroDeCaja',ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(NumeroDeCaja)) ,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),"
            sCA &= " 45 as orden,'M' as Accion FROM Cajas"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            If Not EnviarDatosDeTodasLasTiendas Then
                sCA &= " AND NumeroDeTienda =" & dttTienda.Rows(0).Item("NumeroDeTienda")
            End If
        End If

        ' TPVPerifericosCharset is left out when blnSQLCompac is set. Its key text gets a case-
        ' and accent-sensitive collation, so the duplicate removal done by UNION keeps two input
        ' sequences that differ only in letter case as separate rows.
        If dttTienda.Rows(0).Item("SincronizarPerifericos") Then
            sCA &= " UNION"
            sCA &= " SELECT 'TPVPerifericos','NumeroDeTienda/NumeroDeCaja/NumeroDePeriferico',ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(NumeroDeCaja)) + '/' +  ltrim(str(NumeroDePeriferico)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),35 as orden,'M' as Accion FROM TPVPerifericos"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            If Not EnviarDatosDeTodasLasTiendas Then
                sCA &= " AND NumeroDeTienda =" & dttTienda.Rows(0).Item("NumeroDeTienda")
            End If

            If Not blnSQLCompac Then
                sCA &= " UNION"
                sCA &= " SELECT 'TPVPerifericosCharset','IdCharset/SecuenciaEntrada',ltrim(str(IdCharset)) + '/' + ltrim(SecuenciaEntrada) COLLATE Latin1_General_CS_AS ,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM TPVPerifericosCharset"
                sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            End If

            sCA &= " UNION"
            sCA &= " SELECT 'TPVPerifericosCodigosDeControl','IdCodigoDeControl/Macro',ltrim(str(IdCodigoDeControl)) + '/' + ltrim(Macro)  ,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM TPVPerifericosCodigosDeControl"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
        End If

        'Implantación de Pedidos de cliente a los proveedores asignados en la tienda

        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("MasterFranquicia") AndAlso dttTienda.Rows(0).Item("Franquicia") AndAlso dttTienda.Rows(0).Item("ClienteFacturacionFranquicias") Is System.DBNull.Value = False Then
            ' Reads the franchise billing client's supplier code, turning NULL into 0. Orders are
            ' added only when that code is above 0 and a matching Proveedores row exists. The
            ' selected orders are unsent, in situation AU, store orders of type PRT for this store
            ' and client, with state P or no state. They are keyed by year, series and number.
            iProveedor = ExecuteSQLScalar("SELECT CASE WHEN CodigoProveedorSegunCliente IS NULL THEN 0 ELSE CodigoProveedorSegunCliente END as Proveedor FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0).Item("ClienteFacturacionFranquicias"), True)
            If iProveedor > 0 Then
                dttProveedor = ExecuteSQL2DT("SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & iProveedor)
                If Not dttProveedor Is Nothing AndAlso dttProveedor.Rows.Count > 0 Then
                    sCA &= " UNION SELECT 'PedidosClientes','Año/Serie/Numero',LTRIM(STR(Año)) + '/' + Serie + '/' + LTRIM(STR(Numero)),"
                    sCA &= " DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM PedidosClientes "
                    sCA &= " WHERE EnviadoACentral=0 AND Situacion='AU' AND EsPedidoTienda=1 AND TipoPedidoTienda='PRT' AND Tienda=" & intNumeroDeTienda & " AND (Estado='P' OR Estado IS NULL)"
                    sCA &= " AND CodigoDeCliente=" & dttTienda.Rows(0).Item("ClienteFacturacionFranquicias")
                End If
            End If
        End If

        'Si soy subcentral con dependencias preparo las tablas de las tiendas que dependen de mí
        If ServicioComunicaciones.bSoySubCentralConDependencias Then
            ' For each store that depends on this subcentral, the same order block is added with
            ' that store's number. The checks are the same franchise and supplier checks, but
            ' without the company's master franchise flag. Rows(0) is read directly, so each
            ' dependent store needs a row in Tiendas.
            For iContador = 0 To ServicioComunicaciones.dttDependeSubCentral.Rows.Count - 1
                Dim dttTienda_Dependencia As DataTable = ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & ServicioComunicaciones.dttDependeSubCentral.Rows(iContador).Item("NumeroDeTienda"))

                'Implantación de Pedidos de cliente a los proveedores asignados en la tienda dependiente
                If dttTienda_Dependencia.Rows(0).Item("Franquicia") AndAlso dttTienda_Dependencia.Rows(0).Item("ClienteFacturacionFranquicias") Is System.DBNull.Value = False Then
                    iProveedor = ExecuteSQLScalar("SELECT CASE WHEN CodigoProveedorSegunCliente IS NULL THEN 0 ELSE CodigoProveedorSegunCliente END as Proveedor FROM Clientes WHERE CodigoDeCliente=" & dttTienda_Dependencia.Rows(0).Item("ClienteFacturacionFranquicias"), True)
                    If iProveedor > 0 Then
                        dttProveedor = ExecuteSQL2DT("SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & iProveedor)
                        If Not dttProveedor Is Nothing AndAlso dttProveedor.Rows.Count > 0 Then
                            sCA &= " UNION SELECT 'PedidosClientes','Año/Serie/Numero',LTRIM(STR(Año)) + '/' + Serie + '/' + LTRIM(STR(Numero)),"
                            sCA &= " DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM PedidosClientes "
                            sCA &= " WHERE EnviadoACentral=0 AND Situacion='AU' AND EsPedidoTienda=1 AND TipoPedidoTienda='PRT' AND Tienda=" & ServicioComunicaciones.dttDependeSubCentral.Rows(iContador).Item("NumeroDeTienda") & " AND (Estado='P' OR Estado IS NULL)"
                            sCA &= " AND CodigoDeCliente=" & dttTienda_Dependencia.Rows(0).Item("ClienteFacturacionFranquicias")
                        End If
                    End If
                End If
            Next
        End If

        ' Only incorporated inventory rows are sent, and their lUnico is cast to text so it fits
        ' the shared Codigo column.
        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("MasterFranquicia") Then
            'Inventario físico 3.0
            sCA &= " UNION"
            sCA &= " SELECT 'InventarioFisico','lUnico',CAST(lUnico AS Nvarchar(100)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),46 as orden,'M' as Accion FROM InventarioFisico"
            sCA &= " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>CONVERT(Datetime,'" & CDate(dFechaUltimaPreparacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            sCA &= " AND Incorporado=1"
        End If

        ' One ORDER BY at the end sorts the whole UNION: oldest change first, with Orden deciding
        ' between rows changed in the same second.
        sCA &= " ORDER BY FechaUltimaModificacion,Orden "

        dttSinc = ExecuteSQL2DT(sCA)

        ' With nothing to send, the watermark jumps to the current time in the database and in the
        ' in-memory dttTienda row, so later runs only look at changes made after now.
        If dttSinc Is Nothing OrElse dttSinc.Rows.Count = 0 Then
            If LogExtendido Then EscribeLog(Now & "   Sin datos para enviar (" & Format(CDate(dFechaUltimaPreparacion), "dd/MM/yyyy HH:mm:ss") & ")")
            dttTienda.Rows(0).Item("FechaUltimaPreparacion") = Now
            ExecuteSQL("UPDATE Tiendas SET FechaUltimaPreparacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda)
            Exit Sub
        End If

        ' Only runs from the form not started by inactivity ask before sending more than 1000 rows. Answering No
        ' leaves FechaUltimaPreparacion untouched, so the same rows are listed again next time.
        If oAviso IsNot Nothing AndAlso Not bPorInactividad AndAlso Not dttSinc Is Nothing AndAlso dttSinc.Rows.Count > 1000 Then
            If XtraMessageBox.Show(CadenaTraducida("frmAvisoSincronizando", "msg_DemasiadosRegistros", False), CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        With dttSinc
            sWhere = ""
            sTabla = ""
            sTablaPre = ""
            bPreparar_Tienda_Comunicaciones_PeticionesAbono = False
            bPreparar_Tienda_Comunicaciones_RestablecerDisponibleOnline = False
            Try
                If LogExtendido Then
                    EscribeLog(Now & "   Registros a enviar: " & .Rows.Count & " (" & Format(CDate(dFechaUltimaPreparacion), "dd/MM/yyyy HH:mm:ss") & ")")
                End If

                ' The progress bar runs from 0 to the row count and moves only when a form was
                ' passed and the shared bConInterficie is True.
                If oAviso IsNot Nothing AndAlso bConInterficie Then
                    oAviso.PBSincronizar.Properties.Maximum = .Rows.Count
                    oAviso.PBSincronizar.EditValue = 0
                    oAviso.PBSincronizar.Refresh()
                    oAviso.lbSincronizar.Refresh()
                End If

                For iContador = 0 To .Rows.Count - 1
                    sSQL = ""
                    sError = ""

                    sTabla = .Rows(iContador).Item("Tabla")

                    ' With extended logging, a line is written every 100th row and whenever the
                    ' table changes. Example: rows 0 to 149 from Secciones followed by Mesas at
                    ' row 150 log at 0, 100 and 150.
                    If LogExtendido Then
                        If iContador Mod 100 = 0 Then
                            EscribeLog(Now & "   contador: " & iContador & "   --> Tabla: " & sTabla)
                            sTablaPre = sTabla
                        Else
                            If iContador > 0 AndAlso sTablaPre <> sTabla Then
                                sTablaPre = sTabla
                                EscribeLog(Now & "   contador: " & iContador & "   --> Tabla: " & sTabla)
                            End If
                        End If
                    End If

                    ' Each case splits Codigo and CampoClave on slash and pairs the parts by
                    ' position. sSQL is only a readable key filter for the error log; the actual
                    ' send is the ServicioComunicaciones call. A non-empty sError after that call
                    ' counts as a failure. A Tabla that matches no case leaves sError empty, so it
                    ' is treated as sent and the watermark moves past it.
                    Select Case sTabla
                        Case "TpvArticulosConfiguracion"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            ' Article code and section are quoted as text, the section with N for
                            ' Unicode, and EsFamilia stays numeric. Example: AB|1/0/S1 gives
                            ' CodigoDeArticulo='AB|1' AND EsFamilia=0 AND SeccionId=N'S1'.
                            sSQL = aCampoClave(0) & "='" & aDatos(0) & "' AND " & aCampoClave(1) & "=" & aDatos(1) & " AND " & aCampoClave(2) & "=N'" & aDatos(2) & "'"

                            ServicioComunicaciones.GrabarTpvArticulosConfiguracionEnCentral(aDatos(0), aDatos(1), aDatos(2), sError)

                        Case "TpvTareasAlternativos"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            ' Store and till numbers stay numeric; IdMenu is quoted.
                            sSQL = aCampoClave(0) & "=" & aDatos(0) & " AND " & aCampoClave(1) & "=" & aDatos(1) & " AND " & aCampoClave(2) & "='" & aDatos(2) & "'"

                            ServicioComunicaciones.GrabarTpvTareasAlternativosEnCentral(aDatos(0), aDatos(1), aDatos(2), sError)

                        Case "TpvParametrosAlternativos"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            ' Five key parts: store and till numeric, then Ambito, Seccion and
                            ' Clave quoted, in the order built by the query.
                            sSQL = aCampoClave(0) & "=" & aDatos(0) & " AND " & aCampoClave(1) & "=" & aDatos(1) & " AND " & aCampoClave(2) & "='" & aDatos(2) & "' AND " & aCampoClave(3) & "='" & aDatos(3) & "' AND " & aCampoClave(4) & "='" & aDatos(4) & "'"

                            ServicioComunicaciones.GrabarTpvParametrosAlternativosCentral(aDatos(0), aDatos(1), aDatos(2), aDatos(3), aDatos(4), sError)

                        Case "TPVPerifericos"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            sSQL = aCampoClave(0) & "=" & aDatos(0) & " AND " & aCampoClave(1) & "=" & aDatos(1) & " AND " & aCampoClave(2) & "=" & aDatos(2)

                            ServicioComunicaciones.GrabarTPVPerifericosCentral(aDatos(0), aDatos(1), aDatos(2), sError)

                        Case "Mesas"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            ' Mesa, store and till are numeric and Salon is quoted, matching the
                            ' order of the Mesas branch of the query.
                            sSQL = aCampoClave(0) & "=" & aDatos(0) & " AND " & aCampoClave(1) & "=" & aDatos(1) & " AND " & aCampoClave(2) & "=" & aDatos(2) & " AND " & aCampoClave(3) & "='" & aDatos(3) & "'"

                            ServicioComunicaciones.GrabarMesasCentral(aDatos(0), aDatos(1), aDatos(2), aDatos(3), sError)

                        Case "TpvCrmEstadistica"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            sSQL = aCampoClave(0) & "=" & aDatos(0)

                            ServicioComunicaciones.GrabarTPVCrmEstadisticaCentral(aDatos(0), aDatos(1), sError)

                        Case "TPVPerifericosCharset"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            sSQL = aCampoClave(0) & "=" & aDatos(0)

                            ServicioComunicaciones.GrabarTPVPerifericosCharsetCentral(aDatos(0), aDatos(1), sError)

                        Case "TPVPerifericosCodigosDeControl"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            sSQL = aCampoClave(0) & "=" & aDatos(0)

                            ServicioComunicaciones.GrabarTPVPerifericosCodigosDeControlCentral(aDatos(0), aDatos(1), sError)

                        Case "Cajas"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            sSQL = aCampoClave(0) & "=" & aDatos(0) & " AND " & aCampoClave(1) & "=" & aDatos(1)

                            ServicioComunicaciones.GrabarCajasCentral(aDatos(0), aDatos(1), sError)

                        ' Tiendas has a one-part numeric key, so Codigo and CampoClave are used
                        ' whole without splitting.
                        Case "Tiendas"
                            Dim sClave As String
                            Dim sDato As String

                            sDato = .Rows(iContador).Item("Codigo")
                            sClave = .Rows(iContador).Item("CampoClave")

                            sSQL = sClave & "=" & sDato

                            ServicioComunicaciones.GrabarTiendasCentral(sDato, sError)

                        Case "PedidosClientes"
                            Dim aDatos() As String
                            Dim aCampoClave() As String

                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            ' Year and number stay numeric and Serie is quoted, in the
                            ' Año/Serie/Numero order built by the query.
                            sSQL = aCampoClave(0) & "=" & aDatos(0) & " AND " & aCampoClave(1) & "='" & aDatos(1) & "' AND " & aCampoClave(2) & "=" & aDatos(2)

                            ServicioComunicaciones.GrabarPedidosPRTCentral(aDatos(0), aDatos(1), aDatos(2), sError)

                        Case "Secciones"
                            Dim sClave As String
                            Dim sDato As String

                            sDato = .Rows(iContador).Item("Codigo")
                            sClave = .Rows(iContador).Item("CampoClave")

                            ' The single section key is quoted as a Unicode literal.
                            sSQL = sClave & "=N'" & sDato & "'"

                            ServicioComunicaciones.GrabarSeccionesCentral(sDato, sError)

                        Case "InventarioFisico"
                            Dim sClave As String
                            Dim sDato As String

                            sDato = .Rows(iContador).Item("Codigo")
                            sClave = .Rows(iContador).Item("CampoClave")

                            ' lUnico arrives as text from the CAST in the query and is quoted
                            ' here.
                            sSQL = sClave & "='" & sDato & "'"

                            ServicioComunicaciones.GrabarInventarioFisicoCentral(sDato, sError)

                    End Select


                    ' On the first failure the error and key filter are logged, notifications are
                    ' sent and the method returns. FechaUltimaPreparacion then holds the time of
                    ' the last row sent successfully, and rows changed after it are selected again
                    ' on the next run.
                    If sError <> "" Then
                        EscribeLog(Now & "  Error enviando: " & sError & " tabla: " & sTabla & " -> " & sSQL)

                        ServicioComunicaciones.EnviarNotificaciones()

                        Exit Sub
                    Else
                        ' Written to the database and to the in-memory row after every successful
                        ' row, not once at the end, so a stop part way keeps the progress made.
                        ' Example: with ten rows where the seventh fails, the watermark ends at
                        ' the sixth row's time.
                        ExecuteSQL("UPDATE Tiendas SET FechaUltimaPreparacion=CONVERT(Datetime,'" & CDate(dttSinc.Rows(iContador).Item("FechaUltimaModificacion")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda)
                        dttTienda.Rows(0).Item("FechaUltimaPreparacion") = dttSinc.Rows(iContador).Item("FechaUltimaModificacion")

                        If oAviso IsNot Nothing AndAlso bConInterficie Then
                            oAviso.PBSincronizar.EditValue = iContador + 1
                            oAviso.PBSincronizar.Refresh()
                        End If
                    End If

                Next

            Catch ex As Exception
                ' An exception ends the push the same way as a reported error: it is logged with
                ' table and position, notifications are sent, and the watermark stays at the last
                ' success.
                EscribeLog(Now & "   Error procesando envío: " & sTabla & " contador:" & iContador & " ->" & sError & " " & ex.Message)

                ServicioComunicaciones.EnviarNotificaciones()

                Exit Sub
            End Try
        End With

        If LogExtendido Then EscribeLog(Now & "   Sincronización enviada OK")

    End Sub

    ''' <summary>
    ''' Pulls central changes into the local database. It picks a start date and asks
    ''' WS.ObtenerDatosSincronizar for the rows changed since then. Rows with action D are deleted
    ''' through EliminarDatos with a key filter built here; other rows go to the matching Grabar
    ''' routine. After each success the watermark advances, and the first failure stops the loop and
    ''' is reported back. CRM and promotion refreshes run only when nothing failed.
    ''' </summary>
    Private Sub SincronizarConLaBaseDeCentral()
        Dim dttSinc As DataTable
        Dim sGrupoEliminar As String
        Dim bActualizarCRM As Boolean
        Dim bActualizarPromocionesDiarias As Boolean

        Dim sFechas As String = ""
        ' Holds the current time as text as the fallback start date; it is emptied before the
        ' web-service call.
        Dim sUltimaFechaModificacionCentral As String = Now
        Dim sCA As String
        Dim sTabla As String
        Dim sUltimaTabla As String
        Dim sUltimaTablaError As String
        Dim sTablaPre As String 'para ver los valores previos de dttSinc y comprobar si puedo saltarme un log
        Dim iContador As Integer

        Dim sCampoClave As String
        Dim sWhere As String
        Dim sError As String
        Dim sSQL As String
        Dim sMsg As String
        Dim dColGeneric As DataSet
        Dim iRows As Integer

        Try

            iContadorCambiosDePrecios = 0 '0000000 Avisar de cambio de precios
            sFechaDesdeCambiosDePrecios = ""
            sFechaHastaCambiosDePrecios = ""

            dttTienda = ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTienda)

            ' A NULL, non-date or empty watermark falls back to the current time, so such a store
            ' asks only for changes from now on.
            If dttTienda.Rows(0).Item("FechaUltimaIncorporacion") Is System.DBNull.Value Then
                sFechas = sUltimaFechaModificacionCentral
            Else
                If Not IsDate(dttTienda.Rows(0).Item("FechaUltimaIncorporacion")) Then
                    sFechas = sUltimaFechaModificacionCentral
                ElseIf dttTienda.Rows(0).Item("FechaUltimaIncorporacion").ToString = "" Then
                    sFechas = sUltimaFechaModificacionCentral
                Else
                    sFechas = dttTienda.Rows(0).Item("FechaUltimaIncorporacion")
                End If
            End If

            ' A forced date is used only if IsDate accepts it; any other text is ignored without a
            ' message.
            If sForzarFecha <> "" Then
                If IsDate(sForzarFecha) Then
                    sFechas = sForzarFecha
                End If
            End If

            sUltimaTabla = ""
            sUltimaTablaError = ""
            sError = ""
            sUltimaFechaModificacionCentral = ""

            If Not IsDate(sFechas) Then Exit Sub

            ' The one-hour timeout stays on WS after this call, so the acknowledgement and
            ' error-report calls that follow use it too. ProcesoSincronizar sets 30 seconds again
            ' only when it reloads Empresa.
            WS.Timeout = 60000 * 60 '--- Timeout de una hora
            dColGeneric = WS.ObtenerDatosSincronizar(iOfficeClienteID, Format(CDate(sFechas), "dd/MM/yyyy HH:mm:ss"), intNumeroDeTienda, sUltimaFechaModificacionCentral, sError)
            If Not dColGeneric Is Nothing Then
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dColGeneric)
                ' Copy detaches the rows from the returned DataSet, so the Error column and the
                ' row removals below change only this table.
                dttSinc = dColGeneric.Tables(0).Copy
                ' Unlike the push, an empty result leaves FechaUltimaIncorporacion unchanged, so
                ' the same start date is requested next time. A Nothing result is logged with
                ' whatever sError holds.
                If dttSinc Is Nothing OrElse dttSinc.Rows.Count = 0 Then
                    If LogExtendido Then EscribeLog(Now & "   Sin datos para sincronizar " & " (" & Format(CDate(sFechas), "dd/MM/yyyy HH:mm:ss") & ")")
                    Exit Sub
                End If
            Else
                EscribeLog(Now & "   Error obteniendo datos sincronizar: " & sError)
                Exit Sub
            End If

        Catch ex As Exception
            EscribeLog(Now.TimeOfDay.ToString & "   Error ObtenerDatosSincronizar: " & ex.Message)
            Exit Sub
        End Try

        ' This check does not depend on the form being shown: any run not started by inactivity
        ' can raise the Yes/No box. Answering No applies nothing and leaves the watermark as it
        ' was.
        If Not bPorInactividad AndAlso Not dttSinc Is Nothing AndAlso dttSinc.Rows.Count > 1000 Then
            If XtraMessageBox.Show(CadenaTraducida("frmAvisoSincronizando", "msg_DemasiadosRegistros", False), CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        ' Error starts empty on every row and receives the failure text of the row that fails. If
        ' the table already has a column named Error, Add throws and the empty catch keeps the
        ' existing column.
        Try
            Dim myCol As New DataColumn()
            myCol.DataType = System.Type.GetType("System.String")
            myCol.ColumnName = "Error"
            myCol.DefaultValue = ""
            dttSinc.Columns.Add(myCol)
        Catch
        End Try

        sGrupoEliminar = ""

        sWhere = ""
        sSQL = ""
        sTabla = ""
        sTablaPre = ""
        bActualizarPromocionesDiarias = False
        bActualizarCRM = False

        With dttSinc
            Try
                ' This count is logged even without LogExtendido.
                EscribeLog(Now & "   Registros a sincronizar: " & .Rows.Count & " (" & Format(CDate(sFechas), "dd/MM/yyyy HH:mm:ss") & ")")

                ' Uses this instance's progress bar. It reaches the row count only when every row
                ' succeeds, because the loop stops at the first failure.
                If bConInterficie Then
                    PBSincronizar.Properties.Maximum = .Rows.Count
                    PBSincronizar.EditValue = 0
                    PBSincronizar.Refresh()
                End If

                For iContador = 0 To .Rows.Count - 1
                    sError = ""
                    sTabla = .Rows(iContador).Item("Tabla")

                    If LogExtendido Then
                        If iContador Mod 100 = 0 Then
                            EscribeLog(Now & "   contador: " & iContador & "   --> Tabla: " & sTabla)
                            sTablaPre = sTabla
                        Else
                            If iContador > 0 AndAlso sTablaPre <> sTabla Then
                                sTablaPre = sTabla
                                EscribeLog(Now & "   contador: " & iContador & "   --> Tabla: " & sTabla)
                            End If
                        End If

                    End If

                    ' Cases are grouped by key shape. For action D, multi-part keys are split on a
                    ' vertical bar. Each value is escaped with TextoSQL or NumeroSQL and each
                    ' column name with CampoSQL, and EliminarDatos deletes from the table named in
                    ' the row. For other actions the key is split on slash and passed in order to
                    ' the Grabar routine for that table.
                    Select Case sTabla
                        Case "ArticulosModelo", "Articulos", "CodigosDeBarras", "TiposDeTarifa", "Promociones", "PromocionesEscalado", "ClientesPreciosEscalado", "Colores", "Fabricantes", "FamiliasDeArticulos", "FormasDePago", "IvaEmpresa", "Modistas", "SeriesDocumentos", "Tallas", "TiposDeDocumento", "TiposDeCliente", "TiposDeDesglose", "TiposMovimientoAlmacen", "Zonas", "TiposDeReparto", "PerfilesTienda", "PerfilesCaja", "TpvTareas", "AgenciasDeTransporte", "ConceptosCuentas", "Departamentos", "DireccionesVarias", "Divisas", "Idiomas", "Grupos", "Paises", "Provincias", "Usuarios", "Tareas", "Temporadas", "ProcesosEspeciales", "Secciones"
                            If .Rows(iContador).Item("Accion") = "D" Then
                                ' Single-key tables in this group are matched as Unicode text.
                                ' Example: CampoClave Codigo and Codigo O'Neil give
                                ' [Codigo]=N'O''Neil'.
                                sSQL = CampoSQL(.Rows(iContador).Item("CampoClave")) & "=N" & TextoSQL(.Rows(iContador).Item("Codigo"))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                Select Case sTabla
                                    Case "ArticulosModelo"
                                        GrabarArticulosModelo(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Articulos"
                                        GrabarArticulos(.Rows(iContador).Item("Codigo"), sError)
                                    Case "CodigosDeBarras"
                                        GrabarCodigosDeBarras(.Rows(iContador).Item("Codigo"), sError)
                                    Case "TiposDeTarifa"
                                        GrabarTipoTarifa(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Promociones"
                                        GrabarPromociones(.Rows(iContador).Item("Codigo"), sError)
                                        ' Promotion changes only raise a flag here.
                                        ' ActualizarPromociones runs once after the loop, and only
                                        ' if no row failed.
                                        bActualizarPromocionesDiarias = True '0000000 Avisar de cambios de promociones
                                    Case "PromocionesEscalado"
                                        GrabarPromocionesEscalado(.Rows(iContador).Item("Codigo"), sError)
                                        bActualizarPromocionesDiarias = True '0000000 Avisar de cambios de promociones
                                    Case "ClientesPreciosEscalado"
                                        GrabarClientesPreciosEscalado(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Colores"
                                        GrabarColores(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Fabricantes"
                                        GrabarFabricante(.Rows(iContador).Item("Codigo"), sError)
                                    Case "FamiliasDeArticulos"
                                        GrabarFamilia(.Rows(iContador).Item("Codigo"), sError)
                                    Case "FormasDePago"
                                        GrabarFormaDePago(.Rows(iContador).Item("Codigo"), sError)
                                    Case "IvaEmpresa"
                                        GrabarIvaEmpresa(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Modistas"
                                        GrabarModista(.Rows(iContador).Item("Codigo"), sError)
                                    Case "SeriesDocumentos"
                                        GrabarSeriesDocumentos(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Tallas"
                                        GrabarTallas(.Rows(iContador).Item("Codigo"), sError)
                                    Case "TiposDeDocumento"
                                        GrabarTiposDeDocumento(.Rows(iContador).Item("Codigo"), sError)
                                    Case "TiposDeCliente"
                                        GrabarTiposDeCliente(.Rows(iContador).Item("Codigo"), sError)
                                    Case "TiposDeDesglose"
                                        GrabarTiposDeDesglose(.Rows(iContador).Item("Codigo"), sError)
                                    Case "TiposMovimientoAlmacen"
                                        GrabarTiposDeMovimientoAlmacen(.Rows(iContador).Item("Codigo"), sError)
                                    Case "TiposDeReparto"
                                        GrabarTiposDeReparto(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Zonas"
                                        GrabarZona(.Rows(iContador).Item("Codigo"), sError)
                                    Case "PerfilesTienda"
                                        GrabarPerfilesTienda(.Rows(iContador).Item("Codigo"), sError)
                                    Case "PerfilesCaja"
                                        GrabarPerfilesCaja(.Rows(iContador).Item("Codigo"), sError)
                                    Case "TpvTareas"
                                        GrabarTpvTareas(.Rows(iContador).Item("Codigo"), sError)
                                    Case "AgenciasDeTransporte"
                                        GrabarAgenciasDeTransporte(.Rows(iContador).Item("Codigo"), sError)
                                    Case "ConceptosCuentas"
                                        GrabarConceptosCuentas(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Departamentos"
                                        GrabarDepartamentos(.Rows(iContador).Item("Codigo"), sError)
                                    Case "DireccionesVarias"
                                        GrabarDireccionesVarias(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Divisas"
                                        GrabarDivisas(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Idiomas"
                                        GrabarIdiomas(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Grupos"
                                        GrabarGrupos(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Paises"
                                        GrabarPaises(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Provincias"
                                        GrabarProvincias(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Usuarios"
                                        GrabarUsuarios(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Tareas"
                                        GrabarTareas(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Temporadas"
                                        GrabarTemporadas(.Rows(iContador).Item("Codigo"), sError)
                                    Case "ProcesosEspeciales"
                                        GrabarProcesosEspeciales(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Secciones"
                                        GrabarSecciones(.Rows(iContador).Item("Codigo"), sError)
                                End Select
                            End If

                        ' Numeric single key. sSQL is built before the branch, so it also appears
                        ' in the error log when an update fails. Example: Codigo 0042 passes
                        ' through NumeroSQL as 42, so the filter ends in =42.
                        Case "Vendedores", "Clientes", "Tiendas", "Almacenes", "Proveedores", "Bancos", "Empresa"
                            sSQL = CampoSQL(.Rows(iContador).Item("CampoClave")) & "=" & NumeroSQL(.Rows(iContador).Item("Codigo"))
                            If .Rows(iContador).Item("Accion") = "D" Then
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                Select Case sTabla
                                    Case "Vendedores"
                                        GrabarVendedores(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Clientes"
                                        GrabarClientes(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Tiendas"
                                        GrabarTiendas(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Almacenes"
                                        GrabarAlmacenes(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Proveedores"
                                        GrabarProveedores(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Bancos"
                                        GrabarBancos(.Rows(iContador).Item("Codigo"), sError)
                                    Case "Empresa"
                                        GrabarEmpresa(.Rows(iContador).Item("Codigo"), sError)
                                End Select
                            End If

                        ' Deletions carry two numeric parts joined with a vertical bar, while
                        ' updates carry them joined with a slash. Example: a delete with Codigo
                        ' 3|2 becomes first column = 3 AND second column = 2.
                        Case "Cajas", "TiendasGrupo"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & NumeroSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & NumeroSQL(aDatos(1))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "Cajas"
                                        GrabarCajas(aDatos(0), aDatos(1), sError)
                                    Case "TiendasGrupo"
                                        GrabarTiendasGrupo(aDatos(0), aDatos(1), sError)
                                End Select
                            End If

                        ' Same two-part layout with a numeric first part and a text second part.
                        ' For example, a delete with Codigo 7|ABC filters on 7 and 'ABC'.
                        Case "TpvPermisosVendedores", "ProveedoresAlternativos", "ConceptosCuentasAlternativas", "DireccionesEnvioCliente", "TPVPerifericosCodigosDeControl", "ArticulosTienda"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & NumeroSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & TextoSQL(aDatos(1))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "TpvPermisosVendedores"
                                        GrabarTpvPermisosVendedores(aDatos(0), aDatos(1), sError)
                                    Case "ProveedoresAlternativos"
                                        GrabarProveedoresAlternativos(aDatos(0), aDatos(1), sError)
                                    Case "ConceptosCuentasAlternativas"
                                        GrabarConceptosCuentasAlternativas(aDatos(0), aDatos(1), sError)
                                    Case "DireccionesEnvioCliente"
                                        GrabarDireccionesEnvioCliente(aDatos(0), aDatos(1), sError)
                                    Case "TPVPerifericosCodigosDeControl"
                                        GrabarTPVPerifericosCodigosDeControl(aDatos(0), aDatos(1), sError)
                                    Case "ArticulosTienda"
                                        GrabarArticulosTienda(aDatos(0), aDatos(1), sError)
                                End Select
                            End If

                        ' Both key parts are text. For Tarifas, GrabarTarifas receives the running
                        ' price-change count and returns the new total, which replaces
                        ' iContadorCambiosDePrecios. The two date strings are handed over
                        ' alongside it.
                        Case "Tarifas", "ArticulosAlternativos", "ArticulosComplementarios", "ArticulosModeloAlternativos", "ArticulosModeloComplementarios", "DescripcionArticulosIdioma", "DescripcionFamiliasIdiomas", "DescripcionSubFamiliasIdiomas", "Poblaciones", "PermisosUsuarios", "PermisosGrupos", "EmpresaParametros"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & TextoSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & TextoSQL(aDatos(1))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "Tarifas"
                                        iContadorCambiosDePrecios = CInt(GrabarTarifas(aDatos(0), aDatos(1), sError, iContadorCambiosDePrecios, sFechaDesdeCambiosDePrecios, sFechaHastaCambiosDePrecios)) '0000000 Avisar de cambio de precios
                                    Case "ArticulosAlternativos"
                                        GrabarArticulosAlternativos(aDatos(0), aDatos(1), sError)
                                    Case "ArticulosComplementarios"
                                        GrabarArticulosComplementarios(aDatos(0), aDatos(1), sError)
                                    Case "ArticulosModeloAlternativos"
                                        GrabarArticulosModeloAlternativos(aDatos(0), aDatos(1), sError)
                                    Case "ArticulosModeloComplementarios"
                                        GrabarArticulosModeloComplementarios(aDatos(0), aDatos(1), sError)
                                    Case "DescripcionArticulosIdioma"
                                        GrabarDescripcionArticulosIdioma(aDatos(0), aDatos(1), sError)
                                    Case "DescripcionFamiliasIdiomas"
                                        GrabarDescripcionFamiliasIdiomas(aDatos(0), aDatos(1), sError)
                                    Case "DescripcionSubFamiliasIdiomas"
                                        GrabarDescripcionSubFamiliasIdiomas(aDatos(0), aDatos(1), sError)
                                    Case "Poblaciones"
                                        GrabarPoblaciones(aDatos(0), aDatos(1), sError)
                                    Case "PermisosUsuarios"
                                        GrabarPermisosUsuarios(aDatos(0), aDatos(1), sError)
                                    Case "PermisosGrupos"
                                        GrabarPermisosGrupos(aDatos(0), aDatos(1), sError)
                                    Case "EmpresaParametros"
                                        GrabarEmpresaParametros(aDatos(0), aDatos(1), sError)
                                End Select
                            End If

                        Case "ColoresDesglose", "TallasDesglose"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & TextoSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & TextoSQL(aDatos(1))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                ' Updates of these two tables split Codigo on the two-character
                                ' separator //, while CampoClave still splits on a single slash.
                                ' Example: Codigo R01/X//M gives R01/X and M, so a single slash
                                ' inside a part survives.
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "//")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "ColoresDesglose"
                                        GrabarColoresDesglose(aDatos(0), aDatos(1), sError)
                                    Case "TallasDesglose"
                                        GrabarTallasDesglose(aDatos(0), aDatos(1), sError)
                                End Select
                            End If

                        ' An empty first key part also matches NULL. Example: Codigo |X gives
                        ' ([first]='' OR [first] IS NULL ) AND ([second]='X').
                        Case "Marcas", "Subfamilias", "TPVPerifericosCharset"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = "(" & CampoSQL(aCampoClave(0)) & "=" & TextoSQL(aDatos(0)) & " "
                                If aDatos(0) = "" Then
                                    sSQL = sSQL & " OR " & CampoSQL(aCampoClave(0)) & " IS NULL "
                                End If
                                sSQL = sSQL & ") AND (" & CampoSQL(aCampoClave(1)) & "=" & TextoSQL(aDatos(1)) & ")"
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "Marcas"
                                        GrabarMarcas(aDatos(0), aDatos(1), sError)
                                    Case "Subfamilias"
                                        GrabarSubFamilias(aDatos(0), aDatos(1), sError)
                                    Case "TPVPerifericosCharset"
                                        GrabarTPVPerifericosCharset(aDatos(0), aDatos(1), sError)
                                End Select
                            End If

                        ' Four-part key of three numbers and a final text part, in the same order
                        ' passed to GrabarMesas.
                        Case "Mesas"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & NumeroSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & NumeroSQL(aDatos(1)) & " AND " & CampoSQL(aCampoClave(2)) & "=" & NumeroSQL(aDatos(2)) & " AND " & CampoSQL(aCampoClave(3)) & "=" & TextoSQL(aDatos(3))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "Mesas"
                                        GrabarMesas(aDatos(0), aDatos(1), aDatos(2), aDatos(3), sError)
                                End Select
                            End If

                        ' Three numeric key parts for both delete and update.
                        Case "TPVPerifericos"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & NumeroSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & NumeroSQL(aDatos(1)) & " AND " & CampoSQL(aCampoClave(2)) & "=" & NumeroSQL(aDatos(2))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "TPVPerifericos"
                                        GrabarTPVPerifericos(aDatos(0), aDatos(1), aDatos(2), sError)
                                End Select
                            End If

                        ' Key of one text part followed by one numeric part.
                        Case "DesgloseMonetario"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & TextoSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & NumeroSQL(aDatos(1))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "DesgloseMonetario"
                                        GrabarDesgloseMonetario(aDatos(0), aDatos(1), sError)
                                End Select
                            End If

                        ' Text, number, text: the same shape the push query builds for this table.
                        Case "TpvArticulosConfiguracion"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & TextoSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & NumeroSQL(aDatos(1)) & " AND " & CampoSQL(aCampoClave(2)) & "=" & TextoSQL(aDatos(2))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "TpvArticulosConfiguracion"
                                        GrabarTpvArticulosConfiguracion(aDatos(0), aDatos(1), aDatos(2), sError)
                                End Select
                            End If

                        ' TpvCrm updates are not written row by row. They only set bActualizarCRM,
                        ' so ActualizarCRM runs once after the loop when nothing failed.
                        ' Escandallos updates are written with their two key parts.
                        Case "TpvCrm", "Escandallos"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & TextoSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & TextoSQL(aDatos(1))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "TpvCrm"
                                        bActualizarCRM = True '0000000 Avisar de cambios en el crm
                                    Case "Escandallos"
                                        GrabarEscandallos(aDatos(0), aDatos(1), sError)
                                End Select
                            End If

                        ' Three text key parts.
                        Case "TpvParametros"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & TextoSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & TextoSQL(aDatos(1)) & " AND " & CampoSQL(aCampoClave(2)) & "=" & TextoSQL(aDatos(2))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "TpvParametros"
                                        GrabarTpvParametros(aDatos(0), aDatos(1), aDatos(2), sError)
                                End Select
                            End If

                        ' Two numbers followed by three text parts, the same shape as on the push
                        ' side.
                        Case "TpvParametrosAlternativos"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & NumeroSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & NumeroSQL(aDatos(1)) & " AND " & CampoSQL(aCampoClave(2)) & "=" & TextoSQL(aDatos(2)) & " AND " & CampoSQL(aCampoClave(3)) & "=" & TextoSQL(aDatos(3)) & " AND " & CampoSQL(aCampoClave(4)) & "=" & TextoSQL(aDatos(4))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "TpvParametrosAlternativos"
                                        GrabarTpvParametrosAlternativos(aDatos(0), aDatos(1), aDatos(2), aDatos(3), aDatos(4), sError)
                                End Select
                            End If

                        Case "TpvTareasAlternativos"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & NumeroSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & NumeroSQL(aDatos(1)) & " AND " & CampoSQL(aCampoClave(2)) & "=" & TextoSQL(aDatos(2))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "TpvTareasAlternativos"
                                        GrabarTpvTareasAlternativos(aDatos(0), aDatos(1), aDatos(2), sError)
                                End Select
                            End If

                        ' Eight key parts: two text, then six numeric, all joined with AND.
                        Case "PuntosDesglose"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            If .Rows(iContador).Item("Accion") = "D" Then
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "|")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "|")

                                sSQL = CampoSQL(aCampoClave(0)) & "=" & TextoSQL(aDatos(0)) & " AND " & CampoSQL(aCampoClave(1)) & "=" & TextoSQL(aDatos(1)) & " AND " & CampoSQL(aCampoClave(2)) & "=" & NumeroSQL(aDatos(2))
                                sSQL = sSQL & " AND " & CampoSQL(aCampoClave(3)) & "=" & NumeroSQL(aDatos(3)) & " AND " & CampoSQL(aCampoClave(4)) & "=" & NumeroSQL(aDatos(4)) & " AND " & CampoSQL(aCampoClave(5)) & "=" & NumeroSQL(aDatos(5))
                                sSQL = sSQL & " AND " & CampoSQL(aCampoClave(6)) & "=" & NumeroSQL(aDatos(6)) & " AND " & CampoSQL(aCampoClave(7)) & "=" & NumeroSQL(aDatos(7))
                                EliminarDatos(.Rows(iContador).Item("Tabla"), sSQL, sError)
                            Else
                                aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                                aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                                Select Case sTabla
                                    Case "PuntosDesglose"
                                        GrabarPuntosDesglose(aDatos(0), aDatos(1), aDatos(2), aDatos(3), aDatos(4), aDatos(5), aDatos(6), aDatos(7), sError)
                                End Select
                            End If

                        ' AlbaranCliente has no delete branch: every row of this table goes to
                        ' GrabarAlbaranCliente with three key parts, whatever its Accion.
                        Case "AlbaranCliente"
                            Dim aDatos() As String
                            Dim aCampoClave() As String
                            aDatos = Split(.Rows(iContador).Item("Codigo"), "/")
                            aCampoClave = Split(.Rows(iContador).Item("CampoClave"), "/")

                            Select Case sTabla
                                Case "AlbaranCliente"
                                    GrabarAlbaranCliente(aDatos(0), aDatos(1), aDatos(2), sError)
                            End Select

                    End Select

                    ' On a failure the row's Error column keeps the message and filter for the
                    ' report sent after the loop. When the SQL Compact engine reports an external
                    ' component exception, MantenerBase runs before the loop stops.
                    If sError <> "" Then
                        .Rows(iContador).Item("Error") = sError & " -> " & sSQL
                        EscribeLog(Now & "  Error sincronizando: " & sError & " tabla: " & sTabla & " -> " & sSQL)
                        If InStr(sError, "External component has thrown an exception") > 0 AndAlso blnSQLCompac Then
                            MantenerBase()
                        End If
                        ' The watermark is moved back only when it equals the failing row's time.
                        ' That happens when the stored value already had that time or an earlier
                        ' row in this run shared it; otherwise the watermark already sits at the
                        ' previous successful row. Exit For then leaves every later row with an
                        ' empty Error.
                        If .Rows(iContador).Item("FechaUltimaModificacion") = dttTienda.Rows(0).Item("FechaUltimaIncorporacion") Then
                            '--- Desplaçament de la datacontrol per poder trobar, per ordre de tasks, els registres 
                            ' sobre els màsters. BASE: TPVNet.
                            sFechas = DateAdd(DateInterval.Second, -1.5, CDate(dttTienda.Rows(0).Item("FechaUltimaIncorporacion")))
                            ExecuteSQL("UPDATE Tiendas SET FechaUltimaIncorporacion=CONVERT(Datetime,'" & CDate(sFechas).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda)
                            dttTienda.Rows(0).Item("FechaUltimaIncorporacion") = sFechas
                        End If
                        Exit For
                    Else
                        ' Deletions are not acknowledged. Every other applied row is reported to
                        ' central with its table and time through ActualizarComunicacionesTienda
                        ' before the watermark moves to that time.
                        If .Rows(iContador).Item("Accion") <> "D" Then
                            WS.ActualizarComunicacionesTienda(iOfficeClienteID, intNumeroDeTienda, sTabla, .Rows(iContador).Item("FechaUltimaModificacion"))
                        End If
                        ' Advances per row in the database and in memory, so after a stop the next
                        ' request starts from the last applied row.
                        sFechas = dttSinc.Rows(iContador).Item("FechaUltimaModificacion")
                        ExecuteSQL("UPDATE Tiendas SET FechaUltimaIncorporacion=CONVERT(Datetime,'" & CDate(sFechas).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda)
                        dttTienda.Rows(0).Item("FechaUltimaIncorporacion") = sFechas

                        If bConInterficie Then
                            PBSincronizar.EditValue = iContador + 1
                            PBSincronizar.Refresh()
                        End If
                    End If
                Next

            Catch ex As Exception
                ' This path returns at once, skipping the error report, the CRM and promotion
                ' refreshes and the price-change message below.
                EscribeLog(Now & "   Error procesando: " & sTabla & " contador:" & iContador & " ->" & sError & " " & ex.Message)

                ServicioComunicaciones.EnviarNotificaciones()

                Exit Sub
            End Try
        End With

        '--- Eliminar errors ja sincronitzats ------
        Dim iRef As Integer = 0
        ' Removes every row whose Error is empty, restarting from the first row after each removal
        ' because iRef is set to -1 before the increment. Example: Errors '', 'x', '' become just
        ' 'x'. After a fully successful loop the table ends empty. After a failure only the
        ' failing row is left, since later rows were never processed.
        While iRef < dttSinc.Rows.Count()
            If dttSinc.Rows(iRef)("Error") = "" Then
                dttSinc.Rows.RemoveAt(iRef)
                iRef = -1
            End If
            iRef += 1
        End While

        ' Failed rows are sent back to central with the local UTC offset attached; any exception
        ' during the report is ignored.
        If dttSinc.Rows.Count > 0 Then
            Try
                ServicioComunicaciones.EscribeLog(Now & "   Errores de sincronizacion de la tienda : " & dttTienda.Rows(0).Item("NumeroDeTienda") & " = " & dttSinc.Rows.Count)
                ' The offset is in 100-nanosecond ticks, so one hour ahead of UTC is stored as
                ' 36000000000.
                dttSinc.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sSQL = WS.ErroresSincronizacion(iOfficeClienteID, intNumeroDeTienda, dttSinc)

                ServicioComunicaciones.EnviarNotificaciones()
            Catch ex As Exception
            End Try
        End If

        ' Refreshes run only when no row failed. Promotions also refresh when
        ' ServicioComunicaciones.bActualizarPromocionesDiarias is True.
        If dttSinc.Rows.Count = 0 Then
            If bActualizarCRM Then
                ServicioComunicaciones.ActualizarCRM() '0000000 Avisar de cambios en el CRM
            End If

            If bActualizarPromocionesDiarias OrElse ServicioComunicaciones.bActualizarPromocionesDiarias = True Then
                ServicioComunicaciones.ActualizarPromociones()
            End If

            If LogExtendido Then EscribeLog(Now & "   Sincronización OK")
        End If

        '0000000 Avisar de cambio de precios
        Try
            ' The price-change message is stored whether or not a row failed, as long as
            ' GrabarTarifas counted at least one change and the loop did not end through its
            ' exception handler. Its dates go through CONVERT style 103, so they must be day-first
            ' text. Any error while inserting is ignored.
            If iContadorCambiosDePrecios > 0 Then
                sSQL = "INSERT INTO Mensajes (Tipo, Asunto, Mensaje, Propietario, Tienda, Enviado, Leido, VgeComunicacion, FechaDesde, FechaHasta) "
                sSQL &= " VALUES ('Tarifas', 'Cambio de precios', 'Se han recibido " & iContadorCambiosDePrecios & " cambios de precios.', 'C.Administrador',"
                sSQL &= dttTienda.Rows(0).Item("NumeroDeTienda") & ", 1, 0, 0, CONVERT(Datetime,'" & sFechaDesdeCambiosDePrecios & "',103),CONVERT(Datetime,'" & sFechaHastaCambiosDePrecios & "',103))"
                ExecuteSQL(sSQL, False)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Quotes a column name in square brackets, doubling any closing bracket inside it. Example:
    ''' Año becomes [Año] and a]b becomes [a]]b].
    ''' </summary>
    Private Shared Function CampoSQL(ByVal sCampo As String) As String
        Return "[" & Replace(sCampo, "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Quotes text in single quotes, doubling embedded quotes. Example: D'Or becomes 'D''Or'.
    ''' Callers add the N prefix where a Unicode literal is wanted.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal sValor As String) As String
        Return "'" & Replace(sValor, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Returns an unquoted invariant-culture number when the text parses as Decimal with
    ''' NumberStyles.Number, and otherwise falls back to a quoted string. Example: 0042 becomes 42,
    ''' -3.50 stays -3.50 because Decimal keeps its scale, and ABC becomes 'ABC'.
    ''' </summary>
    Private Shared Function NumeroSQL(ByVal sValor As String) As String
        Dim dValor As Decimal
        If Decimal.TryParse(sValor, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, dValor) Then
            Return dValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return TextoSQL(sValor)
    End Function
End Class
