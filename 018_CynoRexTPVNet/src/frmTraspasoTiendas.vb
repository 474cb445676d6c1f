' Records a stock transfer between this store and a warehouse picked in a grid. It turns the lines
' and tax totals of the current sale object Venta into a transfer note header, detail rows and
' stock movement rows, and then prints the note. EsEntrada must be set before the form loads: it
' swaps origin and destination, changes the layout and requires a typed note number. Load sizes
' the form, fills the grid and sets the caption. The accept key or button goes through
' ProcesaTecla to GeneraMovimientosTraspaso, which writes everything inside one transaction and
' fills dttAlbaranTraspaso and dttDetTraspaso. ProcesaTecla then passes those two tables to the
' printing routine.
Imports System.Windows.Forms
Imports System.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base

''' <summary>
''' The form is shown modally. It ends with DialogResult OK after a transfer has been saved and
''' printed, and with Cancel on the exit key.
''' </summary>
Public Class frmTraspasoTiendas

    Private strSeccionLayout As String = "frmTraspasoTiendas.GridView"

    ''' <summary>
    ''' Number given to the note created by the last GeneraMovimientosTraspaso call. Detail rows,
    ''' movement references and the UPDATE after commit all read it, so it must be assigned before
    ''' the loop over sale lines.
    ''' </summary>
    Private lNumeroDoc As Long
    Private lAñoDoc As Long
    Private sSerieDoc As String

    ''' <summary>
    ''' Header table of the note being built. Each GeneraMovimientosTraspaso call replaces it with
    ''' an empty copy of the table structure, and ProcesaTecla reads it afterwards for printing. It
    ''' holds meaningful data only after a call that got past that structure load.
    ''' </summary>
    Private dttAlbaranTraspaso As New DataTable
    ''' <summary>
    ''' Detail table of the note. It is reloaded on every call, gets extra print-only columns and is
    ''' then filled one row per sale line. It is handed to the insert helpers and later to the
    ''' printing routine.
    ''' </summary>
    Private dttDetTraspaso As New DataTable

    ''' <summary>
    ''' Direction flag. False means the selected grid row is the origin and this store the
    ''' destination. True means this store is the origin, the grid row is the destination and a
    ''' typed source note number is required.
    ''' </summary>
    Private bEsEntrada As Boolean

    ''' <summary>
    ''' Set this before the form loads, because PosicionaControles, the grid caption and the Accept
    ''' validation all read it.
    ''' </summary>
    Public Property EsEntrada() As Boolean
        Get
            Return bEsEntrada
        End Get
        Set(ByVal value As Boolean)
            bEsEntrada = value
        End Set
    End Property

    ''' <summary>
    ''' Applies configuration to the controls: the touch keyboard for the note number box, the
    ''' translated title and button captions, and button images only when the action bar is
    ''' configured to show them. It changes text and images only, never sizes, so it can run after
    ''' PosicionaControles.
    ''' </summary>
    Private Sub PreparaLayout()
        With Me
            .txtAlbaran.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil

            Me.Text = Aplicacion.CadenaTraducida(.Name, "FormText", False)

            .BtSalir.Text = Parametros.Navegacion.strSalir
            .BtAceptar.Text = Parametros.Navegacion.strAceptar
            .BtAnterior.Text = Parametros.Navegacion.strAnterior
            .BtSiguiente.Text = Parametros.Navegacion.strSiguiente

            'Si se ha parametrizado que muestre imagén...
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
                .BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                .BtAnterior.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
                .BtSiguiente.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills the grid with candidate warehouses. Each row carries CodigoDeAlmacen and a display
    ''' Nombre built in SQL as code, five spaces, a dash, five spaces and the name, so code 3 named
    ''' Centro shows as "3     -     Centro". The own store number is compared directly against
    ''' warehouse codes to leave this store out.
    ''' </summary>
    Private Sub InitData()

        Dim sSQL As String
        Dim dttDatos As DataTable

        sSQL = "SELECT CodigoDeAlmacen, CAST(CodigoDeAlmacen AS nvarchar(10)) + SPACE(5) + '-' + SPACE(5) + NombreDelAlmacen AS Nombre FROM Almacenes"
        sSQL = sSQL & " WHERE CodigoDeAlmacen<>" & Aplicacion.intNumeroDeTienda

        ' The transit warehouse is excluded only when the company value is present and non-zero. A
        ' null or 0 adds no filter.
        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenTransito") IsNot DBNull.Value Then
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenTransito") <> 0 Then
                sSQL = sSQL & " AND CodigoDeAlmacen<>" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenTransito")
            End If
        End If

        'Ver si hay que filtrar los almacenes
        If Parametros.AlbaranTraspaso.Configuracion.strAlmacenesVisibles <> "" Then
            ' String.Format places the configured text verbatim inside IN ({0}), so it must
            ' already be a comma-separated list of codes such as 2,5,7. An empty setting skips
            ' this filter and lists every other warehouse.
            sSQL = sSQL & " AND CodigoDeAlmacen IN ({0})"
            sSQL = String.Format(sSQL, Parametros.AlbaranTraspaso.Configuracion.strAlmacenesVisibles)
        End If

        dttDatos = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        ' The grid is bound before the emptiness check, so an empty result leaves a grid with no
        ' rows. The message that follows is only a notice, and the form stays open.
        GC.DataSource = dttDatos
        If dttDatos Is Nothing OrElse dttDatos.Rows.Count = 0 Then
            XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_NoAlmacenes", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Shows a notice and returns False when a parked sale on a table (Mesa) other than the current
    ''' sale's table already references the source note. Returns True when no parked sale references
    ''' it, or when the parked sale belongs to this same table. Only the first parked row returned
    ''' is compared.
    ''' </summary>
    Private Function ComprobarAlbaranNoEnReposo(ByVal dttAlbaranCentral As DataTable) As Boolean
        Dim sDoc As String
        Dim sSQL As String
        Dim dttDatos As DataTable
        Dim bRetorno As Boolean

        ' Builds the key as Serie-Numero/Año, so Serie T, Numero 42 and Año 3 give "T-42/3". The
        ' key must match the stored NumeroDeDocumentoOrigen text exactly.
        sDoc = dttAlbaranCentral.Rows(0).Item("Serie") & "-" & dttAlbaranCentral.Rows(0).Item("Numero").ToString & "/" & dttAlbaranCentral.Rows(0).Item("Año").ToString

        bRetorno = True
        sSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeDocumentoOrigen='{0}' AND TipoDeDocumentoOrigen='AT'"
        sSQL = String.Format(sSQL, sDoc)
        dttDatos = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        ' AndAlso keeps Rows(0) from being read when no parked sale exists. The Mesa values are
        ' compared late-bound with <>.
        If dttDatos.Rows.Count > 0 AndAlso dttDatos.Rows(0).Item("Mesa") <> Venta.Cabecera.Rows(0).Item("Mesa") Then
            Dim sMsg As String
            sMsg = Aplicacion.CadenaTraducida("frmRecepcionAlbaranes", "msg_EstanEnReposo", False)
            sMsg = String.Format(sMsg, sDoc, dttDatos.Rows(0).Item("Mesa"))
            XtraMessageBox.Show(sMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
            bRetorno = False
        End If

        Return bRetorno
    End Function

    ''' <summary>
    ''' Resolves origin and destination and, for receptions at central, binds to a pending source
    ''' note. Inside one transaction it then builds the header and detail rows, inserts stock
    ''' movements for each sale line, reports quantity differences and saves the note through the
    ''' web service or locally. It returns True only on paths that reached a commit, and every early
    ''' exit goes through finalizar with False. Afterwards it fills the descriptive print columns of
    ''' the detail rows.
    ''' </summary>
    Private Function GeneraMovimientosTraspaso() As Boolean
        Dim dblEntrega As Double
        Dim sSQL As String
        Dim dttArticulos As DataTable

        Dim dttTraspasoFinal As New DataTable
        Dim dttAlmacenDevolucion As New DataTable

        ' True when this entry receives an existing pending note held in dttTraspasoFinal. In that
        ' case movement references use that note's number, its detail quantities are updated, no
        ' new local note is inserted, and the source note is marked as received.
        Dim USAMPAT As Boolean = False
        Dim i As Integer = 0
        ' Lines of the differences report. The header and rule lines are added only together with
        ' the first difference, followed by one padded line per reported article.
        Dim arrDatos As New ArrayList
        Dim dblInicial As Double

        Dim bResultado As Boolean

        Dim dttTiendaOrigen As DataTable
        Dim dttAlmacenOrigen As DataTable
        Dim dttAlmacenDestino As DataTable
        Dim dttAlmacenCentral As DataTable

        Dim dttFactorConversion As DataTable
        Dim sCadena As String

        ' Identity of the last movement inserted, primary or mirror. The audit after commit uses
        ' it. It stays 0 when no movement was written, and then the audit is skipped.
        Dim lPosicion As Long = 0

        ' Comma-terminated list of primary movement identities, for example "12,13,". Mirror
        ' movements are not added to it. The list is passed to the web service insert.
        Dim sCadeNumerosTraspaso As String

        Dim sError As String
        Dim dttDatosArticulo As DataTable

        Try

            ' Every exit from this method resets the cursor to Default before leaving, including
            ' the GoTo exits and the Catch block.
            Cursor = Helpers.DAL.Rutinas.CargarCursorWS(False)

            bResultado = True

            Dim intAlmacenO As Long
            Dim intAlmacenD As Long

            ' For an outgoing transfer the focused grid row is the origin and this store the
            ' destination. For an entry the roles are swapped. Both codes are read once here and
            ' reused everywhere below.
            If Not EsEntrada Then
                intAlmacenO = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeAlmacen")
                intAlmacenD = Aplicacion.intNumeroDeTienda
            Else
                intAlmacenO = Aplicacion.intNumeroDeTienda
                intAlmacenD = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeAlmacen")
            End If

            ' The Tiendas row shows whether the origin is a store at all. The return warehouse is
            ' read only when the company defines one. Both values feed the condition for mirror
            ' movements further down.
            dttTiendaOrigen = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & intAlmacenO, False, True)
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenDevolucion") IsNot DBNull.Value Then
                dttAlmacenDevolucion = VGSQL.ExecuteSQL2DT("SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenDevolucion"), False, True)
            End If

            dttAlmacenOrigen = VGSQL.ExecuteSQL2DT("SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & intAlmacenO, False, True)
            dttAlmacenDestino = VGSQL.ExecuteSQL2DT("SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & intAlmacenD, False, True)
            ' The central installation is the first Tiendas row flagged InstalacionCentral. Its
            ' NumeroDeTienda is compared with warehouse codes to detect transfers to or from
            ' central.
            dttAlmacenCentral = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE InstalacionCentral=1", False, True)

            ' Binding to a pending source note happens only for entries whose destination is the
            ' central store, and only when transfers are not handled online. Example: an entry
            ' with central 1 selected and note 57 typed looks for note 57 in warehouse 1 that is
            ' neither received nor retained. Because of the online test, USAMPAT is never True in
            ' the web service branch below.
            If EsEntrada AndAlso (Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0).Item("OnlineTraspasos")) AndAlso Not dttAlmacenCentral Is Nothing AndAlso dttAlmacenCentral.Rows.Count > 0 AndAlso dttAlmacenCentral.Rows(0).Item("NumeroDeTienda") = intAlmacenD Then
                sCadena = "Recepcionado=0 AND Retenido=0 AND Numero={0} AND CodigoDeAlmacen={1}"
                ' ProcesaTecla has already rejected an empty or zero note number before this
                ' method runs.
                sCadena = String.Format(sCadena, CLng(txtAlbaran.Text), intAlmacenD)
                dttTraspasoFinal = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranTraspaso WHERE " & sCadena, False, True)
                If Not dttTraspasoFinal Is Nothing AndAlso dttTraspasoFinal.Rows.Count > 0 Then

                    USAMPAT = True

                    sCadena = "SELECT count(*) as Total FROM DetalleAlbaranTraspaso WHERE Numero={0} AND Año={1} AND Serie='{2}'"
                    sCadena = String.Format(sCadena, dttTraspasoFinal.Rows(0).Item("Numero"), dttTraspasoFinal.Rows(0).Item("Año"), dttTraspasoFinal.Rows(0).Item("Serie"))
                    i = VGSQL.ExecuteSQLScalar(sCadena, True)
                Else
                    ' When no pending note matches, the user is told and the method returns False
                    ' before any transaction has been opened.
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NumeroAlbaran", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    bResultado = False
                    Cursor = Cursors.Default
                    GoTo finalizar
                End If
            End If

            ' The parked-sale check runs only for a bound source note. Like the lookup above, it
            ' runs before the transaction is opened, so these exits need no rollback.
            If USAMPAT AndAlso Not ComprobarAlbaranNoEnReposo(dttTraspasoFinal) Then
                bResultado = False
                Cursor = Cursors.Default
                GoTo finalizar
            End If

            'Fecha
            Dim dFecha As Date = Aplicacion.ObtenerFecha(True)

            ' Filtering on -1 returns the table structure with no rows. This gives empty tables
            ' whose columns match the database for the new header and lines. The table names are
            ' set before the tables reach the insert and print helpers.
            dttAlbaranTraspaso = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranTraspaso WHERE Posicion=-1", False, True)
            dttAlbaranTraspaso.TableName = "Albaran"
            dttDetTraspaso = VGSQL.ExecuteSQL2DT("SELECT * FROM DetalleAlbaranTraspaso WHERE Contador=-1", False, True)
            dttDetTraspaso.TableName = "DetalleAlbaranTraspaso"

            ' Everything from here to the commit shares this transaction. blnSQLCompac chooses
            ' which of the two Aplicacion fields holds it, and every later Commit or Rollback
            ' tests the same flag, so the two must stay in step.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            'Creamos albarán
            Dim drLinea As DataRow = dttAlbaranTraspaso.NewRow

            ' The year and series of the new note come from the working date and the store's
            ' SerieFacturas. Detail rows, movement references and the final UPDATE rebuild the
            ' same values, so they must stay consistent.
            drLinea.Item("Año") = Year(dFecha)
            drLinea.Item("Serie") = Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
            ' A new number is taken on every call, including bound receptions where the new header
            ' is not inserted locally.
            drLinea.Item("Numero") = Helpers.DAL.Rutinas.NuevoNumeroAlbaranTraspaso

            lNumeroDoc = drLinea.Item("Numero")
            drLinea.Item("EsAlbaranOrigen") = lNumeroDoc
            ' An outgoing note stores its own number and starts as not received. An entry stores
            ' the typed source number and starts as received.
            If Not EsEntrada Then
                drLinea.Item("NumeroAlbaranEnTienda") = drLinea.Item("Numero")
                drLinea.Item("Recepcionado") = False
            Else
                drLinea.Item("NumeroAlbaranEnTienda") = CInt(txtAlbaran.Text)
                drLinea.Item("Recepcionado") = True
            End If
            drLinea.Item("FechaDocumento") = dFecha.Date
            ' Vendedor and CodigoDeAlmacenDestino both take the origin code, while CodigoDeAlmacen
            ' takes the destination code.
            drLinea.Item("Vendedor") = intAlmacenO
            drLinea.Item("CodigoDeCliente") = Venta.Cabecera.Rows(0).Item("CodigoDeCliente")
            drLinea.Item("CodigoDeAlmacen") = intAlmacenD
            drLinea.Item("CodigoDeAlmacenDestino") = intAlmacenO
            drLinea.Item("Franquicia") = Aplicacion.dttTienda.Rows(0).Item("Franquicia")
            drLinea.Item("FechaUltimaModificacion") = Now
            ' The default VAT type comes from the company, and its rate and surcharge are looked
            ' up in IvaEmpresa. Without a company type the three fields become an empty string and
            ' zeros.
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Iva") IsNot DBNull.Value Then
                drLinea.Item("TipoDeIvaPorDefecto") = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Iva")
                drLinea.Item("PorIvaPorDefecto") = VGSQL.ExecuteSQLScalar("SELECT Valor FROM IvaEmpresa WHERE Tipo='" & drLinea.Item("TipoDeIvaPorDefecto") & "'", True)
                drLinea.Item("PorRecargoPorDefecto") = VGSQL.ExecuteSQLScalar("SELECT RecargoEquivalencia FROM IvaEmpresa WHERE Tipo='" & drLinea.Item("TipoDeIvaPorDefecto") & "'", True)
            Else
                drLinea.Item("TipoDeIvaPorDefecto") = ""
                drLinea.Item("PorIvaPorDefecto") = 0
                drLinea.Item("PorRecargoPorDefecto") = 0
            End If
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AgenciaTransporte") IsNot DBNull.Value Then
                drLinea.Item("AgenciaDeTransporte") = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AgenciaTransporte")
            Else
                drLinea.Item("AgenciaDeTransporte") = ""
            End If
            ' The country falls back from the company to the store. When both are null the column
            ' is left unset.
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Pais") IsNot DBNull.Value Then
                drLinea.Item("Pais") = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Pais")
            Else
                If Parametros.General.Configuracion.dttTienda.Rows(0).Item("Pais") IsNot DBNull.Value Then
                    drLinea.Item("Pais") = Parametros.General.Configuracion.dttTienda.Rows(0).Item("Pais")
                End If
            End If
            ' The shipping name and address are copied from the origin warehouse, with empty
            ' strings for nulls. Rows(0) requires the origin code to exist in Almacenes.
            If dttAlmacenOrigen.Rows(0).Item("NombreDelAlmacen") IsNot DBNull.Value Then
                drLinea.Item("NombreEnvio") = dttAlmacenOrigen.Rows(0).Item("NombreDelAlmacen")
            Else
                drLinea.Item("NombreEnvio") = ""
            End If
            If dttAlmacenOrigen.Rows(0).Item("Domicilio") IsNot DBNull.Value Then
                drLinea.Item("DomicilioEnvio") = dttAlmacenOrigen.Rows(0).Item("Domicilio")
            Else
                drLinea.Item("DomicilioEnvio") = ""
            End If
            If dttAlmacenOrigen.Rows(0).Item("Poblacion") IsNot DBNull.Value Then
                drLinea.Item("PoblacionEnvio") = dttAlmacenOrigen.Rows(0).Item("Poblacion")
            Else
                drLinea.Item("PoblacionEnvio") = ""
            End If
            If dttAlmacenOrigen.Rows(0).Item("CodigoPostal") IsNot DBNull.Value Then
                drLinea.Item("CodigoPostalEnvio") = dttAlmacenOrigen.Rows(0).Item("CodigoPostal")
            Else
                drLinea.Item("CodigoPostalEnvio") = ""
            End If
            drLinea.Item("TipoDeAlbaran") = 0
            drLinea.Item("Retenido") = False
            drLinea.Item("DevolucionTienda") = False
            drLinea.Item("NumImpresiones") = 1

            ' The three tax bands map one-to-one to rows 0, 1 and 2 of Venta.Impuestos, so the
            ' sale must carry at least three rows. Each "a" column is the amount times
            ' dblFactorCambioDeDivisaADivisa1, so a base of 100 with factor 1.5 gives 150.
            drLinea.Item("BaseImponible1") = Venta.Impuestos.Rows(0).Item("ImporteBase")
            drLinea.Item("BaseImponible1a") = drLinea.Item("BaseImponible1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            ' Rate and quota are copied only when the band produced tax. A band with zero tax gets
            ' a zero rate even if a rate is configured for it.
            If Venta.Impuestos.Rows(0).Item("ImporteImpuestos") <> 0 Then
                drLinea.Item("PorIva1") = Venta.Impuestos.Rows(0).Item("Valor")
                drLinea.Item("CuotaIva1") = Venta.Impuestos.Rows(0).Item("ImporteImpuestos")
                drLinea.Item("CuotaIva1a") = drLinea.Item("CuotaIva1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            Else
                drLinea.Item("PorIva1") = 0
                drLinea.Item("CuotaIva1") = 0
                drLinea.Item("CuotaIva1a") = 0
            End If
            ' The equivalence surcharge is tested separately from VAT, so a band can carry VAT
            ' with no surcharge. Bands 2 and 3 below follow the same rules.
            If Venta.Impuestos.Rows(0).Item("ImporteRecargoImpuestos") <> 0 Then
                drLinea.Item("PorRecargo1") = Venta.Impuestos.Rows(0).Item("RecargoEquivalencia")
                drLinea.Item("CuotaRecargo1") = Venta.Impuestos.Rows(0).Item("ImporteRecargoImpuestos")
                drLinea.Item("CuotaRecargo1a") = drLinea.Item("CuotaRecargo1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            Else
                drLinea.Item("PorRecargo1") = 0
                drLinea.Item("CuotaRecargo1") = 0
                drLinea.Item("CuotaRecargo1a") = 0
            End If

            drLinea.Item("BaseImponible2") = Venta.Impuestos.Rows(1).Item("ImporteBase")
            drLinea.Item("BaseImponible2a") = drLinea.Item("BaseImponible2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            If Venta.Impuestos.Rows(1).Item("ImporteImpuestos") <> 0 Then
                drLinea.Item("PorIva2") = Venta.Impuestos.Rows(1).Item("Valor")
                drLinea.Item("CuotaIva2") = Venta.Impuestos.Rows(1).Item("ImporteImpuestos")
                drLinea.Item("CuotaIva2a") = drLinea.Item("CuotaIva2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            Else
                drLinea.Item("PorIva2") = 0
                drLinea.Item("CuotaIva2") = 0
                drLinea.Item("CuotaIva2a") = 0
            End If
            If Venta.Impuestos.Rows(1).Item("ImporteRecargoImpuestos") <> 0 Then
                drLinea.Item("PorRecargo2") = Venta.Impuestos.Rows(1).Item("RecargoEquivalencia")
                drLinea.Item("CuotaRecargo2") = Venta.Impuestos.Rows(1).Item("ImporteRecargoImpuestos")
                drLinea.Item("CuotaRecargo2a") = drLinea.Item("CuotaRecargo2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            Else
                drLinea.Item("PorRecargo2") = 0
                drLinea.Item("CuotaRecargo2") = 0
                drLinea.Item("CuotaRecargo2a") = 0
            End If

            drLinea.Item("BaseImponible3") = Venta.Impuestos.Rows(2).Item("ImporteBase")
            drLinea.Item("BaseImponible3a") = drLinea.Item("BaseImponible3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            If Venta.Impuestos.Rows(2).Item("ImporteImpuestos") <> 0 Then
                drLinea.Item("PorIva3") = Venta.Impuestos.Rows(2).Item("Valor")
                drLinea.Item("CuotaIva3") = Venta.Impuestos.Rows(2).Item("ImporteImpuestos")
                drLinea.Item("CuotaIva3a") = drLinea.Item("CuotaIva3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            Else
                drLinea.Item("PorIva3") = 0
                drLinea.Item("CuotaIva3") = 0
                drLinea.Item("CuotaIva3a") = 0
            End If
            If Venta.Impuestos.Rows(2).Item("ImporteRecargoImpuestos") <> 0 Then
                drLinea.Item("PorRecargo3") = Venta.Impuestos.Rows(2).Item("RecargoEquivalencia")
                drLinea.Item("CuotaRecargo3") = Venta.Impuestos.Rows(2).Item("ImporteRecargoImpuestos")
                drLinea.Item("CuotaRecargo3a") = drLinea.Item("CuotaRecargo3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
            Else
                drLinea.Item("PorRecargo3") = 0
                drLinea.Item("CuotaRecargo3") = 0
                drLinea.Item("CuotaRecargo3a") = 0
            End If

            ' Total is the sale's overall total as computed by Venta, not a sum of the bands
            ' stored here.
            drLinea.Item("Total") = Venta.ImporteTotalVenta
            drLinea.Item("Divisa") = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa")
            ' Without a second currency, Divisa1 is stored empty and FactorCambio as 0.
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa1") IsNot DBNull.Value Then
                drLinea.Item("Divisa1") = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa1")
                drLinea.Item("FactorCambio") = Aplicacion.dblFactorCambioDeDivisaADivisa1
            Else
                drLinea.Item("Divisa1") = ""
                drLinea.Item("FactorCambio") = 0
            End If
            drLinea.Item("EntregaACuentaA") = dblEntrega * Aplicacion.dblFactorCambioDeDivisaADivisa1
            drLinea.Item("TotalA") = drLinea.Item("Total") * Aplicacion.dblFactorCambioDeDivisaADivisa1

            ' Only the in-memory row is added here. The database write happens later through the
            ' local or web service helper.
            dttAlbaranTraspaso.Rows.Add(drLinea)

            'Hay que añadirle las columans de fabricante, familia, etc que aunque en la tabla no estan, sí se imprimen...
            With dttDetTraspaso
                ' These columns are added to the freshly loaded structure table, so each call adds
                ' them once. They are filled after the transaction, in the print-data block.
                .Columns.Add("FabricantesFabricante", GetType(System.String))
                .Columns.Add("FabricantesNombre", GetType(System.String))
                .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(System.String))
                .Columns.Add("DescripcionFamilia", GetType(System.String))
                .Columns.Add("ArticulosSubfamilia", GetType(System.String))
                .Columns.Add("DescripcionSubFamilia", GetType(System.String))
                .Columns.Add("ArticulosMarca", GetType(System.String))
                .Columns.Add("DescripcionMarca", GetType(System.String))
                .Columns.Add("DescripcionColor", GetType(System.String))
            End With

            sCadeNumerosTraspaso = ""

            ' Each sale line, in sale order, produces one detail row and its stock movements.
            For A = 0 To Venta.Lineas.Rows.Count - 1
                'Datos del artículo
                sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(A).Item("CodigoDeArticulo"), "'", "''") & "'"
                ' An unknown article only produces a message box. The Rows(0) reads that follow
                ' then raise an exception, which sends control to the outer Catch, and everything
                ' written so far is rolled back.
                dttArticulos = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                If dttArticulos.Rows.Count = 0 Then
                    XtraMessageBox.Show("Artículo: " & Venta.Lineas.Rows(A).Item("CodigoDeArticulo") & " no encontrado, revise el albarán", "Error", MessageBoxButtons.OK)
                End If

                'Detalle
                'Asignamos los diferentes datos al registro que se va a insertar

                Dim drLineaDetalle As DataRow = dttDetTraspaso.NewRow

                drLineaDetalle.Item("Año") = Year(dFecha)
                drLineaDetalle.Item("Serie") = Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
                drLineaDetalle.Item("Numero") = lNumeroDoc
                drLineaDetalle.Item("NumLinea") = A + 1
                drLineaDetalle.Item("NumLineaPadre") = drLineaDetalle.Item("NumLinea")
                ' Almacen on every detail line is the destination code.
                drLineaDetalle.Item("Almacen") = intAlmacenD
                drLineaDetalle.Item("TratadoEnvio") = False
                drLineaDetalle.Item("TratadoRecepcion") = False
                ' Model, colour, size and promotion type come from the article record, with empty
                ' strings for nulls. Description, quantity, prices and taxes come from the sale
                ' line.
                If dttArticulos.Rows(0).Item("Modelo") IsNot DBNull.Value Then
                    drLineaDetalle.Item("Modelo") = dttArticulos.Rows(0).Item("Modelo")
                Else
                    drLineaDetalle.Item("Modelo") = ""
                End If
                If dttArticulos.Rows(0).Item("Color") IsNot DBNull.Value Then
                    drLineaDetalle.Item("Color") = dttArticulos.Rows(0).Item("Color")
                Else
                    drLineaDetalle.Item("Color") = ""
                End If
                If dttArticulos.Rows(0).Item("Talla") IsNot DBNull.Value Then
                    drLineaDetalle.Item("Talla") = dttArticulos.Rows(0).Item("Talla")
                Else
                    drLineaDetalle.Item("Talla") = ""
                End If
                If dttArticulos.Rows(0).Item("TipoPromocion") IsNot DBNull.Value Then
                    drLineaDetalle.Item("TipoPromocion") = dttArticulos.Rows(0).Item("TipoPromocion")
                Else
                    drLineaDetalle.Item("TipoPromocion") = ""
                End If
                drLineaDetalle.Item("CodigoDeArticulo") = Venta.Lineas.Rows(A).Item("CodigoDeArticulo")
                drLineaDetalle.Item("Descripcion") = Venta.Lineas.Rows(A).Item("Descripcion")
                ' Cantidad is the invoiced quantity of the sale line.
                drLineaDetalle.Item("Cantidad") = Venta.Lineas.Rows(A).Item("CantidadFacturada")
                ' Received quantity equals the sent quantity for entries and for transfers whose
                ' origin is the central store. Otherwise it starts at 0.
                If EsEntrada OrElse (Not dttAlmacenCentral Is Nothing AndAlso dttAlmacenCentral.Rows.Count > 0 AndAlso dttAlmacenCentral.Rows(0).Item("NumeroDeTienda") = intAlmacenO) Then '---Si es una devolución, recepcionamos la misma cantidad que enviamos
                    drLineaDetalle.Item("CantidadRecepcionada") = Venta.Lineas.Rows(A).Item("CantidadFacturada")
                Else
                    drLineaDetalle.Item("CantidadRecepcionada") = 0
                End If
                drLineaDetalle.Item("PorDescuento") = Venta.Lineas.Rows(A).Item("PorDescuento")
                drLineaDetalle.Item("PrecioVenta") = Venta.Lineas.Rows(A).Item("PrecioVenta")
                drLineaDetalle.Item("TipoDeIva") = Venta.Lineas.Rows(A).Item("ArticulosTipoImpuesto")
                drLineaDetalle.Item("PorIva") = Venta.Lineas.Rows(A).Item("PorImpuestos")
                drLineaDetalle.Item("PorRecargoDeEquivalencia") = Venta.Lineas.Rows(A).Item("PorRecargoImpuestos")
                ' Precio1 and Importe1 are the second-currency values, computed with the same
                ' factor as the header.
                drLineaDetalle.Item("Precio1") = drLineaDetalle.Item("PrecioVenta") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drLineaDetalle.Item("Importe") = Venta.Lineas.Rows(A).Item("Importe")
                drLineaDetalle.Item("Importe1") = drLineaDetalle.Item("Importe") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                ' A non-empty observation becomes the line comment and is flagged as printed. A
                ' null or empty one leaves an empty, unflagged comment. When a source note is
                ' bound, the comment is also copied onto it.
                If Venta.Lineas.Rows(A).Item("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(A).Item("Observaciones") <> "" Then
                    drLineaDetalle.Item("Comentario") = Venta.Lineas.Rows(A).Item("Observaciones")
                    drLineaDetalle.Item("ComentarioImpreso") = True
                Else
                    drLineaDetalle.Item("Comentario") = ""
                    drLineaDetalle.Item("ComentarioImpreso") = False
                End If

                'Las cantidades de retorno no se insertan en el detalle, ahora bien el importe se debe tener en cuenta, ya que es lo que se ha devuelto...
                dttDetTraspaso.Rows.Add(drLineaDetalle)

                '-------Devoluciones por traspaso parcial------
                If USAMPAT Then
                    ' Source lines are matched by year, number, series and article code only, so a
                    ' note that has the article on several lines matches all of them.
                    sSQL = "Año={0} AND Numero={1} AND Serie='{2}' AND CodigoDeArticulo='{3}'"
                    sSQL = String.Format(sSQL, dttTraspasoFinal.Rows(0).Item("Año"), dttTraspasoFinal.Rows(0).Item("Numero"), dttTraspasoFinal.Rows(0).Item("Serie"), Replace(drLineaDetalle.Item("CodigoDeArticulo"), "'", "''"))
                    Dim dttDetTraspasoFinal As DataTable
                    dttDetTraspasoFinal = VGSQL.ExecuteSQL2DT("SELECT * FROM DetalleAlbaranTraspaso WHERE " & sSQL, False, True)
                    ' When the article appears on the source note, its received quantity is
                    ' written and any difference is reported. Otherwise the line is reported as
                    ' absent from the note.
                    If Not dttDetTraspasoFinal Is Nothing AndAlso dttDetTraspasoFinal.Rows.Count > 0 Then
                        ' The UPDATE filters by article only, so every line of that article on the
                        ' source note takes this quantity. An article repeated in the sale records
                        ' the total of its lines so far. The decimal separator is swapped for ".", for
                        ' example 2,5 becomes 2.5.
                        Dim oCantidadTotal As Object = dttDetTraspaso.Compute("SUM(Cantidad)", "CodigoDeArticulo='" & Replace(drLineaDetalle.Item("CodigoDeArticulo"), "'", "''") & "'")
                        VGSQL.ExecuteSQL("UPDATE DetalleAlbaranTraspaso SET CantidadRecepcionada=" & Replace(oCantidadTotal, Aplicacion.sSeparadorDecimales, ".") & " , Comentario='" & Replace(drLineaDetalle.Item("Comentario"), "'", "''") & "' WHERE " & sSQL, False, True)
                        ' The difference test compares the running total with the first matching
                        ' source line only. Example: an article sold on two lines of 2 and 3, with
                        ' 5 on the source note. After the first line, 2 differs and is reported.
                        ' After the second, the total 5 matches and nothing is added, so the
                        ' report keeps the earlier entry.
                        If dttDetTraspasoFinal.Rows(0).Item("Cantidad") <> oCantidadTotal Then
                            Dim sCadena1 As String
                            sCadena1 = dttDetTraspasoFinal.Rows(0).Item("CodigoDeArticulo") & " - " & dttDetTraspasoFinal.Rows(0).Item("Descripcion")
                            If arrDatos.Count = 0 Then
                                ' The first reported difference writes a translated column header
                                ' and a rule before its own line. Later differences add only the
                                ' data line.
                                arrDatos.Add(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False) & Space(40) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Albaran", False) & Space(10) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Recepcion", False))
                                arrDatos.Add("____________________________________________________________________________________________________")
                                ' Columns are aligned by padding: "code - description" to 55
                                ' characters, the source quantity to 30, then the received total.
                                arrDatos.Add(sCadena1.PadRight(55, " ") & dttDetTraspasoFinal.Rows(0).Item("Cantidad").ToString.PadRight(30, " ") & oCantidadTotal.ToString)
                            Else
                                arrDatos.Add(sCadena1.PadRight(55, " ") & dttDetTraspasoFinal.Rows(0).Item("Cantidad").ToString.PadRight(30, " ") & oCantidadTotal.ToString)
                            End If
                        End If
                    Else
                        ' An article missing from the source note is reported with 0 as the note
                        ' quantity, next to its received quantity.
                        Dim sCadena1 As String
                        sCadena1 = drLineaDetalle.Item("CodigoDeArticulo") & " - " & drLineaDetalle.Item("Descripcion")
                        If arrDatos.Count = 0 Then
                            arrDatos.Add(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "Grid_Col_Articulo", False) & Space(40) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Albaran", False) & Space(10) & Aplicacion.CadenaTraducida("Generico", "Cantidad", False) & " " & Aplicacion.CadenaTraducida("Generico", "Recepcion", False))
                            arrDatos.Add("___________________________________________________________________________________________________")
                            arrDatos.Add(sCadena1.PadRight(55, " ") & "0".PadRight(30, " ") & drLineaDetalle.Item("CantidadRecepcionada").ToString)
                        Else
                            arrDatos.Add(sCadena1.PadRight(55, " ") & "0".PadRight(30, " ") & drLineaDetalle.Item("CantidadRecepcionada").ToString)
                        End If
                    End If
                End If

                'Movimientos de almacén
                '----Aquí tengo que valorar que si es escandallo o materia prima----
                sSQL = "ArticuloAlQueCompone='{0}'"
                sSQL = String.Format(sSQL, Replace(Venta.Lineas.Rows(A).Item("CodigoDeArticulo"), "'", "''"))
                ' Components are read from the Escandallos rows that name this article as the one
                ' they compose, ordered by component code.
                Dim dttComponentes As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE " & sSQL & " ORDER BY CodigoDeArticulo", False, True)

                ' An article that has components but does not track stock itself moves its
                ' components. An article that tracks stock moves itself, even if it has
                ' components. An article with neither produces no movement.
                If dttComponentes.Rows.Count > 0 AndAlso Not dttArticulos.Rows(0).Item("TratarStock") Then

                    'Enviamos componentes----
                    For C = 0 To dttComponentes.Rows.Count - 1

                        '-------------Si es un Escandallo hay que ver el artículo compuesto si trata stock...
                        Dim dttArticuloComp As DataTable
                        ' sDato acts as a flag. In the If below, 1 converts to True and 0 to
                        ' False, and AndAlso stops before Rows(0) is read when the component
                        ' article is missing.
                        Dim sDato As Integer
                        sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttComponentes.Rows(C).Item("CodigoDeArticulo"), "'", "''") & "'"
                        dttArticuloComp = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                        If dttArticuloComp IsNot Nothing AndAlso dttArticuloComp.Rows.Count > 0 Then
                            sDato = 1
                        Else
                            sDato = 0
                        End If
                        ' Components whose article is missing, or that do not track stock, are
                        ' skipped without a message.
                        If sDato AndAlso dttArticuloComp.Rows(0).Item("TratarStock") Then

                            ' Primary movement. Almacen and CodigoDeAlmacen are the own store
                            ' number, and Referencia is the other warehouse code. The document
                            ' number is Serie-Numero of the bound source note, or of the new note.
                            sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                            sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                            sSQL = sSQL & " PrecioCosteReal,CodigoDeCliente) "

                            sSQL = sSQL & " VALUES ('" & Replace(dttArticuloComp.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "',"
                            sSQL = sSQL & Aplicacion.intNumeroDeTienda & ","

                            ' The date is concatenated as text and parsed by CONVERT with style
                            ' 103, which is day/month/year. The string form of dFecha therefore
                            ' has to follow that order.
                            sSQL = sSQL & "CONVERT(Datetime,'" & dFecha & "',103),"

                            ' An outgoing transfer writes an ST/S movement that references the
                            ' origin. An entry writes an ET/E movement that references the
                            ' destination.
                            If Not EsEntrada Then
                                sSQL = sSQL & "'ST','S','" & dttAlmacenOrigen.Rows(0).Item("CodigoDeAlmacen").ToString & "',"
                            Else
                                sSQL = sSQL & "'ET','E','" & dttAlmacenDestino.Rows(0).Item("CodigoDeAlmacen").ToString & "',"
                            End If

                            If USAMPAT Then
                                sSQL = sSQL & "'" & dttTraspasoFinal.Rows(0).Item("Serie") & "-" & dttTraspasoFinal.Rows(0).Item("Numero") & "',"
                            Else
                                sSQL = sSQL & "'" & Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "-" & lNumeroDoc & "',"
                            End If

                            ' Component quantity is the recipe quantity times the quantity sold,
                            ' so 0.25 per unit with 4 sold gives 1.
                            dblInicial = dttComponentes.Rows(C).Item("Cantidad") * Venta.Lineas.Rows(A).Item("CantidadFacturada")
                            ' When the article unit and the recipe unit differ, ignoring case, and
                            ' EquivalenciasUnidades has a row for that pair, the quantity is
                            ' divided by that row's Cantidad. For example, 1 with an equivalence
                            ' of 1000 gives 0.001. Without such a row the quantity stays
                            ' unconverted.
                            If dttArticuloComp.Rows(0).Item("UnidadDeMedida") IsNot DBNull.Value AndAlso dttComponentes.Rows(C).Item("UnidadDeMedida") IsNot DBNull.Value AndAlso dttArticuloComp.Rows(0).Item("UnidadDeMedida").ToString.ToUpper <> dttComponentes.Rows(C).Item("UnidadDeMedida").ToString.ToUpper Then
                                sCadena = "UnidadArticulo = '" & Replace(dttArticuloComp.Rows(0).Item("UnidadDeMedida"), "'", "''") & "' AND UnidadEscandallo = '" & Replace(dttComponentes.Rows(C).Item("UnidadDeMedida"), "'", "''") & "'"
                                dttFactorConversion = VGSQL.ExecuteSQL2DT("SELECT * FROM EquivalenciasUnidades WHERE " & sCadena, False, True)
                                If Not dttFactorConversion Is Nothing AndAlso dttFactorConversion.Rows.Count > 0 Then
                                    dblInicial = dblInicial / dttFactorConversion.Rows(0).Item("Cantidad")
                                End If
                            End If
                            ' Numbers are sent as text with the local decimal separator replaced
                            ' by a point, so 0,001 becomes 0.001. CodigoParLotSerie is sent empty
                            ' and PLS as 0.
                            sSQL = sSQL & Replace(dblInicial, Aplicacion.sSeparadorDecimales, ".") & ",'',0,"

                            ' A null model, colour or size becomes SQL null. Other values are sent
                            ' as N'' strings with their quotes doubled.
                            If dttArticuloComp.Rows(0).Item("Modelo") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dttArticuloComp.Rows(0).Item("Modelo"), "'", "''") & "',"
                            End If
                            If dttArticuloComp.Rows(0).Item("Color") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dttArticuloComp.Rows(0).Item("Color"), "'", "''") & "',"
                            End If
                            If dttArticuloComp.Rows(0).Item("Talla") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dttArticuloComp.Rows(0).Item("Talla"), "'", "''") & "',"
                            End If
                            sSQL = sSQL & Aplicacion.intNumeroDeTienda & ","
                            ' Cost prices are sent as null or as numbers with a point as the
                            ' decimal separator.
                            If dttArticuloComp.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & Replace(dttArticuloComp.Rows(0).Item("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If
                            If dttArticuloComp.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & Replace(dttArticuloComp.Rows(0).Item("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If
                            ' CodigoDeCliente is appended without quotes, so the sale header must
                            ' hold a numeric code.
                            sSQL = sSQL & Venta.Cabecera.Rows(0).Item("CodigoDeCliente") & ")"

                            ' SQL Server returns the new identity from the same batch through
                            ' scope_identity(). SQL Server Compact runs the insert alone and then
                            ' asks for @@IDENTITY. In both cases lPosicion keeps the latest value.
                            If Aplicacion.blnSQLCompac = False Then
                                sSQL = sSQL & " ;SELECT scope_identity();"
                                lPosicion = VGSQL.ExecuteSQLScalar(sSQL, True)
                            Else
                                VGSQL.ExecuteSQL(sSQL, False, True)
                                sSQL = "SELECT @@IDENTITY"
                                lPosicion = VGSQL.ExecuteSQLScalar(sSQL, True)
                            End If

                            ' Only the identities of primary movements are appended to this list.
                            sCadeNumerosTraspaso = sCadeNumerosTraspaso & lPosicion & ","

                            '---------Si el almacén central es la tienda origen, no se ha enviado pero debemos ponerlo como un envío y una recepción----------
                            If Aplicacion.dttTienda.Rows(0).Item("ModoConexion") = 1 AndAlso Not EsEntrada AndAlso ((Not dttAlmacenCentral Is Nothing AndAlso dttAlmacenCentral.Rows.Count > 0 AndAlso dttAlmacenCentral.Rows(0).Item("NumeroDeTienda") = intAlmacenO) OrElse dttTiendaOrigen Is Nothing OrElse dttTiendaOrigen.Rows.Count = 0 OrElse (Not dttAlmacenDevolucion Is Nothing AndAlso dttAlmacenDevolucion.Rows.Count > 0 AndAlso dttAlmacenDevolucion.Rows(0).Item("CodigoDeAlmacen") = intAlmacenO) OrElse Not dttAlmacenOrigen.Rows(0).Item("TratarTransito") OrElse Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenTransito") Is DBNull.Value OrElse Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenTransito").ToString = "") Then
                                ' Mirror entry movement. It is written only in connection mode 1,
                                ' only for outgoing transfers, and only when one of these holds:
                                ' the origin is the central store, the origin is not in Tiendas,
                                ' the origin is the return warehouse, the origin does not handle
                                ' transit, or the company has no transit warehouse. Its identity
                                ' updates lPosicion but is not added to sCadeNumerosTraspaso.
                                sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                                sSQL = sSQL & " PrecioCosteReal,CodigoDeCliente) "

                                sSQL = sSQL & " VALUES ('" & Replace(dttArticuloComp.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "',"
                                ' Unlike in the primary movement, Almacen here is the origin
                                ' warehouse code, while CodigoDeAlmacen stays the own store
                                ' number.
                                sSQL = sSQL & dttAlmacenOrigen.Rows(0).Item("CodigoDeAlmacen") & ","

                                sSQL = sSQL & "CONVERT(Datetime,'" & dFecha & "',103),"

                                sSQL = sSQL & "'ET','E','" & dttAlmacenDestino.Rows(0).Item("CodigoDeAlmacen").ToString & "',"
                                If USAMPAT Then
                                    sSQL = sSQL & "'" & dttTraspasoFinal.Rows(0).Item("Serie") & "-" & dttTraspasoFinal.Rows(0).Item("Numero") & "',"
                                Else
                                    sSQL = sSQL & "'" & Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "-" & lNumeroDoc & "',"
                                End If

                                ' Reuses the converted component quantity computed for the primary
                                ' movement.
                                sSQL = sSQL & Replace(dblInicial, Aplicacion.sSeparadorDecimales, ".") & ",'',0,"

                                If dttArticuloComp.Rows(0).Item("Modelo") Is DBNull.Value Then
                                    sSQL = sSQL & "null,"
                                Else
                                    sSQL = sSQL & "N'" & Replace(dttArticuloComp.Rows(0).Item("Modelo"), "'", "''") & "',"
                                End If
                                If dttArticuloComp.Rows(0).Item("Color") Is DBNull.Value Then
                                    sSQL = sSQL & "null,"
                                Else
                                    sSQL = sSQL & "N'" & Replace(dttArticuloComp.Rows(0).Item("Color"), "'", "''") & "',"
                                End If
                                If dttArticuloComp.Rows(0).Item("Talla") Is DBNull.Value Then
                                    sSQL = sSQL & "null,"
                                Else
                                    sSQL = sSQL & "N'" & Replace(dttArticuloComp.Rows(0).Item("Talla"), "'", "''") & "',"
                                End If
                                sSQL = sSQL & Aplicacion.intNumeroDeTienda & ","
                                If dttArticuloComp.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                                    sSQL = sSQL & "null,"
                                Else
                                    sSQL = sSQL & Replace(dttArticuloComp.Rows(0).Item("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                                End If
                                If dttArticuloComp.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                                    sSQL = sSQL & "null,"
                                Else
                                    sSQL = sSQL & Replace(dttArticuloComp.Rows(0).Item("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                                End If
                                sSQL = sSQL & Venta.Cabecera.Rows(0).Item("CodigoDeCliente") & ")"

                                If Aplicacion.blnSQLCompac = False Then
                                    sSQL = sSQL & " ;SELECT scope_identity();"
                                    lPosicion = VGSQL.ExecuteSQLScalar(sSQL, True)
                                Else
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                    sSQL = "SELECT @@IDENTITY"
                                    lPosicion = VGSQL.ExecuteSQLScalar(sSQL, True)
                                End If
                            End If
                        End If
                    Next C

                ElseIf dttArticulos.Rows(0).Item("TratarStock") Then
                    ' Direct movement for a stock-tracked article. It uses the same column layout
                    ' as the component insert, with the sold quantity left unconverted and the
                    ' article's own model, colour, size and costs.
                    sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                    sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                    sSQL = sSQL & " PrecioCosteReal,CodigoDeCliente) "

                    sSQL = sSQL & " VALUES ('" & Replace(Venta.Lineas.Rows(A).Item("CodigoDeArticulo"), "'", "''") & "',"
                    sSQL = sSQL & Aplicacion.intNumeroDeTienda & ","

                    sSQL = sSQL & "CONVERT(Datetime,'" & dFecha & "',103),"

                    If Not EsEntrada Then
                        sSQL = sSQL & "'ST','S','" & dttAlmacenOrigen.Rows(0).Item("CodigoDeAlmacen").ToString & "',"
                    Else
                        sSQL = sSQL & "'ET','E','" & dttAlmacenDestino.Rows(0).Item("CodigoDeAlmacen").ToString & "',"
                    End If

                    If USAMPAT Then
                        sSQL = sSQL & "'" & dttTraspasoFinal.Rows(0).Item("Serie") & "-" & dttTraspasoFinal.Rows(0).Item("Numero") & "',"
                    Else
                        sSQL = sSQL & "'" & Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "-" & lNumeroDoc & "',"
                    End If

                    ' CantidadFacturada goes in directly, after the decimal separator swap.
                    sSQL = sSQL & Replace(Venta.Lineas.Rows(A).Item("CantidadFacturada"), Aplicacion.sSeparadorDecimales, ".") & ",'',0,"

                    If dttArticulos.Rows(0).Item("Modelo") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttArticulos.Rows(0).Item("Modelo"), "'", "''") & "',"
                    End If
                    If dttArticulos.Rows(0).Item("Color") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttArticulos.Rows(0).Item("Color"), "'", "''") & "',"
                    End If
                    If dttArticulos.Rows(0).Item("Talla") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttArticulos.Rows(0).Item("Talla"), "'", "''") & "',"
                    End If
                    sSQL = sSQL & Aplicacion.intNumeroDeTienda & ","
                    If dttArticulos.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(dttArticulos.Rows(0).Item("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If dttArticulos.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(dttArticulos.Rows(0).Item("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    sSQL = sSQL & Venta.Cabecera.Rows(0).Item("CodigoDeCliente") & ")"

                    If Aplicacion.blnSQLCompac = False Then
                        sSQL = sSQL & " ;SELECT scope_identity();"
                        lPosicion = VGSQL.ExecuteSQLScalar(sSQL, True)
                    Else
                        VGSQL.ExecuteSQL(sSQL, False, True)
                        sSQL = "SELECT @@IDENTITY"
                        lPosicion = VGSQL.ExecuteSQLScalar(sSQL, True)
                    End If

                    sCadeNumerosTraspaso = sCadeNumerosTraspaso & lPosicion & ","

                    '---------Si el almacén central es la tienda origen, no se ha enviado pero debemos ponerlo como un envío y una recepción----------
                    If Aplicacion.dttTienda.Rows(0).Item("ModoConexion") = 1 AndAlso Not EsEntrada AndAlso ((Not dttAlmacenCentral Is Nothing AndAlso dttAlmacenCentral.Rows.Count > 0 AndAlso dttAlmacenCentral.Rows(0).Item("NumeroDeTienda") = intAlmacenO) OrElse dttTiendaOrigen Is Nothing OrElse dttTiendaOrigen.Rows.Count = 0 OrElse (Not dttAlmacenDevolucion Is Nothing AndAlso dttAlmacenDevolucion.Rows.Count > 0 AndAlso dttAlmacenDevolucion.Rows(0).Item("CodigoDeAlmacen") = intAlmacenO) OrElse Not dttAlmacenOrigen.Rows(0).Item("TratarTransito") OrElse Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenTransito") Is DBNull.Value OrElse Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenTransito").ToString = "") Then
                        ' Mirror entry movement for the article itself, written under the same
                        ' condition as for components.
                        sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                        sSQL = sSQL & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                        sSQL = sSQL & " PrecioCosteReal,CodigoDeCliente) "

                        sSQL = sSQL & " VALUES ('" & Replace(Venta.Lineas.Rows(A).Item("CodigoDeArticulo"), "'", "''") & "',"
                        sSQL = sSQL & dttAlmacenOrigen.Rows(0).Item("CodigoDeAlmacen") & ","

                        sSQL = sSQL & "CONVERT(Datetime,'" & dFecha & "',103),"

                        sSQL = sSQL & "'ET','E','" & dttAlmacenDestino.Rows(0).Item("CodigoDeAlmacen").ToString & "',"
                        If USAMPAT Then
                            sSQL = sSQL & "'" & dttTraspasoFinal.Rows(0).Item("Serie") & "-" & dttTraspasoFinal.Rows(0).Item("Numero") & "',"
                        Else
                            sSQL = sSQL & "'" & Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "-" & lNumeroDoc & "',"
                        End If

                        sSQL = sSQL & Replace(Venta.Lineas.Rows(A).Item("CantidadFacturada"), Aplicacion.sSeparadorDecimales, ".") & ",'',0,"

                        If dttArticulos.Rows(0).Item("Modelo") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(dttArticulos.Rows(0).Item("Modelo"), "'", "''") & "',"
                        End If
                        If dttArticulos.Rows(0).Item("Color") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(dttArticulos.Rows(0).Item("Color"), "'", "''") & "',"
                        End If
                        If dttArticulos.Rows(0).Item("Talla") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(dttArticulos.Rows(0).Item("Talla"), "'", "''") & "',"
                        End If
                        sSQL = sSQL & Aplicacion.intNumeroDeTienda & ","
                        If dttArticulos.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & Replace(dttArticulos.Rows(0).Item("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If dttArticulos.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & Replace(dttArticulos.Rows(0).Item("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        sSQL = sSQL & Venta.Cabecera.Rows(0).Item("CodigoDeCliente") & ")"

                        If Aplicacion.blnSQLCompac = False Then
                            sSQL = sSQL & " ;SELECT scope_identity();"
                            lPosicion = VGSQL.ExecuteSQLScalar(sSQL, True)
                        Else
                            VGSQL.ExecuteSQL(sSQL, False, True)
                            sSQL = "SELECT @@IDENTITY"
                            lPosicion = VGSQL.ExecuteSQLScalar(sSQL, True)
                        End If

                    End If
                    '------fin insert movimiento
                End If
            Next A

            'Ver si ha habido diferencias...
            If arrDatos.Count > 0 Then
                ' Differences are written to a text file in the application folder and opened in
                ' Notepad. Process.Start does not wait, so the question below appears while the
                ' file is still open.
                Dim sFich As String = Aplicacion.strDirectorioAplicacion & "DiferenciasAlbaranes.txt"
                Helpers.DAL.Rutinas.EscribeAFichero(sFich, arrDatos)
                Process.Start("notepad.exe", sFich)

                ' Answering No rolls back the detail updates and movements and returns False.
                ' Answering Yes goes on to save the note.
                If XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmRecepcionAlbaranes", "msg_Confirmar", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                    Else
                        Aplicacion.TransactionCobrarSQL.Rollback()
                    End If
                    Cursor = Cursors.Default
                    bResultado = False
                    GoTo finalizar
                End If
            End If

            ' Online mode. The web service receives the header, the lines and the movement
            ' identity list. The local transaction is committed only if the service reports
            ' success, and rolled back otherwise.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineTraspasos") Then
                Cursor = Helpers.DAL.Rutinas.CargarCursorWS(True)
                If Not Helpers.DAL.Rutinas.InsertarAlbaranDeTraspasoWS(dttAlbaranTraspaso, dttDetTraspaso, sCadeNumerosTraspaso) Then
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                    Else
                        Aplicacion.TransactionCobrarSQL.Rollback()
                    End If
                    Cursor = Cursors.Default
                    bResultado = False
                    GoTo finalizar
                Else
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Commit()
                    Else
                        Aplicacion.TransactionCobrarSQL.Commit()
                    End If
                End If
            Else
                'Ver si es una entrada por recepción parcial...
                If Not USAMPAT Then
                    ' With no bound source note, the new note is inserted locally inside the open
                    ' transaction, and a failure rolls everything back.
                    Cursor = Cursors.WaitCursor
                    If Not Helpers.DAL.Rutinas.InsertarAlbaranDeTraspasoLocal(dttAlbaranTraspaso, dttDetTraspaso) Then
                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        Cursor = Cursors.Default
                        bResultado = False
                        GoTo finalizar
                    End If
                End If

                '----------Actualizo a averiado el traspaso origen---
                If USAMPAT Then
                    ' A bound source note is not duplicated. Instead it is flagged as received and
                    ' EnviadoACentral is reset to 0, inside the same transaction.
                    sCadena = "UPDATE AlbaranTraspaso SET Recepcionado=1, EnviadoACentral=0 WHERE Numero={0} AND Año={1} AND Serie='{2}'"
                    sCadena = String.Format(sCadena, dttTraspasoFinal.Rows(0).Item("Numero"), dttTraspasoFinal.Rows(0).Item("Año"), dttTraspasoFinal.Rows(0).Item("Serie"))
                    VGSQL.ExecuteSQL(sCadena, False, True)
                End If

                ' This commit covers the source-note detail updates, the movements, the local
                ' insert and the flagging of the source note done above.
                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Commit()
                Else
                    Aplicacion.TransactionCobrarSQL.Commit()
                End If

                ' Runs after the commit, outside the transaction. It rewrites CodigoDeCuenta with
                ' its own value on the new note's row, matched by lNumeroDoc, the year of dFecha
                ' and the store series.
                sCadena = "UPDATE AlbaranTraspaso SET CodigoDeCuenta=CodigoDeCuenta WHERE Numero={0} AND Año={1} AND Serie='{2}'"
                sCadena = String.Format(sCadena, lNumeroDoc, Year(dFecha), Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"))
                VGSQL.ExecuteSQL(sCadena, False, True)

                'Auditoria de creación
                Try
                    ' Only the last movement inserted is audited, using its type and document
                    ' number. A failure here is only logged and does not change the result.
                    If lPosicion > 0 Then
                        Dim dttMov As DataTable
                        dttMov = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosAlmacen WHERE Posicion=" & lPosicion, False, True)
                        If Not dttMov Is Nothing AndAlso dttMov.Rows.Count > 0 Then
                            Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Traspasar", False).ToUpper, dttMov.Rows(0).Item("TipoDeMovimiento"), dttMov.Rows(0).Item("NumeroDocumento"), "A")
                        End If
                    End If
                Catch ex As Exception
                    Aplicacion.GuardarError(Now.ToString & " -> Error GrabarAuditoria : " & ex.Message, "")
                End Try
            End If

            Cursor = Cursors.Default

        Catch ex As Exception
            ' Any exception in the block marks failure, rolls back the transaction selected by
            ' blnSQLCompac, shows the message and logs it. Execution then falls through to the
            ' print-data block.
            bResultado = False
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Rollback()
            Else
                Aplicacion.TransactionCobrarSQL.Rollback()
            End If
            Cursor = Cursors.Default
            XtraMessageBox.Show("Error Generando Movimientos de Traspaso: " & ex.Message, "Error", MessageBoxButtons.OK)
            Aplicacion.GuardarError(Now.ToString & " -> Error Generando Movimientos de Traspas : " & ex.Message, "")
        End Try

        ' Runs after success and after a caught failure, but not after the GoTo exits. It fills
        ' the print-only columns of each detail row, and its errors are only logged.
        Try
            '-------Obtener los datos de impresión--------------------------------------------------
            If Parametros.Impresion.Ticket.blnDescripcionExtendida Then
                sError = ""
                ' Despite its name, sError holds the query text here. Its {0} placeholder takes
                ' each line's article code, with quotes doubled.
                sError = sError & "SELECT Articulos.CodigoDeArticulo, "
                sError = sError & "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
                sError = sError & "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
                sError = sError & "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
                sError = sError & "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
                sError = sError & "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
                sError = sError & "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
                sError = sError & "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
                sError = sError & "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
                sError = sError & "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
                sError = sError & "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
                sError = sError & "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla "
                sError = sError & "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
                sError = sError & "     Fabricantes RIGHT OUTER JOIN "
                sError = sError & "     Articulos LEFT OUTER JOIN "
                sError = sError & "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "
                ' When the manufacturer-brand hierarchy is active, brands are matched on
                ' manufacturer and brand together. Otherwise they are matched on brand alone.
                If Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca Then
                    sError = sError & "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                Else
                    sError = sError & "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                End If
                ' Likewise, subfamilies are matched on family and subfamily together, or on
                ' subfamily alone, depending on the family hierarchy setting.
                If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
                    sError = sError & "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                Else
                    sError = sError & "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                End If
                sError = sError & "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
                sError = sError & "WHERE Articulos.CodigoDeArticulo = '{0}' "
                For A = 0 To dttDetTraspaso.Rows.Count - 1
                    dttDatosArticulo = VGSQL.ExecuteSQL2DT(String.Format(sError, Replace(dttDetTraspaso.Rows(A).Item("CodigoDeArticulo"), "'", "''")), False, True)
                    ' An article that is not found gets empty strings in every descriptive column,
                    ' so these columns are filled in either case.
                    If dttDatosArticulo.Rows.Count > 0 Then
                        dttDetTraspaso.Rows(A).Item("FabricantesFabricante") = dttDatosArticulo.Rows(0).Item("FabricantesFabricante")
                        dttDetTraspaso.Rows(A).Item("FabricantesNombre") = dttDatosArticulo.Rows(0).Item("FabricantesNombre")
                        dttDetTraspaso.Rows(A).Item("FamiliasDeArticulosCodigoDeFamilia") = dttDatosArticulo.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                        dttDetTraspaso.Rows(A).Item("DescripcionFamilia") = dttDatosArticulo.Rows(0).Item("DescripcionFamilia")
                        dttDetTraspaso.Rows(A).Item("ArticulosSubfamilia") = dttDatosArticulo.Rows(0).Item("ArticulosSubfamilia")
                        dttDetTraspaso.Rows(A).Item("DescripcionSubFamilia") = dttDatosArticulo.Rows(0).Item("DescripcionSubFamilia")
                        dttDetTraspaso.Rows(A).Item("ArticulosMarca") = dttDatosArticulo.Rows(0).Item("ArticulosMarca")
                        dttDetTraspaso.Rows(A).Item("DescripcionMarca") = dttDatosArticulo.Rows(0).Item("DescripcionMarca")

                        ' Colour and size are overwritten with the joined values, replacing the
                        ' ones copied from the article earlier.
                        dttDetTraspaso.Rows(A).Item("Color") = dttDatosArticulo.Rows(0).Item("Color")
                        dttDetTraspaso.Rows(A).Item("DescripcionColor") = dttDatosArticulo.Rows(0).Item("DescripcionColor")
                        dttDetTraspaso.Rows(A).Item("Talla") = dttDatosArticulo.Rows(0).Item("Talla")
                    Else
                        dttDetTraspaso.Rows(A).Item("FabricantesFabricante") = ""
                        dttDetTraspaso.Rows(A).Item("FabricantesNombre") = ""
                        dttDetTraspaso.Rows(A).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                        dttDetTraspaso.Rows(A).Item("DescripcionFamilia") = ""
                        dttDetTraspaso.Rows(A).Item("ArticulosSubfamilia") = ""
                        dttDetTraspaso.Rows(A).Item("DescripcionSubFamilia") = ""
                        dttDetTraspaso.Rows(A).Item("ArticulosMarca") = ""
                        dttDetTraspaso.Rows(A).Item("DescripcionMarca") = ""

                        dttDetTraspaso.Rows(A).Item("Color") = ""
                        dttDetTraspaso.Rows(A).Item("DescripcionColor") = ""
                        dttDetTraspaso.Rows(A).Item("Talla") = ""
                    End If
                Next
            Else
                ' Without extended descriptions, manufacturer, family, subfamily and brand stay
                ' empty. Only colour, size and colour description are looked up, with one scalar
                ' query each.
                For A = 0 To dttDetTraspaso.Rows.Count - 1
                    dttDetTraspaso.Rows(A).Item("FabricantesFabricante") = ""
                    dttDetTraspaso.Rows(A).Item("FabricantesNombre") = ""
                    dttDetTraspaso.Rows(A).Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                    dttDetTraspaso.Rows(A).Item("DescripcionFamilia") = ""
                    dttDetTraspaso.Rows(A).Item("ArticulosSubfamilia") = ""
                    dttDetTraspaso.Rows(A).Item("DescripcionSubFamilia") = ""
                    dttDetTraspaso.Rows(A).Item("ArticulosMarca") = ""
                    dttDetTraspaso.Rows(A).Item("DescripcionMarca") = ""

                    sCadena = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Color IS NULL THEN '' ELSE Color END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttDetTraspaso.Rows(A).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                    ' When the article row is missing, the scalar returns Nothing, which is stored
                    ' as an empty string.
                    dttDetTraspaso.Rows(A).Item("Color") = IIf(sCadena Is Nothing, "", sCadena)

                    sCadena = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Talla IS NULL THEN '' ELSE Talla END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttDetTraspaso.Rows(A).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                    dttDetTraspaso.Rows(A).Item("Talla") = IIf(sCadena Is Nothing, "", sCadena)

                    ' The colour description is looked up with the colour code stored just above,
                    ' so this lookup must stay after the colour one.
                    sCadena = VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM Colores WHERE IdColor='" & Replace(dttDetTraspaso.Rows(A).Item("Color"), "'", "''") & "'", True)
                    dttDetTraspaso.Rows(A).Item("DescripcionColor") = IIf(sCadena Is Nothing, "", sCadena)

                Next
            End If
            '-------FIN Obtener los datos de impresión--------------------------------------------------

        Catch ex As Exception
            Aplicacion.GuardarError(Now.ToString & " -> Error GenerandodatosImpresion : " & ex.Message, "")
        End Try

        Cursor = Cursors.Default

' Every path, including the GoTo exits, returns through this label with the current bResultado.
finalizar:

        Return bResultado

    End Function

    ''' <summary>
    ''' Key dispatcher shared by the form's KeyDown and the four buttons, which pass their
    ''' configured key. It returns False for keys it does not handle, so those keys keep their
    ''' normal processing.
    ''' </summary>
    Private Overloads Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean

        Dim Handled As Boolean = True

        ' The Case values are configured keys, compared in order against the full KeyData
        ' including modifiers, so Ctrl plus a key does not match the bare key.
        Select Case Key

            Case Parametros.Navegacion.keySalir
                ' Setting DialogResult on a modal form closes it.
                DialogResult = Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyAnterior
                ' Moves the grid focus and reopens its editor. The column caption is not refreshed
                ' here, only when the grid is clicked.
                GridView.MovePrev()
                Grid.ShowAndSelectEditor(GridView)

            Case Parametros.Navegacion.keySiguiente
                GridView.MoveNext()
                Grid.ShowAndSelectEditor(GridView)

            Case Parametros.Navegacion.keyAceptar
                If Parametros.General.Configuracion.blnUtilizarLog Then
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Inicio GeneraMovimientosTraspaso")
                End If

                If EsEntrada Then
                    ' Entries require a note number, so an empty or zero value is rejected before
                    ' any work. The button, already disabled by the click handler, is enabled
                    ' again.
                    If txtAlbaran.Text = "" OrElse CDbl(txtAlbaran.Text) = 0 Then
                        XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NumeroAlbaran", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        BtAceptar.Enabled = True
                        GoTo finalizar
                    End If
                End If

                ' The button is disabled so that a second press cannot start another transfer
                ' while this one runs.
                BtAceptar.Enabled = False
                If GeneraMovimientosTraspaso() Then
                    If Parametros.General.Configuracion.blnUtilizarLog Then
                        CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   GeneraMovimientosTraspaso realizado OK")
                    End If
                    Cursor = Cursors.WaitCursor
                    ' DoEvents lets the wait cursor appear before printing starts.
                    Application.DoEvents()
                    ' Prints the two tables filled by the call, and then OK closes the form. On
                    ' failure the button is enabled again and the form stays open.
                    Helpers.DAL.Rutinas.ImprimirAlbaranTraspaso(dttAlbaranTraspaso, dttDetTraspaso, EsEntrada, True)
                    Cursor = Cursors.Default
                    DialogResult = Windows.Forms.DialogResult.OK
                Else
                    BtAceptar.Enabled = True
                End If

            Case Else
                Handled = False

        End Select

finalizar:

        Return Handled

    End Function

#Region "Eventos del formulario"

    ''' <summary>
    ''' Lays out the controls for the current form size: buttons in a column on the right, with the
    ''' grid filling the rest. Example for a 1024 by 768 form that is not a PDA: buttons are 102
    ''' wide (Int of 102.4) at Left 912, and the grid is 892 wide. For an entry the grid gets Top 60
    ''' and Height 658.
    ''' </summary>
    Private Sub PosicionaControles()

        ' A PDA gets wider buttons, a seventh of the form width instead of a tenth.
        If Aplicacion.dttCaja.Rows(0).Item("Pda") Then
            BtAnterior.Width = Int(Width / 7)
        Else
            BtAnterior.Width = Int(Width / 10)
        End If

        BtSiguiente.Width = BtAnterior.Width
        BtAceptar.Width = BtAnterior.Width
        BtSalir.Width = BtAnterior.Width

        ' All four buttons share one width and one left edge, placed 10 pixels in from the form's
        ' right edge.
        BtAnterior.Left = Width - BtAnterior.Width - 10
        BtSiguiente.Left = BtAnterior.Left
        BtAceptar.Left = BtAnterior.Left
        BtSalir.Left = BtAnterior.Left

        With GC
            If EsEntrada Then
                .Top = 60
            Else
                .Top = 12
            End If
            .Left = 10
            .Width = Width - BtAnterior.Width - 30
            .Height = Height - .Top - 50
        End With

        ' The number box starts 10 pixels after its label. Its width is the grid width minus its
        ' left, so its right edge lands at x equal to the grid width, 10 pixels short of the
        ' grid's right edge.
        txtAlbaran.Left = lbCodigo.Left + lbCodigo.Width + 10
        txtAlbaran.Width = GC.Width - txtAlbaran.Left

    End Sub

    ''' <summary>
    ''' The form is sized to the full screen first, because PosicionaControles derives every size
    ''' from Width and Height.
    ''' </summary>
    Private Sub frmTraspasoTiendas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Width = Screen.GetBounds(Me).Width
        Me.Height = Screen.GetBounds(Me).Height
        Me.Top = 0
        Me.Left = 0

        PosicionaControles()
        PreparaLayout()

        InitData()

        ' ForceInitialize makes the grid build its rows now, so the focused row can be selected
        ' and its name read for the caption.
        GC.ForceInitialize()

        GridView.SelectRow(GridView.FocusedRowHandle)

        ' The Nombre column caption shows the direction label followed by the name of the
        ' currently focused warehouse.
        If EsEntrada Then
            GridView.Columns("Nombre").Caption = Aplicacion.CadenaTraducida(Me.Name, "TiendaOrigen", False) & Space(5) & "-->" & Space(4) & GridView.GetRowCellValue(GridView.FocusedRowHandle, "Nombre")
        Else
            GridView.Columns("Nombre").Caption = Aplicacion.CadenaTraducida(Me.Name, "TiendaDestino", False) & Space(5) & "-->" & Space(4) & GridView.GetRowCellValue(GridView.FocusedRowHandle, "Nombre")
        End If
    End Sub

    Private Sub frmTraspasoTiendas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Handled is set only for keys that ProcesaTecla recognises.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    ''' <summary>
    ''' Re-reads the focused row after a click, so the caption follows the selection.
    ''' </summary>
    Private Sub GridView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView.Click
        If EsEntrada Then
            GridView.Columns("Nombre").Caption = Aplicacion.CadenaTraducida(Me.Name, "TiendaOrigen", False) & Space(5) & "-->" & Space(4) & GridView.GetRowCellValue(GridView.FocusedRowHandle, "Nombre")
        Else
            GridView.Columns("Nombre").Caption = Aplicacion.CadenaTraducida(Me.Name, "TiendaDestino", False) & Space(5) & "-->" & Space(4) & GridView.GetRowCellValue(GridView.FocusedRowHandle, "Nombre")
        End If
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' The button is disabled before dispatch. ProcesaTecla enables it again when validation
        ' fails or the transfer does not succeed.
        BtAceptar.Enabled = False
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Each button reuses the key handling, so it behaves exactly like its configured key.
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub BtAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAnterior.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAnterior)
    End Sub

    Private Sub BtSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSiguiente.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySiguiente)
    End Sub

#End Region

End Class
