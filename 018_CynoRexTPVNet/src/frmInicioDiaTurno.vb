' Runs the start-of-day or shift opening: it lists the till's payment forms, lets the user enter
' or count the opening amount for each, saves those amounts to DiarioCaja and prints a report. On
' Load, CargaGrid builds the grid from FormasDePago and fills in amounts still pending in
' DiarioCaja, then PreparaGrid and PreparaLayout set up the view. Keys and buttons all go through
' ProcesaTecla. Accept commits the editor, then GuardaDatos writes the rows, and Imprimir builds
' the report from what it collected. Several methods share the fields dttImportes,
' dblImporteTotal, lngPosicionCinta and dttDesglose, so Load has to run before GuardaDatos, and
' GuardaDatos before Imprimir.
Imports System.Windows.Forms.Keys
Imports CynoRex.TPV.Net.Helpers.DAL


Public Class frmInicioDiaTurno
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Key that opens the coin-count dialog. ProcesaTecla and BtMonedas_Click match Keys.F5
    ''' directly, and the button caption is built with "F5", so all of these must change together.
    ''' </summary>
    Const TeclaMonedas As Keys = Keys.F5

#Region "Variables"

    ''' <summary>
    ''' Table the grid is bound to: one row per payment form, with the added columns ImporteZ,
    ''' Posicion and FactorCambioDeDivisa.
    ''' </summary>
    Dim dttDiarioCaja As DataTable
    Dim strSQL As String
    ''' <summary>
    ''' Loop counter shared by CargaGrid, GuardaDatos, Imprimir and the Load handler; a method
    ''' called from inside one of those loops must not reuse it.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Collects one row per nonzero amount saved by GuardaDatos and becomes the "Importes" table of
    ''' the report; its columns are added in the Load handler.
    ''' </summary>
    Dim dttImportes As New DataTable
    ''' <summary>
    ''' Running sum of the amounts saved, added to in GuardaDatos and never reset in this form, so
    ''' it holds the total of one save per form instance.
    ''' </summary>
    Dim dblImporteTotal As Double = 0
    ''' <summary>
    ''' Tape position taken once per save and stamped on every inserted row, on the breakdown
    ''' records and on the printout.
    ''' </summary>
    Dim lngPosicionCinta As Long
    ''' <summary>
    ''' Fixed when the form is created, so every row, breakdown and report line of one opening
    ''' carries the same date and time.
    ''' </summary>
    Dim dteFechaOperacion As Date = Aplicacion.ObtenerFecha(True)

    Dim strSeccionLayout As String = "frmInicioDiaTurno.Grid"

    ''' <summary>
    ''' True from the end of Load until the first Activated has restored the saved grid layout.
    ''' </summary>
    Dim blnCargando As Boolean = False

    ''' <summary>
    ''' Coin and note breakdown returned by frmRecuentoMonetario; Nothing until the first count, and
    ''' shared by all payment forms.
    ''' </summary>
    Dim dttDesglose As DataTable

#End Region

#Region " Rutinas del control "

    ''' <summary>
    ''' Builds the grid table from the till payment forms, then overlays any opening amounts still
    ''' pending ('P') in DiarioCaja, so reopening the form shows what was already entered.
    ''' </summary>
    Private Sub CargaGrid()
        Dim dttQueryZ As DataTable
        Dim numRegistro As Integer = 0

        'Nueva buscamos datos por la Z
        'Recuperar las formas de pago

        ' TOMAMOS EL TIPO DE DOCUMENTO PARA OBTENER LAS FORMAS DE PAGO VALIDAS
        strSQL = "SELECT FormaDePago, DocumentoDePago "
        strSQL = strSQL & " FROM FormasDePago  WHERE EsDeTPV=1 "
        ' strOcultar is pasted straight into NOT IN, so it must already be a valid SQL list of
        ' payment-form codes.
        If Net.Parametros.FormasDePago.Configuracion.strOcultar.Length > 0 Then
            strSQL = strSQL & " AND FormaDePago NOT IN ( " & Net.Parametros.FormasDePago.Configuracion.strOcultar & ")"
        End If
        strSQL = strSQL & " ORDER BY DocumentoDePago "
        dttDiarioCaja = ExecuteSQL2DT(strSQL, False, True)

        With dttDiarioCaja
            ' The added columns start at 0. Posicion 0 marks a payment form with no pending row,
            ' which GuardaDatos treats as a plain insert.
            .Columns.Add("ImporteZ", GetType(System.Double))
            .Columns.Add("Posicion", GetType(System.Int64))
            .Columns.Add("FactorCambioDeDivisa", GetType(System.Double))
            For i = 0 To .Rows.Count - 1
                .Rows(i).Item("ImporteZ") = 0
                .Rows(i).Item("Posicion") = 0
                .Rows(i).Item("FactorCambioDeDivisa") = FactorCambioDeDivisa(.Rows(i).Item("FormaDePago"), strDivisa)
            Next i
        End With

        strSQL = ""
        ' A NULL ImporteZ is read as 0.
        strSQL = strSQL & "SELECT Posicion, FormaDePago, CASE WHEN ImporteZ IS NULL THEN 0 ELSE ImporteZ END As ImporteZ, PosicionCinta "
        strSQL = strSQL & "FROM DiarioCaja "
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "  (ConceptoId='ID') AND "
        ' With per-vendor cash counts, pending rows are matched by the current vendor alone;
        ' otherwise they are matched by till and shop.
        If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
            strSQL = strSQL & "  (DiarioCaja.Vendedor = " & Venta.Vendedor.Rows(0)("Vendedor") & ") AND "

        Else
            strSQL = strSQL & "  (DiarioCaja.Caja = {1}) AND "
            strSQL = strSQL & "  (DiarioCaja.Tienda = {0}) AND "

        End If
        strSQL = strSQL & "  (DiarioCaja.Situacion='P') "

        ' {0} is the shop and {1} the till. The per-vendor text has no placeholders, so Format
        ' leaves it unchanged.
        strSQL = String.Format(strSQL, intNumeroDeTienda, intNumeroDeCaja)

        dttQueryZ = ExecuteSQL2DT(strSQL, False, True)

        For i = 0 To dttQueryZ.Rows.Count - 1
            Try
                ' Only a non-negative index counts as a match. Pending rows for payment forms
                ' missing from the grid are ignored, and when two rows share a payment form the
                ' later one wins.
                numRegistro = TelviZa.Helpers.DataTable.SearchByKey(dttDiarioCaja, "FormaDePago", dttQueryZ.Rows(i).Item("FormaDePago"))
                If numRegistro >= 0 Then
                    dttDiarioCaja.Rows(numRegistro).Item("ImporteZ") = dttQueryZ.Rows(i).Item("ImporteZ")
                    dttDiarioCaja.Rows(numRegistro).Item("Posicion") = dttQueryZ.Rows(i).Item("Posicion")
                End If
            Catch Err As Exception
                ' A failing row only shows its message; the loop goes on with the rest.
                MsgBox(Err.Message)
            End Try
        Next i

        'Enlazamos los datos al grid
        Grid.DataSource = dttDiarioCaja
    End Sub

    ''' <summary>
    ''' Writes each grid amount to DiarioCaja as a new pending 'ID' row under a single new tape
    ''' position. Any earlier pending row is closed first, the breakdown is stored for every payment
    ''' form, and then the report is printed.
    ''' </summary>
    Private Sub GuardaDatos()
        'Sacar arqueo, pasar a la tabla temporal del TPV
        'Borrar el diariocaja de regularización

        Dim dblImporteZ As Double
        Dim drwFila As DataRow
        Dim blnProcesado As Boolean = False

        Dim dttComprobar As DataTable
        Dim lngPosicion As Long

        ' A new position is taken on each save, so every row inserted below shares it.
        lngPosicionCinta = Helpers.DAL.Rutinas.NuevaPosicionCinta()

        'En ImporteZ está lo que contamos
        'El importe original es el que ha contado el TPV

        Dim strConcepto As String
        ' The concept description is read once and copied into every inserted row.
        strConcepto = VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM ConceptosCuentas WHERE IdConcepto='ID'", True)

        strSQL = ""
        Dim strSQLInsert As String
        Dim strFormasDePago As String
        Dim strDocumentoDePago As String


        For i = 0 To GridView.DataRowCount - 1

            strFormasDePago = GridView.GetRowCellValue(i, GridView.Columns("FormaDePago"))
            ' The grid value has already been multiplied by the exchange factor, when it was typed
            ' in or counted.
            dblImporteZ = GridView.GetRowCellValue(i, GridView.Columns("ImporteZ"))
            lngPosicion = GridView.GetRowCellValue(i, GridView.Columns("Posicion"))
            strDocumentoDePago = GridView.GetRowCellValue(i, GridView.Columns("DocumentoDePago"))

            'Lo primero es saber si estaba en el diariocaja

            ' Por si el TPV dejó en el diario de caja una diferencia de arqueo, la regularizamos
            If lngPosicion = 0 Then
                'Es el caso más simple
                'Grabamos con la posición siguiente
                If dblImporteZ = 0 Then 'Se ha imputado cero
                    'DE momento pasamos
                Else
                    blnProcesado = True

                    drwFila = dttImportes.NewRow
                    drwFila("FormaDePago") = strFormasDePago
                    drwFila("DocumentoDePago") = strDocumentoDePago
                    drwFila("ImporteDivisaOrigen") = dblImporteZ

                    dttImportes.Rows.Add(drwFila)
                    dblImporteTotal = dblImporteTotal + dblImporteZ
                    strSQLInsert = "INSERT INTO DiarioCaja (Tienda,Caja,Fecha,Ticket,Concepto,FormaDePago,CobroOPago,Importe,Situacion,Vendedor,ConceptoId,Divisa,"
                    strSQLInsert = strSQLInsert & "Serie,Impreso,Cancelado,ImporteZ,PosicionCinta,FormatoDocumento) VALUES ("

                    ' SQL Server style 103 reads day/month/year, so the implicit string form of
                    ' the date must be in that order.
                    strSQLInsert = strSQLInsert & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,N'" & strConcepto & "',"
                    strSQLInsert = strSQLInsert & "N'" & strFormasDePago & "','C',0,'P'," & Venta.Vendedor.Rows(0).Item("Vendedor") & ",'ID',N'" & strDivisa & "',"
                    strSQLInsert = strSQLInsert & "N'" & Parametros.General.Configuracion.dttTienda.Rows(0).Item("Serie") & "'," & IIf(Parametros.Impresion.InicioDeDia.blnImprimir, 1, 0) & ",0,"
                    ' The amount is turned into text in the current culture and its decimal
                    ' separator swapped for a dot. For example, with "," as separator, 125.5
                    ' becomes "125,5" and then "125.5".
                    strSQLInsert = strSQLInsert & Replace(dblImporteZ, sSeparadorDecimales, ".") & "," & lngPosicionCinta & ",N'" & Parametros.Impresion.InicioDeDia.strFormatoDocumento & "')"

                    ExecuteSQL(strSQLInsert, False, True)

                End If
            Else
                'Si tiene el dato de la posición cinta


                dttComprobar = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & lngPosicion, False, True)

                ' Whether or not the stored pending amount differs from the grid value, both
                ' branches close the old row under the same vendor condition and insert a new row
                ' for a nonzero amount.
                If dttComprobar.Rows(0).Item("ImporteZ") <> dblImporteZ Then
                    ' HEMOS ENCONTRADO DISCREPANCIA : ES POR UN ARQUEO
                    ' MARCAMOS EN EL DIARIO DE CAJA
                    If (Not Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor) OrElse ((Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor) AndAlso (Venta.Vendedor.Rows(0).Item("Vendedor") = dttComprobar.Rows(0).Item("Vendedor"))) Then
                        VGSQL.ExecuteSQL("UPDATE DiarioCaja SET Situacion='C' WHERE Posicion=" & lngPosicion, False, True)
                    End If

                    ' A zero entry closes the old row but writes nothing new, so that payment form
                    ' ends with no pending amount.
                    If dblImporteZ <> 0 Then
                        drwFila = dttImportes.NewRow
                        drwFila("FormaDePago") = strFormasDePago
                        drwFila("DocumentoDePago") = strDocumentoDePago
                        drwFila("ImporteDivisaOrigen") = dblImporteZ

                        dttImportes.Rows.Add(drwFila)
                        dblImporteTotal = dblImporteTotal + dblImporteZ
                        strSQLInsert = "INSERT INTO DiarioCaja (Tienda,Caja,Fecha,Ticket,Concepto,FormaDePago,CobroOPago,Importe,Situacion,Vendedor,ConceptoId,Divisa,"
                        strSQLInsert = strSQLInsert & "Serie,Impreso,Cancelado,ImporteZ,PosicionCinta,FormatoDocumento) VALUES ("

                        strSQLInsert = strSQLInsert & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,N'" & strConcepto & "',"
                        strSQLInsert = strSQLInsert & "N'" & strFormasDePago & "','C',0,'P'," & Venta.Vendedor.Rows(0).Item("Vendedor") & ",'ID','" & strDivisa & "',"
                        strSQLInsert = strSQLInsert & "N'" & Parametros.General.Configuracion.dttTienda.Rows(0).Item("Serie") & "'," & IIf(Parametros.Impresion.InicioDeDia.blnImprimir, 1, 0) & ",0,"
                        strSQLInsert = strSQLInsert & Replace(dblImporteZ, sSeparadorDecimales, ".") & "," & lngPosicionCinta & ",N'" & Parametros.Impresion.InicioDeDia.strFormatoDocumento & "')"

                        ExecuteSQL(strSQLInsert, False, True)
                    End If

                Else
                    If (Not Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor) OrElse ((Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor) AndAlso (Venta.Vendedor.Rows(0).Item("Vendedor") = dttComprobar.Rows(0).Item("Vendedor"))) Then
                        VGSQL.ExecuteSQL("UPDATE DiarioCaja SET Situacion='C' WHERE Posicion=" & lngPosicion, False, True)
                    End If

                    If dblImporteZ <> 0 Then
                        drwFila = dttImportes.NewRow
                        drwFila("FormaDePago") = strFormasDePago
                        drwFila("DocumentoDePago") = strDocumentoDePago
                        drwFila("ImporteDivisaOrigen") = dblImporteZ

                        dttImportes.Rows.Add(drwFila)
                        dblImporteTotal = dblImporteTotal + dblImporteZ
                        strSQLInsert = "INSERT INTO DiarioCaja (Tienda,Caja,Fecha,Ticket,Concepto,FormaDePago,CobroOPago,Importe,Situacion,Vendedor,ConceptoId,Divisa,"
                        strSQLInsert = strSQLInsert & "Serie,Impreso,Cancelado,ImporteZ,PosicionCinta,FormatoDocumento) VALUES ("

                        strSQLInsert = strSQLInsert & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,N'" & strConcepto & "',"
                        strSQLInsert = strSQLInsert & "N'" & strFormasDePago & "','C',0,'P'," & Venta.Vendedor.Rows(0).Item("Vendedor") & ",'ID',N'" & strDivisa & "',"
                        strSQLInsert = strSQLInsert & "N'" & Parametros.General.Configuracion.dttTienda.Rows(0).Item("Serie") & "'," & IIf(Parametros.Impresion.InicioDeDia.blnImprimir, 1, 0) & ",0,"
                        strSQLInsert = strSQLInsert & Replace(dblImporteZ, sSeparadorDecimales, ".") & "," & lngPosicionCinta & ",N'" & Parametros.Impresion.InicioDeDia.strFormatoDocumento & "')"

                        ExecuteSQL(strSQLInsert, False, True)
                    End If
                End If
            End If

            '----------
            ' Para procesar perfectamente no tener cashlogy o 
            ' cabezal en el TPV
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.GuardarTPVDesglose(dttDesglose, strFormasDePago, "ID", dteFechaOperacion, lngPosicionCinta, 0)
            ' ------------------------------------------
        Next

        ' Runs only after the loop, because the report needs the complete dttImportes and
        ' dblImporteTotal.
        Imprimir()
    End Sub

    ''' <summary>
    ''' Sets the translated texts, the optional row height and the optional button images. The
    ''' description receives the current date and time as {0} and the till currency as {1}.
    ''' </summary>
    Private Sub PreparaLayout()

        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then GridView.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids

        With Me
            .Text = CadenaTraducida(.Name, "FormText", False)
            .llnDescripcion.Text = String.Format(CadenaTraducida(.Name, "llnDescripcion", False), Strings.Format(Now(), sFormatoFecha & " HH:mm:ss"), Aplicacion.strDivisa)
        End With

        Me.BtAnterior.Text = Net.Parametros.Navegacion.strAnterior
        Me.BtSiguiente.Text = Net.Parametros.Navegacion.strSiguiente
        Me.BtCancelar.Text = Net.Parametros.Navegacion.strCancelar
        Me.BtAceptar.Text = Net.Parametros.Navegacion.strAceptar
        Me.BtMonedas.Text = CadenaTraducida("frmArqueoOCierreDeCaja", "pnbMonedas", "F5", False, True, False)

        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then

            Me.BtAnterior.ImageButton = resImagenes.GetResource("General.Anterior1.png")
            Me.BtSiguiente.ImageButton = resImagenes.GetResource("General.Siguiente1.png")
            Me.BtCancelar.ImageButton = resImagenes.GetResource("General.Cancelar.png")
            Me.BtAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")
            Me.BtMonedas.ImageButton = resImagenes.GetResource("General.Dinero.png")

        End If
    End Sub

    ''' <summary>
    ''' Configures the grid view and the amount editor. The columns it looks up are created when
    ''' CargaGrid binds its table, so it must run after CargaGrid.
    ''' </summary>
    Private Sub PreparaGrid()
        '---------------
        Dim col As DevExpress.XtraGrid.Columns.GridColumn

        With GridView.OptionsBehavior
            .Editable = True
            .KeepGroupExpandedOnSorting = False
            .SmartVertScrollBar = False
        End With

        With GridView.OptionsCustomization
            .AllowFilter = False
            .AllowGroup = False
            .AllowSort = False
        End With

        With GridView.OptionsMenu
            .EnableColumnMenu = False
            .EnableFooterMenu = False
            .EnableGroupPanelMenu = False
        End With

        With GridView.OptionsView
            .ShowIndicator = False
            .ShowDetailButtons = False
            .ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
            .ShowFooter = True
            .ShowGroupPanel = False
            .NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None
        End With

        ' Posicion, FormaDePago and FactorCambioDeDivisa are hidden (VisibleIndex -1) but stay in
        ' the data, where GuardaDatos and the event handlers read them.
        With GridView.Columns("Posicion")
            .AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
            .Caption = "Posicion"
            .VisibleIndex = -1
            .Width = 200
        End With

        With GridView.Columns("FormaDePago")
            .AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near

            .Caption = "FormaDePago"
            .VisibleIndex = -1
            .Width = 200
        End With

        With GridView.Columns("DocumentoDePago")
            .AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near

            .Caption = CadenaTraducida(Me.Name, "Grid_Col_DocumentoDePago", False)
            .VisibleIndex = 2
            .Width = 200
            ' The document name is display-only, so ImporteZ is the only cell the user edits.
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False

        End With


        With GridView.Columns("ImporteZ")
            .AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far

            .Caption = CadenaTraducida(Me.Name, "Grid_Col_Importe", False)
            .VisibleIndex = 3

            .SummaryItem.DisplayFormat = "{0:n2}"
            ' The footer shows the sum of all amounts.
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .Width = 100
        End With

       
        With GridView.Columns("FactorCambioDeDivisa")
            .AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
            .AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far

            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = Telviza.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
            .VisibleIndex = -1
            .SummaryItem.DisplayFormat = "{0:n2}"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .Width = 100
        End With


        With txtImporteZ
            .AllowNegatives = False
            ' The mask takes its decimals from the company, e.g. DecimalesImporte 2 gives "n2".
            .Mask.EditMask = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
            .TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .Buttons.Clear()
        End With


        TelviZa.Win.Helpers.Grid.SetFont(GridView, TelviZa.Win.Helpers.GridSection.HeaderColumn, Parametros.InicioDeDia.Formulario.fntFuenteCabecera)
        TelviZa.Win.Helpers.Grid.SetFont(GridView, TelviZa.Win.Helpers.GridSection.ColumnCell, Parametros.InicioDeDia.Formulario.fntFuenteLineas)
        TelviZa.Win.Helpers.Grid.SetFont(GridView, TelviZa.Win.Helpers.GridSection.GroupCell, Parametros.InicioDeDia.Formulario.fntFuenteLineas)

        GridView.OptionsCustomization.AllowColumnMoving = False

    End Sub

#End Region

#Region " Rutinas generales "

    ''' <summary>
    ''' Central key dispatcher for both real keys and buttons. It returns False only for keys it
    ''' does not handle, which lets KeyDown leave them to the form.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, _
                                  ByVal key As Windows.Forms.Keys) As Boolean

        Dim strFiltro As String
        Dim dttDesgloseArq As DataTable
        Dim blnProcesado As Boolean = True

        Select Case key

            Case Parametros.Navegacion.keySiguiente
                GridView.MoveNext()
            Case Parametros.Navegacion.keyAnterior
                GridView.MovePrev()

            Case Parametros.Navegacion.keyPaginaSiguiente
                GridView.MoveNextPage()
            Case Parametros.Navegacion.keyInicio
                GridView.MoveFirst()
            Case Parametros.Navegacion.keyFin
                GridView.MoveLast()
            Case Parametros.Navegacion.keyPaginaAnterior
                GridView.MovePrevPage()


            Case Parametros.Navegacion.keyAceptar
                Debug.WriteLine("ANTES IMPRIMIR INICIO: " & Now.TimeOfDay.ToString)

                ' Commits any value still in the editor, which also passes it through
                ' GridView_ValidatingEditor, before GuardaDatos reads the cells.
                GridView.CloseEditor()
                GuardaDatos()

                ' Setting DialogResult closes the modal form with OK.
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Case Parametros.Navegacion.keyCancelar

                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case Keys.F5
                ' The button's enabled state, set in GridView_FocusedRowChanged, also gates the
                ' key. The dialog opens only if the focused payment form has visible
                ' DesgloseMonetario entries.
                If BtMonedas.Enabled Then
                    strFiltro = "FormaDePago='" & GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") & "' AND Ocultar=0"
                    dttDesgloseArq = VGSQL.ExecuteSQL2DT("SELECT * FROM DesgloseMonetario WHERE " & strFiltro & " ORDER BY Base", False, True)
                    If dttDesgloseArq.Rows.Count > 0 Then
                        Dim frmAuxiliar As frmRecuentoMonetario = Nothing
                        Try


                            frmAuxiliar = New frmRecuentoMonetario
                            frmAuxiliar.FormaDePago = GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago")
                            ' The current breakdown is handed in so earlier counts can be edited,
                            ' and it is replaced only when the dialog returns OK.
                            frmAuxiliar.Desglose = dttDesglose

                            If frmAuxiliar.ShowDialog = Windows.Forms.DialogResult.OK Then
                                dttDesglose = frmAuxiliar.Desglose


                                ' The counted total is multiplied by the row's exchange factor, as
                                ' typed entries are in GridView_ValidatingEditor. For example, 50
                                ' counted at factor 2 stores 100.
                                GridView.SetRowCellValue(GridView.FocusedRowHandle, "ImporteZ", _
                                                         frmAuxiliar.Total * GridView.GetRowCellValue(GridView.FocusedRowHandle, "FactorCambioDeDivisa"))
                            End If
                        Catch Err As Exception

                        Finally
                            ' The dialog is disposed whatever the outcome.
                            If frmAuxiliar IsNot Nothing Then frmAuxiliar.Dispose()
                        End Try
                    End If
                End If
            Case Else
                blnProcesado = False
        End Select
        Return blnProcesado
    End Function

    ''' <summary>
    ''' Builds the "InicioDia" DataSet: General, company, shop, till, vendor, Importes and Desglose
    ''' tables. It is saved as XML and then either rendered as a ticket or as a report, and printed
    ''' or previewed depending on configuration.
    ''' </summary>
    Public Sub Imprimir()
        Dim drwFila As DataRow
        Dim dtsDatosInforme As New DataSet("InicioDia")
        Dim dtaDatosImportes As New DataTable
        Dim dtaDatosDesglose As New DataTable


        With dtaDatosImportes


            'Vamos a preparar los datos para el informe
            .Columns.Add("FechaHoraOperacion", GetType(System.String))
            .Columns.Add("FechaOperacion", GetType(System.String))
            .Columns.Add("PosicionCinta", GetType(System.Int64))
            .Columns.Add("HoraOperacion", GetType(System.String))
            .Columns.Add("ImporteTotal", GetType(System.Double))
            .Columns.Add("ImporteTotalDivisa1", GetType(System.Double))

            drwFila = dtaDatosImportes.NewRow

            drwFila.Item("FechaHoraOperacion") = Strings.Format(dteFechaOperacion, "dd/MM/yyyy HH:mm:ss")
            drwFila.Item("FechaOperacion") = Strings.Format(dteFechaOperacion, "dd/MM/yyyy")
            drwFila.Item("HoraOperacion") = Strings.Format(dteFechaOperacion, " HH:mm:ss")

            drwFila.Item("PosicionCinta") = lngPosicionCinta
            drwFila.Item("ImporteTotal") = dblImporteTotal
            ' The total is also given in the second currency. For example, a total of 200 with a
            ' factor of 1.2 gives 240.
            drwFila.Item("ImporteTotalDivisa1") = dblImporteTotal * FactorCambioDeDivisa(strDivisa, strDivisa1)


            dtaDatosImportes.Rows.Add(drwFila)
            dtaDatosImportes.TableName = "General"
            dtsDatosInforme.Tables.Add(dtaDatosImportes)

        End With

        'Los datos de la empresa
        dtsDatosInforme.Tables.Add(Helpers.DAL.Tablas.Empresa)

        'Los datos de la tienda
        dtsDatosInforme.Tables.Add(Helpers.DAL.Tablas.Tienda(0))

        'Los datos de la caja
        dtsDatosInforme.Tables.Add(Helpers.DAL.Tablas.Caja(0, 0))

        'Los datos del vendedor que está en esta caja
        dtsDatosInforme.Tables.Add(Helpers.DAL.Tablas.Vendedor(Venta.Vendedor.Rows(0).Item("Vendedor")))

        dttImportes.TableName = "Importes"
        dtsDatosInforme.Tables.Add(dttImportes)


        With dtaDatosDesglose

            .Columns.Add("CodigoFP", GetType(System.String))
            .Columns.Add("FP", GetType(System.String))
            .Columns.Add("Base", GetType(System.Double))
            .Columns.Add("Divisa", GetType(System.String))
            .Columns.Add("UnidadM", GetType(System.Int32))
            .Columns.Add("Moneda", GetType(System.String))
            .Columns.Add("Descripcion", GetType(System.String))
            .Columns.Add("Cantidad", GetType(System.Int32))
            .Columns.Add("Importe", GetType(System.Double))
        End With

        ' With no breakdown, the Desglose table is added empty so the report still finds it.
        If Not dttDesglose Is Nothing AndAlso dttDesglose.Rows.Count > 0 Then


            For i = 0 To dttDesglose.Rows.Count - 1
                ' Only denominations with a positive, non-null count are printed.
                If dttDesglose.Rows(i).Item("Cantidad") IsNot System.DBNull.Value AndAlso dttDesglose.Rows(i).Item("Cantidad") > 0 Then
                    drwFila = dtaDatosDesglose.NewRow

                    drwFila.Item("CodigoFP") = dttDesglose.Rows(i).Item("FP")
                    ' Looks up each line's payment document name, giving '' when it is NULL.
                    drwFila.Item("FP") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago WHERE FormaDePago='" & dttDesglose.Rows(i).Item("FP") & "'", True)
                    drwFila.Item("Base") = dttDesglose.Rows(i).Item("Base")
                    drwFila.Item("Divisa") = dttDesglose.Rows(i).Item("Divisa")
                    drwFila.Item("UnidadM") = dttDesglose.Rows(i).Item("UnidadM")
                    drwFila.Item("Moneda") = dttDesglose.Rows(i).Item("Moneda")
                    drwFila.Item("Descripcion") = dttDesglose.Rows(i).Item("Descripcion")
                    drwFila.Item("Cantidad") = dttDesglose.Rows(i).Item("Cantidad")
                    drwFila.Item("Importe") = dttDesglose.Rows(i).Item("Importe")

                    dtaDatosDesglose.Rows.Add(drwFila)
                End If

            Next

        End If

        dtaDatosDesglose.TableName = "Desglose"
        dtsDatosInforme.Tables.Add(dtaDatosDesglose)
        Rutinas.Traducir(dtsDatosInforme)

        ' The XML, schema included, is written before either output path runs, so it exists even
        ' when nothing is printed.
        dtsDatosInforme.WriteXml(Aplicacion.strDirectorioDatos & Parametros.Impresion.InicioDeDia.strFicheroDocumentoImpreso & ".xml", XmlWriteMode.WriteSchema)


        If Parametros.Impresion.InicioDeDia.blnFormatoTicket Then
            Dim lstrTicket As Collections.ArrayList
            Dim documentoT As DocumentoTicket


            documentoT = New DocumentoTicket(Parametros.Impresion.InicioDeDia.strFicheroDocumento)
            documentoT.Generar(dtsDatosInforme)
            lstrTicket = documentoT.ArrayTicket

            'Para la descarga
            Call CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, lstrTicket)

            ' Printing needs both the print flag and an active peripheral; vista preliminar shows
            ' the ticket instead of sending it.
            If (Parametros.Impresion.InicioDeDia.blnImprimir AndAlso Parametros.Impresion.InicioDeDia.dttTPVPeriferico.Rows(0).Item("Activo")) Then

                If Not Parametros.Impresion.InicioDeDia.blnVistaPreliminar Then
                    documentoT.Imprimir(Parametros.Impresion.InicioDeDia.intNumeroDeCopias, Parametros.Impresion.InicioDeDia.dttTPVPeriferico)
                Else
                    Dim frmVisor As New VisorTicket()

                    With frmVisor
                        .EsPresentacionPreliminar = True
                        .NumeroDeCopias = Parametros.Impresion.InicioDeDia.intNumeroDeCopias
                        .EsTicket = False
                        .Ticket = lstrTicket
                        .pnbRecuperar.Visible = False
                        .pnbRecuperarNeg.Visible = False

                        .ShowDialog()
                        .Dispose()
                    End With
                End If
            End If

        Else
            Dim nomfichero As String
            Dim doc As DocumentoInforme
            doc = New DocumentoInforme(Parametros.Impresion.InicioDeDia.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.InicioDeDia.dttTPVPeriferico)

            'Guardamos el documento para poder hacer una reimpresión posterior
            If doc.Generar(dtsDatosInforme) Then
                If Parametros.Impresion.InicioDeDia.blnGuardarInformesImpresos Then


                    ' Saved copies are named by shop, till and tape position. For example, shop 3,
                    ' till 1 and position 1520 give "T3C1P1520_" plus the document name and
                    ' ".rpt".
                    nomfichero = "T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "P" & lngPosicionCinta & "_" & Parametros.Impresion.InicioDeDia.strFicheroDocumentoImpreso & ".rpt"
                    nomfichero = Parametros.Impresion.General.strDirectorioInformesImpresos & nomfichero
                    doc.ExportToRPT(nomfichero)

                End If

                If Parametros.Impresion.InicioDeDia.blnImprimir And Parametros.Impresion.InicioDeDia.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Not Parametros.Impresion.InicioDeDia.blnVistaPreliminar Then
                        doc.Imprimir(Parametros.Impresion.InicioDeDia.intNumeroDeCopias)
                    Else
                        Dim frmVisor As VisorInforme

                        frmVisor = New VisorInforme
                        With frmVisor
                            .Documento = doc
                            .ShowDialog()
                        End With
                        frmVisor.Dispose()

                    End If
                End If
            End If

            
        End If

    End Sub
#End Region

#Region "Rutinas del formulario"


    ''' <summary>
    ''' Restores the saved grid layout once, on the first activation after Load, then clears the
    ''' flag so later activations keep the user's changes.
    ''' </summary>
    Private Sub frmInicioDiaTurno_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If blnCargando Then
            Aplicacion.RecuperaGridLayout(strSeccionLayout, GridView)
            blnCargando = False
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the grid table must exist before PreparaGrid styles its columns, and
    ''' dttImportes needs its columns before GuardaDatos adds rows.
    ''' </summary>
    Private Sub frmInicioDiaTurno_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Cargar el grid con la forma de pago y el documento de pago

        CargaGrid()

        PreparaLayout()

        Call PreparaGrid()


        With dttImportes
            .Columns.Add("FormaDePago", GetType(System.String))
            .Columns.Add("DocumentoDePago", GetType(System.String))
            .Columns.Add("Importe", GetType(System.Double))
            .Columns.Add("ImporteDivisaOrigen", GetType(System.Double))
        End With

        Call ProcesoAperturaDeCajon("InicioDia")
        ' Posicionamiento en la forma de pago habitual
        For i = 0 To GridView.DataRowCount
            If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = Net.Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                Exit For
            End If
        Next

        GridView.FocusedRowHandle = i
        GridView.FocusedColumn = GridView.Columns("ImporteZ")

        If Net.Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then

            If CASHLOGY.IntroducirDinero Then

                Dim dblCashModo As Double = CASHLOGY.ObtenerCash

                ' A Double used as a condition is False only for 0, so a zero cash reading leaves
                ' the row unchanged.
                If dblCashModo Then GridView.SetRowCellValue(GridView.FocusedRowHandle, "ImporteZ", dblCashModo)

            End If
        End If

        ' Set last, so GridView_FocusedRowChanged skips opening the editor until Activated has
        ' restored the layout.
        blnCargando = True
    End Sub

    ''' <summary>
    ''' Saves the grid layout under the same section key that Activated reads.
    ''' </summary>
    Private Sub frmInicioDiaTurno_Closing(ByVal sender As Object, _
                                          ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Guardar la posición del grid

        Aplicacion.GuardaGridLayout(strSeccionLayout, GridView)

    End Sub

    Private Sub frmInicioDiaTurno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        e.Handled = ProcesaTecla(sender, e.KeyData)

    End Sub


#End Region

#Region "Eventos del Grid"

    ''' <summary>
    ''' For ImporteZ, converts the typed amount with the row's exchange factor, e.g. 100 at factor
    ''' 0.5 stores 50. When the payment form's EsMoneda is 0, it also empties the entire breakdown
    ''' table, not just this form's lines. The value is always accepted.
    ''' </summary>
    Private Sub GridView_ValidatingEditor(ByVal sender As System.Object, _
                                          ByVal e As DevExpress.XtraEditors.Controls.BaseContainerValidateEditorEventArgs) Handles GridView.ValidatingEditor
        Dim xView As DevExpress.XtraGrid.Views.Grid.GridView
        xView = GridView

        If xView.FocusedColumn.FieldName = "ImporteZ" Then
            'While no tengamos editadas las diferentes divisas tomamos el cambio de la tabla
            e.Value = e.Value * xView.GetRowCellValue(xView.FocusedRowHandle, xView.Columns("FactorCambioDeDivisa"))


            If VGSQL.ExecuteSQLScalar("SELECT EsMoneda FROM FormasDePago WHERE FormaDePago='" & GridView.GetRowCellValue(xView.FocusedRowHandle, "FormaDePago") & "'", True) = 0 Then
                If Not dttDesglose Is Nothing AndAlso dttDesglose.Rows.Count > 0 Then
                    dttDesglose.Clear()
                End If
            End If

            e.Valid = True
        End If

    End Sub

    ''' <summary>
    ''' Opens the editor on each new row unless blnCargando is set, and enables the coin button only
    ''' when the focused payment form's EsMoneda is 0.
    ''' </summary>
    Private Sub GridView_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged

        If Not blnCargando Then
            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
        End If

        Me.BtMonedas.Enabled = VGSQL.ExecuteSQLScalar("SELECT EsMoneda FROM FormasDePago WHERE FormaDePago='" & GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago") & "'", True) = 0
    End Sub

    Private Sub Grid_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Enter
        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
    End Sub

    ''' <summary>
    ''' Up and Down wrap around the list. For example, with four rows, Down on handle 3 goes to 0
    ''' and Up on 0 goes to 3. The editor is reopened after any key.
    ''' </summary>
    Private Sub Grid_ProcessGridKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Grid.ProcessGridKey

        Dim dataGrid As DevExpress.XtraGrid.GridControl = CType(sender, DevExpress.XtraGrid.GridControl)
        ' el grid actualmente visualizado
        Dim xView As DevExpress.XtraGrid.Views.Grid.GridView = CType(dataGrid.FocusedView, DevExpress.XtraGrid.Views.Grid.GridView)

        ' para el KeyDown
        If e.KeyCode = Keys.Down Then
            If xView.FocusedRowHandle <> xView.RowCount - 1 Then
                xView.MoveNext()
            Else
                xView.MoveFirst()
            End If
            e.Handled = True
        End If

        If e.KeyCode = Keys.Up Then
            If xView.FocusedRowHandle <> 0 Then
                xView.MovePrev()
            Else
                xView.MoveLast()
            End If
            e.Handled = True
        End If
        xView.ShowEditor()

    End Sub
#End Region

#Region "Eventos del Control"


    ''' <summary>
    ''' The buttons only forward their matching key to ProcesaTecla, so clicks and keystrokes behave
    ''' the same way.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, Net.Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAnterior.Click
        ProcesaTecla(sender, Net.Parametros.Navegacion.keyAnterior)
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ProcesaTecla(sender, Net.Parametros.Navegacion.keyCancelar)
    End Sub

    Private Sub BtSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSiguiente.Click
        ProcesaTecla(sender, Net.Parametros.Navegacion.keySiguiente)
    End Sub

    ''' <summary>
    ''' Sends F5, the key ProcesaTecla uses for the coin count.
    ''' </summary>
    Private Sub BtMonedas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtMonedas.Click
        ProcesaTecla(sender, Keys.F5)
    End Sub
#End Region


End Class
