' Shows the dining tables of one room as a paged grid of DevExpress buttons and reports which
' table was clicked. Load, Reinicializar and CargarBarra share one sequence: read the grid size
' from Secciones, create the buttons (InicializaBotones), bring Mesas and TPVVentasEnReposo into
' line and load dttMesas (CargaDatos), then fill the buttons from dttMesas starting at
' intPrimeraMesaDisplay (MuestraBotones). When there are more tables than slots, the last slot
' becomes a next-page button. Clicking it calls MuestraBotones again, which continues from where
' the previous page stopped and wraps to the first table after the last page. Any other button
' raises Click with that table's number as its key. Grid size, button size, dttMesas and the page
' position are fields shared by all of these methods, so the order of calls matters.
Option Explicit On

Imports System.Drawing.Printing
Imports DevExpress.XtraEditors

Public Class BarraMesas
    Inherits DevExpress.XtraEditors.XtraUserControl
    ''' <summary>
    ''' Key placed on the next-page button so that btnMesa and ClickEtiqueta can tell it apart from
    ''' a table number.
    ''' </summary>
    Const strBotonPaginaSiguiente As String = "~>>~"
    ''' <summary>
    ''' Raised for a table button only, with the button as sender and the table's Mesa value as the
    ''' key; page-turning clicks never raise it.
    ''' </summary>
    Public Event Click(ByVal sender As Object, ByVal e As BarraMesasEventArgs)

    ''' <summary>
    ''' Button slots in row-major order: the slot for row y and column x is at index y * intColumnas
    ''' + x, and the last slot doubles as the next-page button.
    ''' </summary>
    Private aBotones() As BotonMesa
    Private intColumnas As Integer
    Private intFilas As Integer
    Private intAnchoBoton As Integer
    Private intAltoBoton As Integer

    ''' <summary>
    ''' Tables for the current room from the final SELECT in CargaDatos, plus the
    ''' DescripcionSituacion column that CargaDatos computes.
    ''' </summary>
    Private dttMesas As DataTable
    ''' <summary>
    ''' Index into dttMesas of the first table on the next page that MuestraBotones draws;
    ''' MuestraBotones advances it and callers reset it to 0 before the first page.
    ''' </summary>
    Private intPrimeraMesaDisplay As Integer
    Private strMesaSituacionAbierta, strMesaSituacionEnUso, strMesaObservacionesEnEstaCaja, strMesaObservacionesEnOtraCaja As String

    ''' <summary>
    ''' Set by CargaDatos to the number of rows loaded into dttMesas.
    ''' </summary>
    Private iNumeroDeMesasCreadas As Integer
    ''' <summary>
    ''' Created the first time the next-page button is drawn and reused on later pages.
    ''' </summary>
    Private fntBotonPaginaSiguiente As System.Drawing.Font

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.intColumnas = 4
        ' Defaults for the grid and button size; Load and Resize replace them with values from
        ' Secciones or the form parameters.
        Me.intFilas = 1
        Me.intAnchoBoton = 70
        Me.intAltoBoton = 70

    End Sub

#End Region

    Public Property NumeroDeMesasCreadas() As Integer
        Get
            Return Me.iNumeroDeMesasCreadas
        End Get
        Set(ByVal Value As Integer)
            Me.iNumeroDeMesasCreadas = Value
        End Set
    End Property

    ''' <summary>
    ''' Doubles single quotes so that the value can sit inside a quoted SQL literal; Nothing and
    ''' DBNull both give an empty string.
    ''' </summary>
    Private Function TextoSQL(ByVal oValor As Object) As String
        If oValor Is Nothing OrElse oValor Is System.DBNull.Value Then
            Return ""
        End If
        Return oValor.ToString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Removes lines in TPVVentasEnReposoLin whose (SeccionId, Mesa, NumeroDeTienda) has no
    ''' matching row in Mesas, then deletes the TPVVentasEnReposo headers that match sWHERE.
    ''' </summary>
    Private Sub EliminarVentasEnReposo(ByVal sWHERE As String)

        Dim sSQL As String
        Dim dttAuxiliar As DataTable
        Dim i As Integer

        ' With blnSQLCompac set, the orphan lines are selected first and each one is deleted by
        ' NumeroDeTienda, NumeroDeCaja, Mesa and Contador; the other branch does the same work
        ' with a single DELETE that joins Mesas.
        If blnSQLCompac = True Then
            sSQL = "SELECT * FROM TPVVentasEnReposoLin LEFT OUTER JOIN  Mesas ON TPVVentasEnReposoLin.SeccionId = Mesas.Salon AND "
            sSQL = sSQL + " TPVVentasEnReposoLin.Mesa = Mesas.Mesa And  TPVVentasEnReposoLin.NumeroDeTienda = Mesas.NumeroDeTienda "
            sSQL = sSQL + " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "
            dttAuxiliar = VGSQL.ExecuteSQL2DT(sSQL, False, True)

            For i = 0 To dttAuxiliar.Rows.Count - 1
                sSQL = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda=" & dttAuxiliar.Rows(i)("NumeroDeTienda")
                sSQL = sSQL & " AND NumeroDeCaja=" & dttAuxiliar.Rows(i)("NumeroDeCaja")
                sSQL = sSQL & " AND Mesa=" & dttAuxiliar.Rows(i)("Mesa")
                sSQL = sSQL & " AND Contador=" & dttAuxiliar.Rows(i)("Contador")
                VGSQL.ExecuteSQL(sSQL, False, True)
            Next
        Else
            ' Because of the LEFT OUTER JOIN, Mesas columns are NULL exactly when no table
            ' matches, so only lines without a table are deleted.
            sSQL = "DELETE FROM TPVVentasEnReposoLin FROM TPVVentasEnReposoLin LEFT OUTER JOIN  Mesas ON TPVVentasEnReposoLin.SeccionId = Mesas.Salon AND "
            sSQL = sSQL + " TPVVentasEnReposoLin.Mesa = Mesas.Mesa And  TPVVentasEnReposoLin.NumeroDeTienda = Mesas.NumeroDeTienda "
            sSQL = sSQL + " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "
            VGSQL.ExecuteSQL(sSQL, False, True)
        End If

        ' Only the headers matching the caller's filter are removed; lines were removed by the
        ' orphan test above, not by this filter.
        VGSQL.ExecuteSQL2DT("DELETE  FROM TPVVentasEnReposo WHERE " & sWHERE, False, True)


    End Sub

    ''' <summary>
    ''' Makes sure every table in Mesas for the room has a header in TPVVentasEnReposo, creates
    ''' default tables when the room has none, then loads dttMesas and gives each row a readable
    ''' status.
    ''' </summary>
    Private Sub CargaDatos(Optional ByVal sSala As String = "")

        Dim intI As Integer
        Dim sSQL As String
        sSQL = "SELECT TPVVentasEnReposo.NumeroDeTienda, TPVVentasEnReposo.Mesa, TPVVentasEnReposo.NumeroDeCaja, "
        sSQL = sSQL & "TPVVentasEnReposo.Capacidad, TPVVentasEnReposo.Situacion, TPVVentasEnReposo.CodigoDeVendedorUltimo AS CodigoDeVendedor, "
        sSQL = sSQL & "TPVVentasEnReposo.SeccionId as Salon,TPVVentasEnReposo.Observaciones as NombreMesa, NumeroDeDocumento, "
        sSQL = sSQL & "Vendedores.Nombre, TipoDeDocumento, DocumentoImpreso FROM TPVVentasEnReposo "

        Try

            Dim SQLWHERE, strWHERE2 As String
            Dim i, intTotal As Integer
            Dim dttAux, dttCopiaMesas, dttAux2 As DataTable
            Dim sSQLAux, sTarifa As String


            ' Two filters are built because the same store, box and room are stored in different
            ' columns: NumeroDeCaja and SeccionId in TPVVentasEnReposo, Caja and Salon in Mesas;
            ' with the all-boxes option the box condition is dropped from both.
            If Aplicacion.blnMostrarVentasDeTodasLasCajas = False Then
                SQLWHERE = "NumeroDeTienda = " & intNumeroDeTienda & " And NumeroDeCaja=" & intNumeroDeCaja
                strWHERE2 = "(NumeroDeTienda = " & intNumeroDeTienda & ") And (Caja=" & intNumeroDeCaja & " )"
            Else
                SQLWHERE = "NumeroDeTienda = " & intNumeroDeTienda
                strWHERE2 = "(NumeroDeTienda = " & intNumeroDeTienda & ")"
            End If

            ' An empty sSala still adds a condition, so only rows whose room is the empty string
            ' match.
            SQLWHERE = SQLWHERE & " AND SeccionId='" & TextoSQL(sSala) & "'"
            strWHERE2 = strWHERE2 & " AND Salon='" & TextoSQL(sSala) & "'"

            ' Both tables are ordered by Mesa; the code after this compares only their row counts,
            ' not individual tables.
            dttCopiaMesas = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE " & strWHERE2 & " ORDER BY Mesa", False, True)
            'Para cada mesa en la bd Mesas que no tenga su correspondiente en VentasEnReposo creamos una situacion libre
            dttAux2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE " & SQLWHERE & " ORDER BY Mesa", False, True)

            ' With no tables for this room, any headers left for it are deleted and one table is
            ' created per grid slot; for example 2 rows by 4 columns gives tables 1 to 8, each
            ' named after its number, with capacity 1 and client intCajaClienteHabitual.
            If dttCopiaMesas.Rows.Count = 0 Then
                ' Como no hay cargadas mesas para el TPV, vamos a autorrellenar
                'existe alguna ventadesario sin seccion_id y por tanto las mesas no son las que deberian salir por pantalla
                ' Vamos a borrarlas y crearlas de nuevo
                If dttAux2.Rows.Count > 0 Then
                    EliminarVentasEnReposo(SQLWHERE)
                End If

                ' Uses the grid size set by Load or Reinicializar before this call.
                intTotal = intFilas * intColumnas

                For i = 0 To intTotal - 1
                    sSQLAux = "INSERT INTO Mesas (Caja,NumeroDeTienda,Capacidad,Mesa,Nombre,Salon,CodigoDeCliente) VALUES ("
                    sSQLAux = sSQLAux & intNumeroDeCaja & "," & intNumeroDeTienda & ",1," & i + 1 & ",'" & i + 1 & "','" & TextoSQL(sSala) & "'," & intCajaClienteHabitual & ")"

                    VGSQL.ExecuteSQL(sSQLAux, False, True)
                Next
                'Miramos si se han generado realmente las mesas por si se ha parado la generacion
                dttCopiaMesas = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE " & strWHERE2 & " ORDER BY Mesa", False, True)


            End If

            'Poniendo esta condicion al entrar por primera vez se insertan las mesas que están vacias

            If dttCopiaMesas.Rows.Count > 0 Then
                ' A different count resyncs the headers: existing ones are deleted and one free
                ' header (Situacion 0) is inserted per Mesas row, so any open sale on those
                ' headers is lost. If the counts are equal, nothing is inserted even when the
                ' table numbers differ.
                If dttAux2.Rows.Count <> dttCopiaMesas.Rows.Count Then
                    If dttAux2.Rows.Count > 0 Then
                        EliminarVentasEnReposo(SQLWHERE)
                    End If

                    ' The price list comes from the usual client, or from Empresa when that client
                    ' has none; dttClienteHabitual must hold at least one row.
                    If dttClienteHabitual.Rows(0)("Tarifa") Is System.DBNull.Value Then
                        sTarifa = VGSQL.ExecuteSQLScalar("SELECT Tarifa FROM Empresa", True)
                    Else
                        sTarifa = dttClienteHabitual.Rows(0)("Tarifa")
                    End If
                    ' The inserts below read dttAux.Rows(0), so TiposDeTarifa needs a row for this
                    ' price list; otherwise the exception is caught and shown, and no headers are
                    ' created.
                    dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoSQL(sTarifa) & "'", False, True)


                    ' The values are appended in the same order as the column list above, 26 in
                    ' all, so adding a column means adding its value at the same position.
                    For i = 0 To dttCopiaMesas.Rows.Count - 1
                        sSQLAux = "INSERT INTO TPVVentasEnReposo (NumeroDeTienda,Mesa,NumeroDeCaja ,Capacidad ,Situacion,Observaciones,TipoDeDocumento ,NumeroDeDocumento,"
                        sSQLAux = sSQLAux & "TipoDeDocumentoOrigen,SerieDocumento,DocumentoImpreso ,CodigoDeCliente ,SeccionId ,ClienteVentasConImpuestosIncluido,"
                        sSQLAux = sSQLAux & "ClienteRegargoEnImpuestos ,ClienteExentoDeImpuestos ,Tarifa ,TarifaImpuestosIncluidos ,ClienteHabitual ,CodigoDeVendedorUltimo,PorDescuentoUltimo,"
                        sSQLAux = sSQLAux & "NumeroDeDocumentoOrigen,FechaUltimaModificacion,PosicionCinta,FormatoDocumento,Posicion) "
                        sSQLAux = sSQLAux & " VALUES ("

                        'Insertamos el resto de campos de cabecera según el cliente habitual
                        sSQLAux = sSQLAux & intNumeroDeTienda & "," & CType(dttCopiaMesas.Rows(i)("Mesa"), String) & ","
                        sSQLAux = sSQLAux & dttCopiaMesas.Rows(i)("Caja") & ","

                        ' Missing capacity is stored as 1.
                        If dttCopiaMesas.Rows(i)("Capacidad") Is System.DBNull.Value Then
                            sSQLAux = sSQLAux & "1,"
                        Else
                            sSQLAux = sSQLAux & dttCopiaMesas.Rows(i)("Capacidad") & ","
                        End If

                        sSQLAux = sSQLAux & "0,"
                        ' The table's Mesas name goes into Observaciones, which the final SELECT
                        ' reads back as NombreMesa; a table without a name gets its position in
                        ' the list plus one.
                        If dttCopiaMesas.Rows(i)("Nombre") Is System.DBNull.Value Then
                            sSQLAux = sSQLAux & "'" & i + 1 & "',"
                        Else
                            sSQLAux = sSQLAux & "N'" & TextoSQL(dttCopiaMesas.Rows(i)("Nombre")) & "',"

                        End If

                        ' Empty document type, document number 0, empty origin type, the store's
                        ' series, and not printed.
                        sSQLAux = sSQLAux & "'',0,'','" & sSerieTienda & "',0,"

                        If dttCopiaMesas.Rows(i)("CodigoDeCliente") Is System.DBNull.Value Then
                            sSQLAux = sSQLAux & intCajaClienteHabitual & ","
                        Else
                            sSQLAux = sSQLAux & dttCopiaMesas.Rows(i)("CodigoDeCliente") & ","
                        End If


                        ' SeccionId is taken from the table's own Salon, so the header matches the
                        ' orphan join used in EliminarVentasEnReposo.
                        sSQLAux = sSQLAux & "'" & TextoSQL(dttCopiaMesas.Rows(i)("Salon")) & "',"

                        If dttClienteHabitual.Rows(0)("VentasConIvaIncluido") Is System.DBNull.Value Then
                            sSQLAux = sSQLAux & "1,"
                        Else
                            ' Each tax flag is taken from the usual client as 1 or 0; the defaults
                            ' when the flag is missing are tax included 1, surcharge 0, exempt 0.
                            sSQLAux = sSQLAux & IIf(CBool(dttClienteHabitual.Rows(0)("VentasConIvaIncluido")), 1, 0) & ","
                        End If

                        If dttClienteHabitual.Rows(0)("RecargoEnElIva") Is System.DBNull.Value Then
                            sSQLAux = sSQLAux & "0,"
                        Else
                            sSQLAux = sSQLAux & IIf(CBool(dttClienteHabitual.Rows(0)("RecargoEnElIva")), 1, 0) & ","
                        End If

                        If dttClienteHabitual.Rows(0)("ExentoDeIva") Is System.DBNull.Value Then
                            sSQLAux = sSQLAux & "0,"
                        Else
                            sSQLAux = sSQLAux & IIf(CBool(dttClienteHabitual.Rows(0)("ExentoDeIva")), 1, 0) & ","
                        End If

                        sSQLAux = sSQLAux & "'" & TextoSQL(sTarifa) & "',"

                        ' Whether prices include tax comes from the price list, not from the
                        ' client; the default is 1.
                        If dttAux.Rows(0)("IvaIncluido") Is System.DBNull.Value Then
                            sSQLAux = sSQLAux & "1,"
                        Else
                            sSQLAux = sSQLAux & IIf(CBool(dttAux.Rows(0)("IvaIncluido")), 1, 0) & ","
                        End If

                        ' The table's client is written again as ClienteHabitual, with the same
                        ' fallback to intCajaClienteHabitual.
                        If dttCopiaMesas.Rows(i)("CodigoDeCliente") Is System.DBNull.Value Then
                            sSQLAux = sSQLAux & intCajaClienteHabitual & ","
                        Else
                            sSQLAux = sSQLAux & dttCopiaMesas.Rows(i)("CodigoDeCliente") & ","
                        End If

                        ' Style 103 in CONVERT reads the text as dd/mm/yyyy, matching the format
                        ' string, so the date does not depend on the server language.
                        sSQLAux = sSQLAux & intCajaVendedorHabitual & ",0,'',CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103),0,'',0)"

                        VGSQL.ExecuteSQL(sSQLAux, False, True)
                    Next
                End If

            End If

        Catch exc As Exception
            ' Errors while syncing are only shown; the final SELECT below still runs, so the bar
            ' shows whatever rows exist.
            MsgBox(exc.Message)
        End Try

        ' The seller's name is joined only when a match exists; without one, Nombre is NULL.
        sSQL = sSQL & "LEFT OUTER JOIN Vendedores ON TPVVentasEnReposo.CodigoDeVendedorUltimo = Vendedores.Vendedor "
        sSQL = sSQL & "WHERE TPVVentasEnReposo.NumeroDeTienda={0} "

        If Aplicacion.blnMostrarVentasDeTodasLasCajas = False Then
            sSQL = sSQL & "AND TPVVentasEnReposo.NumeroDeCaja={1} "
        End If

        sSQL = sSQL & " AND TPVVentasEnReposo.SeccionId='" & TextoSQL(sSala) & "' "

        sSQL = sSQL & "ORDER BY TPVVentasEnReposo.Mesa "

        ' {0} is filled with the store and {1} with the box; {1} appears only when the box
        ' condition was added.
        sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja)

        Dim sTemp As String

        dttMesas = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        ' DescripcionSituacion is filled only for statuses 0 to 3; any other Situacion leaves it
        ' empty.
        dttMesas.Columns.Add("DescripcionSituacion", GetType(String))
        dttMesas.Columns("DescripcionSituacion").ReadOnly = False

        Me.NumeroDeMesasCreadas = dttMesas.Rows.Count

        For intI = 0 To dttMesas.Rows.Count - 1
            sTemp = dttMesas.Rows(intI)("Situacion").ToString
            ' The status text is compared against numeric cases, so "2" matches Case 2.
            Select Case sTemp
                Case 0
                    'Situacion abierta
                    dttMesas.Rows(intI)("DescripcionSituacion") = strMesaSituacionAbierta.ToLower
                Case 1
                    'Mesa abierta en la bbdd
                    dttMesas.Rows(intI)("DescripcionSituacion") = Aplicacion.CadenaTraducida("Mesa", "Ocupada").ToLower
                Case 2
                    ' Abierta en la caja indicada
                    If dttMesas.Rows(intI)("NumeroDeCaja") = Aplicacion.intNumeroDeCaja Then
                        dttMesas.Rows(intI)("DescripcionSituacion") = strMesaSituacionEnUso.ToLower
                    Else
                        dttMesas.Rows(intI)("DescripcionSituacion") = Aplicacion.CadenaTraducida("Mesa", "Ocupada").ToLower & vbCrLf & Aplicacion.CadenaTraducida("Generico", "Caja") & " " & dttMesas.Rows(intI)("NumeroDeCaja")
                    End If
                Case 3
                    dttMesas.Rows(intI)("DescripcionSituacion") = Aplicacion.CadenaTraducida("Mesa", "Adjunta").ToLower
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Creates intColumnas * intFilas hidden buttons with the current size and the fixed 2-pixel
    ''' gap; MuestraBotones makes them visible once it fills them.
    ''' </summary>
    Private Sub InicializaBotones()

        Dim fntAux As System.Drawing.Font
        Dim intX, intY As Integer
        Dim btn As BotonMesa

        fntAux = Parametros.SeleccionMesa.Formulario.fntBarraFuente

        ' The array is sized to the grid, so a later change of intFilas or intColumnas without
        ' calling this again leaves indexes that do not match.
        ReDim aBotones(intColumnas * intFilas - 1)

        For intY = 0 To intFilas - 1
            For intX = 0 To intColumnas - 1
                btn = New BotonMesa
                ' With colours enabled, the button uses its own 3D style instead of the default
                ' look and feel, so the BackColor set in MuestraBotones is drawn.
                If Parametros.SeleccionMesa.Formulario.blnBarraUsarColores Then
                    With btn.LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If
                btn.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                btn.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
                ' Each step adds the button width plus a 2-pixel gap; with a width of 70, column 2
                ' starts at 2*2 + 2*70 = 144.
                btn.Left = (2 * intX) + (intX * intAnchoBoton)
                btn.Top = (2 * intY) + (intY * intAltoBoton)
                btn.Name = "btnArticulo" & ((intY * intColumnas) + intX).ToString
                btn.Text = "btnArticulo" & ((intY * intColumnas) + intX).ToString
                btn.Size = New System.Drawing.Size(intAnchoBoton, intAltoBoton)
                btn.Appearance.Font = fntAux
                btn.Visible = False
                btn.TabStop = False

                ' These handlers are detached in Reinicializar before the buttons are disposed.
                AddHandler btn.Click, AddressOf btnMesa
                AddHandler btn.ClickBoton, AddressOf ClickEtiqueta
                AddHandler btn.MouseDown, AddressOf ClickDerechoEnBoton

                Me.Controls.Add(btn)
                aBotones((intColumnas * intY) + intX) = btn
            Next intX
        Next intY

    End Sub

    ''' <summary>
    ''' Fills the button slots with one page of dttMesas from intPrimeraMesaDisplay: text, status
    ''' colour, optional photo and hidden flag, then decides whether the last slot becomes the
    ''' next-page button.
    ''' </summary>
    Private Sub MuestraBotones()

        Dim blnSigOK As Boolean = True
        Dim byImagen() As Byte
        Dim blnVerSoloFoto As Boolean
        Dim fntAux As System.Drawing.Font
        Dim intPaddingImagenTexto As Integer
        Dim intBtnDisplaySize As Integer
        Dim i, ii, intUltimoBotonAControlarPagina, intPosDatoMesa As Integer
        Dim sColorSituacion As String = ""
        Dim sNombreMesaOriginal As String = ""
        Dim sNombreMesa As String = ""
        Dim sCapacidad As String = ""
        Dim strDescripcionSituacion As String = ""
        Dim blnControlFuente As Boolean
        Dim dttAux As DataTable
        Dim sWHERECAJAMESA As String

        blnVerSoloFoto = Parametros.SeleccionMesa.Formulario.blnVerSoloFoto
        fntAux = Parametros.SeleccionMesa.Formulario.fntBarraFuente
        intPaddingImagenTexto = Parametros.SeleccionMesa.Formulario.intBarraEspacioImagenTexto
        intBtnDisplaySize = Parametros.SeleccionMesa.Formulario.intBarraMaxAltoBoton
        blnControlFuente = True

        Try
            ' When the current section has a Secciones row, its photo-only flag, font and button
            ' size replace the form-wide settings.
            dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & TextoSQL(Seccion) & "'", False, True)
            If Not dttAux Is Nothing AndAlso dttAux.Rows.Count > 0 Then
                blnVerSoloFoto = dttAux.Rows(0)("VerSoloImagen")
                fntAux = Parametros.SeleccionMesa.Formulario.StrFont2Font(dttAux.Rows(0)("Fuente"))
                intBtnDisplaySize = dttAux.Rows(0)("SizeBtn")
            End If


            ' Only for the "RES" sector, the font is scaled to the button height.
            If Sector.ToUpper = "RES" Then
                fntAux = FuenteProporcionalBotonMesa(intAltoBoton, fntAux, intBtnDisplaySize)
            End If

            ' One slot is kept for the next-page button; for example, a 2 by 4 grid shows 7 tables
            ' per page.
            intUltimoBotonAControlarPagina = (intFilas * intColumnas) - 1

            ' When all tables fit, there is no next page, so every slot, the last one included,
            ' can hold a table.
            If intUltimoBotonAControlarPagina + 1 >= dttMesas.Rows.Count Then
                'Controlamos que haya más de los botones libres a los que se pueda desplazar
                'Si todo cabe en la pantalla no habrá otra página por mostrar
                blnSigOK = False
                intUltimoBotonAControlarPagina += 1
            End If

            ' Wrap-around: after the last page the index points past the end. For example, with 20
            ' tables and 7 per page, the third page shows tables 14 to 19, the index moves to 21,
            ' and the next call starts again at 0.
            If intPrimeraMesaDisplay > dttMesas.Rows.Count - 1 Then
                intPrimeraMesaDisplay = 0
            End If
            For ii = 0 To intUltimoBotonAControlarPagina - 1
                blnControlFuente = True
                sCapacidad = ""
                ' i counts the tables placed on this page and ii the slot; slots beyond the last
                ' table are hidden in the Else branch.
                If (i + intPrimeraMesaDisplay <= dttMesas.Rows.Count - 1) Then
                    With aBotones(ii)
                        .Visible = True
                        .ImageButton = Nothing
                        .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                        intPosDatoMesa = (i + intPrimeraMesaDisplay)
                        With dttMesas
                            strDescripcionSituacion = ""
                            sNombreMesa = IIf(.Rows(intPosDatoMesa)("NombreMesa") Is System.DBNull.Value, "", .Rows(intPosDatoMesa)("NombreMesa"))
                            sNombreMesaOriginal = sNombreMesa
                            If sNombreMesa = "" Then
                                sNombreMesa = .Rows(intPosDatoMesa)("Mesa")
                            End If

                            ' A printed document with a number above 0 is shown as invoiced with
                            ' its ticket or invoice number ("TK" means ticket); the name label
                            ' then keeps the base font.
                            If .Rows(intPosDatoMesa)("DocumentoImpreso") IsNot System.DBNull.Value _
                            AndAlso .Rows(intPosDatoMesa)("DocumentoImpreso") _
                            AndAlso .Rows(intPosDatoMesa)("NumeroDeDocumento") IsNot System.DBNull.Value _
                            AndAlso .Rows(intPosDatoMesa)("NumeroDeDocumento") > 0 Then

                                strDescripcionSituacion = Aplicacion.CadenaTraducida("Generico", "Facturado").ToLower & vbCrLf & IIf(dttMesas.Rows(intPosDatoMesa)("TipoDeDocumento") = "TK", Aplicacion.CadenaTraducida("Generico", "Ticket").ToLower, Aplicacion.CadenaTraducida("Generico", "Factura").ToLower) & " " & dttMesas.Rows(intPosDatoMesa)("NumeroDeDocumento")
                                sColorSituacion = Aplicacion.CadenaTraducida("Generico", "Facturado").ToLower
                                blnControlFuente = False
                            Else
                                ' The table-open-on-another-box text has its own colour key;
                                ' otherwise the lower-case status text is the key.
                                If InStr(.Rows(intPosDatoMesa)("DescripcionSituacion"), Aplicacion.CadenaTraducida("Generico", "Caja")) > 0 Then
                                    sColorSituacion = Aplicacion.CadenaTraducida("Generico", "Caja").ToLower
                                Else
                                    sColorSituacion = .Rows(intPosDatoMesa)("DescripcionSituacion").ToString.ToLower
                                End If

                                ' Free tables show no status line, and the capacity prefix below
                                ' is added only when a status line exists.
                                If sColorSituacion.ToLower <> strMesaSituacionAbierta.ToLower Then
                                    strDescripcionSituacion = .Rows(intPosDatoMesa)("DescripcionSituacion").ToString.ToLower
                                End If

                            End If
                        End With

                        ' The table number becomes the button's key; btnMesa and ClickEtiqueta
                        ' pass it on in BarraMesasEventArgs.
                        .PrimaryKey = dttMesas.Rows(intPosDatoMesa)("Mesa")
                        .Tienda = dttMesas.Rows(intPosDatoMesa)("NumeroDeTienda")
                        .Caja = dttMesas.Rows(intPosDatoMesa)("NumeroDeCaja")
                        .Seccion = dttMesas.Rows(intPosDatoMesa)("Salon")

                        ' Colour list positions: 0 occupied, 1 invoiced, 2 attached, 3 in use with
                        ' no lines; free tables use clrVendedorCero.
                        If Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count > 0 Then
                            Select Case sColorSituacion
                                Case strMesaSituacionAbierta.ToLower
                                    .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.clrVendedorCero
                                Case Aplicacion.CadenaTraducida("Mesa", "Ocupada").ToLower
                                    .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(0)

                                Case Aplicacion.CadenaTraducida("Generico", "Facturado").ToLower
                                    .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(1)
                                Case Aplicacion.CadenaTraducida("Mesa", "Adjunta").ToLower
                                    .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(2)
                                Case Aplicacion.CadenaTraducida("Generico", "Caja").ToLower
                                    ' An open table is shown as occupied only if it has sale lines
                                    ' in TpvVentasEnReposoLin for this store, table number and
                                    ' room; otherwise it uses the in-use colour.
                                    Dim iContador As Integer = VGSQL.ExecuteSQLScalar("SELECT Count(*) FROM TpvVentasEnReposoLin WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dttMesas.Rows(intPosDatoMesa)("Mesa") & " AND SeccionID=N'" & TextoSQL(dttMesas.Rows(intPosDatoMesa)("Salon")) & "'", True)
                                    If iContador > 0 Then
                                        .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(0)
                                    Else
                                        Try
                                            ' If the colour list has no fourth entry, the attached
                                            ' colour is used.
                                            .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(3)
                                        Catch exc As Exception
                                            .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(2)
                                        End Try

                                    End If

                                Case strMesaSituacionEnUso.ToLower
                                    Dim iContador As Integer = VGSQL.ExecuteSQLScalar("SELECT Count(*) FROM TpvVentasEnReposoLin WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dttMesas.Rows(intPosDatoMesa)("Mesa") & " AND SeccionID=N'" & TextoSQL(dttMesas.Rows(intPosDatoMesa)("Salon")) & "'", True)
                                    If iContador > 0 Then
                                        .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(0)
                                    Else
                                        Try
                                            .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(3)
                                        Catch exc As Exception
                                            .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(2)
                                        End Try
                                    End If
                                ' Any status not matched above, including an empty one, uses the
                                ' fourth colour without the fallback.
                                Case Else
                                    .Appearance.BackColor = Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Item(3)

                            End Select
                        End If


                        ' The condition on the table's own row in Mesas, also used for the photo
                        ' and hidden-flag queries.
                        sWHERECAJAMESA = "Mesa=" & .PrimaryKey & " AND NumeroDeTienda=" & dttMesas.Rows(intPosDatoMesa)("NumeroDeTienda") & " AND Salon='" & TextoSQL(dttMesas.Rows(intPosDatoMesa)("Salon")) & "'"
                        Try
                            ' A DBNull image keeps the text-only layout; any failure while reading
                            ' or decoding the image goes to the Catch below, which uses the same
                            ' text layout.
                            If VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Mesas WHERE " & sWHERECAJAMESA, True) IsNot System.DBNull.Value Then

                                byImagen = VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Mesas WHERE " & sWHERECAJAMESA, True)
                                Dim ms As New System.IO.MemoryStream(byImagen)
                                .ImageButton = New System.Drawing.Bitmap(ms)
                                .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
                                .ImagePadding = intPaddingImagenTexto
                                .ImageAutoScale = False

                                .Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
                                .Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                                If dttMesas.Rows(intPosDatoMesa)("Capacidad") > 1 Then
                                    sCapacidad = "(" & dttMesas.Rows(intPosDatoMesa)("Capacidad") & ") "
                                End If
                                ' In photo-only mode the name is shown on the separate label
                                ' lbNombreMesa instead of in the button text.
                                If blnVerSoloFoto Then
                                    ' A name containing "#" shows only the part from the "#"
                                    ' onward; for "Terraza#5" the text is "#5". The label then
                                    ' keeps the base font.
                                    If InStr(sNombreMesa, "#") > 0 Then
                                        .Text = IIf(strDescripcionSituacion.Length > 0, sCapacidad, "") & Mid(sNombreMesa, InStr(sNombreMesa, "#")) & IIf(strDescripcionSituacion.Length > 0, vbCrLf & strDescripcionSituacion, "")
                                        blnControlFuente = False
                                    Else
                                        .Text = IIf(strDescripcionSituacion.Length > 0 AndAlso strDescripcionSituacion <> Aplicacion.CadenaTraducida("Mesa", "Adjunta").ToLower, sCapacidad, "") & strDescripcionSituacion
                                    End If

                                    If sNombreMesaOriginal <> "" Then

                                        Dim fntTemp As System.Drawing.Font
                                        ' The name label uses a font 2 points larger than the
                                        ' button font unless the table is invoiced or its name
                                        ' contains "#".
                                        If blnControlFuente = True Then

                                            Dim szFuente As String = CType(fntAux, System.Drawing.Font).Name & ";" & CType(CType(fntAux, System.Drawing.Font).Size + 2, String) & ";" & IIf(CType(fntAux, System.Drawing.Font).Bold, "Bold", "Regular")
                                            fntTemp = Parametros.SeleccionMesa.Formulario.StrFont2Font(szFuente)
                                        Else
                                            fntTemp = fntAux
                                        End If

                                        .lbNombreMesa.Appearance.Font = fntTemp
                                        .lbNombreMesa.Text = sNombreMesaOriginal
                                        ' The label size is estimated from the font size rather
                                        ' than measured; a 12-point font gives a height of
                                        ' Int(20.4) = 20, and a 3-character name a width of
                                        ' Int(39.6) = 39.
                                        .lbNombreMesa.Height = Int(fntTemp.Size * 1.7)
                                        .lbNombreMesa.Width = Int(.lbNombreMesa.Text.Length * fntTemp.Size * 1.1)
                                        If .Text <> "" Then
                                            Dim s() As String = Split(.Text, vbCrLf)
                                            ' The label is centred in the part of the button above
                                            ' the text lines and the padding; with a height of 70,
                                            ' 2 lines of 20 and a padding of 4, that area is 26
                                            ' high and the label top is 13 - 10 = 3.
                                            Dim intTopDatos As Integer = intAltoBoton - ((Int(fntTemp.Size * 1.7) * (s.Length)) + intPaddingImagenTexto)
                                            .lbNombreMesa.Top = intTopDatos / 2 - .lbNombreMesa.Height / 2
                                        Else
                                            .lbNombreMesa.Top = intAltoBoton / 2 - .lbNombreMesa.Height / 2
                                        End If

                                        ' Centred horizontally using the estimated width, so a
                                        ' long name can extend past the button edges.
                                        .lbNombreMesa.Left = intAnchoBoton / 2 - .lbNombreMesa.Width / 2

                                        .lbNombreMesa.Visible = True
                                    End If

                                Else
                                    ' With a photo but not in photo-only mode, everything goes on
                                    ' one line: capacity, name, then " - " and the status.
                                    .Text = IIf(strDescripcionSituacion.Length > 0, sCapacidad, "") & sNombreMesa & IIf(strDescripcionSituacion.Length > 0, " - " & strDescripcionSituacion, "")
                                End If
                            Else
                                ' Without a photo the capacity is always computed, even for 1, but
                                ' it is shown only together with a status, which goes on a second
                                ' line.
                                sCapacidad = "(" & dttMesas.Rows(intPosDatoMesa)("Capacidad") & ") "


                                .Text = IIf(strDescripcionSituacion.Length > 0, sCapacidad, "") & sNombreMesa & IIf(strDescripcionSituacion.Length > 0, vbCrLf & strDescripcionSituacion, "")
                            End If
                        Catch ex As Exception
                            sCapacidad = "(" & dttMesas.Rows(intPosDatoMesa)("Capacidad") & ") "
                            .Text = IIf(strDescripcionSituacion.Length > 0, sCapacidad, "") & sNombreMesa & IIf(strDescripcionSituacion.Length > 0, vbCrLf & strDescripcionSituacion, "")
                        End Try

                        .Appearance.Font = fntAux

                        ' The slot is used even when the table is flagged not visible, so hidden
                        ' tables leave gaps in the page instead of pulling later tables forward. A table
                        ' that the designer added has no Visible value and is shown.
                        If False.Equals(VGSQL.ExecuteSQLScalar("SELECT Visible FROM Mesas WHERE " & sWHERECAJAMESA, True)) Then
                            .Visible = False
                        End If
                    End With
                    ' Advances only when a table was placed, so the next slot takes the next row
                    ' of dttMesas.
                    i += 1
                Else
                    ' Unfilled slots are hidden and get an empty key.
                    With aBotones(ii)
                        .Visible = False
                        .PrimaryKey = ""
                    End With
                End If
            Next ii

            ' Moves the start to the first table after this page; adding the slot count rather
            ' than i also counts tables that are hidden.
            intPrimeraMesaDisplay += intUltimoBotonAControlarPagina

            ' The next-page button takes the last slot, has the plain control colour, and its text
            ' is a single character drawn in the Wingdings 3 symbol font.
            If blnSigOK Then
                With aBotones((intFilas * intColumnas) - 1)
                    .Visible = True
                    .Text = "u"
                    .PrimaryKey = strBotonPaginaSiguiente
                    .Appearance.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
                    If fntBotonPaginaSiguiente Is Nothing Then
                        fntBotonPaginaSiguiente = New System.Drawing.Font("Wingdings 3", 24, FontStyle.Bold, GraphicsUnit.Point, 2)
                    End If
                    .Appearance.Font = fntBotonPaginaSiguiente
                End With
            Else
                ' Applies only when everything fits on one page; Load, Reinicializar and
                ' CargarBarra reset the index to 0 before their first call.
                intPrimeraMesaDisplay -= 1
            End If
        Catch ex As Exception
            ' On an error, the slot being filled and all later slots are hidden and their keys
            ' cleared, so no half-filled button can be clicked.
            If aBotones IsNot Nothing Then
                Dim y As Integer
                For y = ii To aBotones.Length - 1
                    aBotones(y).Visible = False
                    aBotones(y).PrimaryKey = ""
                Next
            End If
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Handles a click on the button body: the next-page key shows the following page, and any
    ''' other key raises Click with the table number.
    ''' </summary>
    Private Sub btnMesa(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim btn As BotonMesa = sender
        Dim sKey As String

        Dim ev As BarraMesasEventArgs

        sKey = btn.PrimaryKey

        ' MuestraBotones has already moved intPrimeraMesaDisplay on, so calling it again shows the
        ' next page.
        Select Case sKey
            Case strBotonPaginaSiguiente
                MuestraBotones()

            Case Else
                ev = New BarraMesasEventArgs(btn.PrimaryKey)
                RaiseEvent Click(btn, ev)


        End Select

    End Sub

    ''' <summary>
    ''' Handles ClickBoton, which passes only the key: the first button with that key is looked up
    ''' and treated the same way as in btnMesa.
    ''' </summary>
    Private Sub ClickEtiqueta(ByVal sPrimaryKey As String)

        Dim ev As BarraMesasEventArgs
        Dim sKey As String

        Dim Boton As BotonMesa
        ' Hidden slots have an empty key, so an empty sPrimaryKey would match the first hidden
        ' slot.
        For Each Boton In aBotones
            If Boton.PrimaryKey = sPrimaryKey Then
                sKey = Boton.PrimaryKey
                Select Case sKey
                    Case strBotonPaginaSiguiente
                        MuestraBotones()
                        Exit Sub
                End Select
                ev = New BarraMesasEventArgs(Boton.PrimaryKey)
                RaiseEvent Click(Boton, ev)
                Exit Sub
            End If

        Next

    End Sub

    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Public ReadOnly Property Columnas() As Integer
        Get
            Return Me.intColumnas
        End Get

    End Property

    Public ReadOnly Property Filas() As Integer
        Get
            Return Me.intFilas
        End Get
    End Property

    Public ReadOnly Property AnchoBoton() As Integer
        Get
            Return Me.intAnchoBoton
        End Get
    End Property

    Public ReadOnly Property AltoBoton() As Integer
        Get
            Return Me.intAltoBoton
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the bar for another room: new grid size from Secciones or the form defaults, new
    ''' buttons, reloaded data, new layout, and the first page.
    ''' </summary>
    Public Sub Reinicializar(Optional ByVal sSala As String = "")

        Dim fBarraProcesadoConColor As Boolean

        Dim dttAux As DataTable
        dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & TextoSQL(sSala) & "'", False, True)
        If Not dttAux Is Nothing AndAlso dttAux.Rows.Count > 0 Then
            intColumnas = dttAux.Rows(0)("Columnas")
            intFilas = dttAux.Rows(0)("Filas")
        Else
            intColumnas = Parametros.SeleccionMesa.Formulario.intBarraColumnas
            intFilas = Parametros.SeleccionMesa.Formulario.intBarraFilas
        End If

        Dim Boton As BotonMesa
        ' Handlers are detached before disposal so that the removed buttons no longer call into
        ' this control.
        For Each Boton In Me.Controls
            RemoveHandler Boton.Click, AddressOf btnMesa
            RemoveHandler Boton.MouseDown, AddressOf ClickDerechoEnBoton
            RemoveHandler Boton.ClickBoton, AddressOf ClickEtiqueta
        Next

        'Quito la barra anterior, si la había, y la reconstruyo de nuevo
        fBarraProcesadoConColor = True
        ' Controls are removed from the end so that RemoveAt does not shift the ones not yet
        ' checked; the outer loop repeats until a pass finds no BotonMesa.
        While fBarraProcesadoConColor = True
            fBarraProcesadoConColor = False
            Dim y As Integer
            For y = Me.Controls.Count - 1 To 0 Step -1
                ' The type is matched by its full name in upper case, so only BotonMesa children
                ' are removed.
                If Me.Controls(y).GetType.ToString.ToUpper = "JALRANEX.BOTONMESA" Then
                    fBarraProcesadoConColor = True
                    Dim ctlBoton As System.Windows.Forms.Control = Me.Controls(y)
                    Me.Controls.RemoveAt(y)
                    ctlBoton.Dispose()
                End If
            Next
        End While

        ' CargaDatos runs after the buttons exist; it uses intFilas * intColumnas when it creates
        ' default tables.
        InicializaBotones()

        CargaDatos(sSala)
        ' Recomputes the button size through the Resize handler, which reads the section in
        ' Seccion, not sSala.
        ActualizaLayout()

        intPrimeraMesaDisplay = 0
        MuestraBotones()

    End Sub
    ''' <summary>
    ''' Reloads the tables for a room without rebuilding the buttons, so the current grid and button
    ''' sizes are kept; an empty room does nothing.
    ''' </summary>
    Public Sub CargarBarra(Optional ByVal sSala As String = "")
        If sSala = "" Then Exit Sub
        CargaDatos(sSala)
        intPrimeraMesaDisplay = 0
        MuestraBotones()
    End Sub

    ''' <summary>
    ''' Calls the Resize handler directly to recompute the button size, then moves every slot with
    ''' the same spacing as InicializaBotones.
    ''' </summary>
    Public Sub ActualizaLayout()
        Dim e As New System.EventArgs
        BarraMesas_Resize(Me, e)
        If Not aBotones Is Nothing Then
            Dim intX, intY As Integer
            Dim btn As BotonMesa

            For intY = 0 To intFilas - 1
                For intX = 0 To intColumnas - 1
                    btn = aBotones((intColumnas * intY) + intX)
                    ' Button size and position are kept in step with intAnchoBoton and
                    ' intAltoBoton, which the Resize call above may have changed.
                    btn.Location = New System.Drawing.Point((2 * intX) + (intX * intAnchoBoton), (2 * intY) + (intY * intAltoBoton))
                    btn.Size = New System.Drawing.Size(intAnchoBoton, intAltoBoton)
                Next intX
            Next

        End If
    End Sub

    ''' <summary>
    ''' Linear search of dttMesas for the table number; CargaDatos must have run first because
    ''' dttMesas is Nothing until then.
    ''' </summary>
    Public Function Existe(ByVal Mesa As Integer) As Boolean
        Dim i As Integer
        Existe = False
        For i = 0 To dttMesas.Rows.Count - 1
            If Mesa = dttMesas.Rows(i)("Mesa") Then
                Existe = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds and fills the bar for the section in Seccion when the control is shown; skipped at
    ''' design time.
    ''' </summary>
    Private Sub BarraMesas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' At design time nothing is read from the database.
        If Me.DesignMode Then
            Exit Sub
        End If

        Dim dttAux As DataTable
        dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & TextoSQL(Seccion) & "'", False, True)
        If Not dttAux Is Nothing AndAlso dttAux.Rows.Count > 0 Then
            intColumnas = dttAux.Rows(0)("Columnas")
            intFilas = dttAux.Rows(0)("Filas")
        Else
            intColumnas = Parametros.SeleccionMesa.Formulario.intBarraColumnas
            intFilas = Parametros.SeleccionMesa.Formulario.intBarraFilas
        End If

        InicializaBotones()

        ' The translated status texts must be set before CargaDatos and MuestraBotones, which
        ' compare and show them.
        strMesaSituacionAbierta = Aplicacion.CadenaTraducida("Mesa", "Libre")
        strMesaSituacionEnUso = Aplicacion.CadenaTraducida("Mesa", "EnUso")
        strMesaObservacionesEnEstaCaja = Aplicacion.CadenaTraducida("Mesa", "EnEstaCaja")
        strMesaObservacionesEnEstaCaja = String.Format(strMesaObservacionesEnEstaCaja, intNumeroDeCaja)
        strMesaObservacionesEnOtraCaja = Aplicacion.CadenaTraducida("Mesa", "EnOtraCaja")

        ' Uses Seccion here, whereas Reinicializar and CargarBarra take the room as an argument.
        CargaDatos(Seccion)

        intPrimeraMesaDisplay = 0

        MuestraBotones()

    End Sub

    ''' <summary>
    ''' Computes the button size from the control size, re-reading the grid from Secciones for the
    ''' section in Seccion at run time.
    ''' </summary>
    Private Sub BarraMesas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Dim intMaxAlto As Integer

        intMaxAlto = Parametros.SeleccionMesa.Formulario.intBarraMaxAltoBoton

        ' With zero columns the width division below cannot be done, so the sizes are left
        ' unchanged.
        If Me.Columnas > 0 Then
            If Me.DesignMode = False Then
                Dim dttAux As DataTable
                dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & TextoSQL(Seccion) & "'", False, True)
                If Not dttAux Is Nothing AndAlso dttAux.Rows.Count > 0 Then
                    intColumnas = dttAux.Rows(0)("Columnas")
                    intFilas = dttAux.Rows(0)("Filas")
                Else
                    intColumnas = Parametros.SeleccionMesa.Formulario.intBarraColumnas
                    intFilas = Parametros.SeleccionMesa.Formulario.intBarraFilas
                End If
            End If

            ' Integer width per column after removing the 2-pixel gaps; a width of 290 with 4
            ' columns gives (290 - 6) \ 4 = 71.
            intAnchoBoton = (Me.Width - (2 * (Me.Columnas - 1))) \ Me.Columnas
            ' The "RES" sector stretches the rows to fill the control's height in the same way as
            ' the width.
            If Sector.ToUpper = "RES" Then
                intAltoBoton = (Me.Height - (2 * (Me.Filas - 1))) \ Me.Filas
            Else
                ' Other sectors use the fixed maximum height at run time and square buttons in the
                ' designer.
                If Me.DesignMode = False Then
                    intAltoBoton = intMaxAlto
                Else
                    intAltoBoton = intAnchoBoton
                End If
            End If
        End If

    End Sub

End Class
