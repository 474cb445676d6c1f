' Configures the two editable DevExpress grids of the cash count form (the funds declaration grid
' and the funds withdrawal grid) and decides whether a declaration may be saved. The two
' preparation routines set view options, translated captions, numeric formats based on the
' company's amount decimals, footer sums and fonts, and they look each column up by field name, so
' the views must already hold those columns. AccionDeclaracionDeFondos walks dttGridDeclaracion,
' compares each declared amount with the till balance, and asks for confirmation when any
' difference exceeds the configured tolerance. Which message it shows depends on
' blnModoDeclaracionFondos.
Imports DevExpress.XtraEditors

Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    '///////////////////////////////
    '/// Variables
    '///////////////////////////////

#Region " Procedimientos en ejecución "

    ''' <summary>
    ''' Inicializamos el grid que hace de tabla de declaración.
    ''' </summary>
    Private Sub PreparaGridDeclaracion()

        ' col is reused for every column, and each Columns("...") lookup expects a column with
        ' that exact field name to exist in the view.
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Declaracion is the only visible column that accepts focus, so Enter carries the user
        ' straight through the amounts to be entered.
        With GridViewDeclaracion.OptionsNavigation
            .EnterMoveNextColumn = True
        End With
        With GridViewDeclaracion.OptionsBehavior
            ' Editing is enabled for the whole view, but every visible column except Declaracion
            ' turns off AllowEdit and AllowFocus, which leaves Declaracion as the only cell the
            ' user can type into.
            .Editable = True
            .KeepGroupExpandedOnSorting = False
            .SmartVertScrollBar = False
        End With
        With GridViewDeclaracion.OptionsCustomization
            .AllowFilter = False
            .AllowGroup = False
            .AllowSort = False
        End With
        With GridViewDeclaracion.OptionsMenu
            .EnableColumnMenu = False
            .EnableFooterMenu = False
            .EnableGroupPanelMenu = False
        End With
        With GridViewDeclaracion.OptionsView
            .ShowIndicator = False
            .ShowDetailButtons = False
            .ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
            .ShowFooter = True
            .ShowGroupPanel = False
            ' With no new item row, rows cannot be added from the grid, so the grid only ever
            ' shows the rows its data already holds.
            .NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None
        End With
        ' FormaDePago stays hidden (VisibleIndex -1) and keeps an untranslated caption, but it
        ' remains a column of the view.
        col = GridViewDeclaracion.Columns("FormaDePago")
        With col
            .Caption = "FormaDePago"
            .VisibleIndex = -1
            .Width = 200
        End With
        col = GridViewDeclaracion.Columns("DocumentoDePago")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridDeclaracion_Col_DocumentoDePago", False)
            .VisibleIndex = 0
            .Width = 200
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
        End With
        col = GridViewDeclaracion.Columns("SaldoInicial")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridDeclaracion_Col_SaldoInicial", False)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The cell format follows the company's amount decimals, while the footer sum uses a
            ' fixed "{0:n2}". With 3 decimals, for example, cells show three places and the total
            ' shows two.
            .DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesImporte)
            .VisibleIndex = 1
            Grid.SetColumnHAlignment(col, DevExpress.Utils.HorzAlignment.Far)
            .Width = 100
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .SummaryItem.DisplayFormat = "{0:n2}"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        End With
        col = GridViewDeclaracion.Columns("Cobros")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridDeclaracion_Col_Cobros", False)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesImporte)
            .VisibleIndex = 2
            Grid.SetColumnHAlignment(col, DevExpress.Utils.HorzAlignment.Far)
            .Width = 100
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .SummaryItem.DisplayFormat = "{0:n2}"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        End With
        col = GridViewDeclaracion.Columns("Pagos")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridDeclaracion_Col_Pagos", False)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesImporte)
            .VisibleIndex = 3
            Grid.SetColumnHAlignment(col, DevExpress.Utils.HorzAlignment.Far)
            .Width = 100
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .SummaryItem.DisplayFormat = "{0:n2}"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        End With
        col = GridViewDeclaracion.Columns("SaldoCaja")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridDeclaracion_Col_SaldoCaja", False)
            Grid.SetColumnHAlignment(col, DevExpress.Utils.HorzAlignment.Far)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesImporte)
            .VisibleIndex = 4
            .Width = 100
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .SummaryItem.DisplayFormat = "{0:n2}"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        End With
        col = GridViewDeclaracion.Columns("Declaracion")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridDeclaracion_Col_Declaracion", False)
            Grid.SetColumnHAlignment(col, DevExpress.Utils.HorzAlignment.Far)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesImporte)
            .VisibleIndex = 5
            .Width = 100
            .SummaryItem.DisplayFormat = "{0:n2}"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        End With
        ' FactorCambioDeDivisa is hidden, so its footer sum is configured but has no visible
        ' footer cell. It has no caption because it never appears.
        col = GridViewDeclaracion.Columns("FactorCambioDeDivisa")
        With col
            Grid.SetColumnHAlignment(col, DevExpress.Utils.HorzAlignment.Far)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesImporte)
            .VisibleIndex = -1
            .Width = 100
            .SummaryItem.DisplayFormat = "{0:n2}"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        End With
        ' The edit mask is "n" followed by the decimals (2 gives "n2"), negatives are refused, the
        ' editor's buttons are removed, and the touch keyboard follows the configuration flag.
        With txtDeclaracion
            .AllowNegatives = False
            .Mask.EditMask = "n" & Parametros.General.Empresa.intDecimalesImporte
            .TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .Buttons.Clear()
        End With

        ' In a blind count, the Cobros, Pagos and SaldoCaja columns are hidden, so the user
        ' declares amounts without seeing the expected balance. SaldoInicial and Declaracion stay
        ' visible.
        If Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego Then
            With GridDeclaracion
                GridViewDeclaracion.Columns("Cobros").VisibleIndex = -1
                GridViewDeclaracion.Columns("Pagos").VisibleIndex = -1
                GridViewDeclaracion.Columns("SaldoCaja").VisibleIndex = -1
            End With
        End If
        ' The footer reuses the header font, so the totals match the captions.
        Grid.SetFont(GridViewDeclaracion, GridSection.Header, Parametros.ArqueoDeCaja.Formulario.fntFuenteDeclaracionFondosCabecera)
        Grid.SetFont(GridViewDeclaracion, GridSection.Body, Parametros.ArqueoDeCaja.Formulario.fntFuenteDeclaracionFondosLineas)
        Grid.SetFont(GridViewDeclaracion, GridSection.Footer, Parametros.ArqueoDeCaja.Formulario.fntFuenteDeclaracionFondosCabecera)

    End Sub
    ''' <summary>
    ''' Inicializamos el grid que hace de tabla para la salida de fondos.
    ''' </summary>
    Private Sub PreparaGridSalidaDeFondos()

        ' This follows the same setup as the declaration grid, except that detail buttons are
        ' shown and the filter panel uses its default mode.
        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        With GridViewSalida.OptionsNavigation
            .EnterMoveNextColumn = True
        End With
        With GridViewSalida.OptionsBehavior
            .Editable = True
            .KeepGroupExpandedOnSorting = False
            .SmartVertScrollBar = False
        End With
        With GridViewSalida.OptionsCustomization
            .AllowFilter = False
            .AllowGroup = False
            .AllowSort = False
        End With
        With GridViewSalida.OptionsMenu
            .EnableColumnMenu = False
            .EnableFooterMenu = False
            .EnableGroupPanelMenu = False
        End With
        With GridViewSalida.OptionsView
            .ShowIndicator = False
            .ShowDetailButtons = True
            .ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Default
            .ShowFooter = True
            .ShowGroupPanel = False
            .NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None
        End With
        col = GridViewSalida.Columns("FormaDePago")
        With col
            .Caption = "FormaDePago"
            .VisibleIndex = -1
            .Width = 200
        End With
        col = GridViewSalida.Columns("DocumentoDePago")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridSalida_Col_DocumentoDePago", False)
            .VisibleIndex = 0
            .Width = 200
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
        End With
        ' AIngresar is read-only text with no numeric format and no footer sum, so Importe is the
        ' only editable, totalled column.
        col = GridViewSalida.Columns("AIngresar")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridSalida_Col_AIngresar", False)
            .VisibleIndex = 1
            .Width = 150
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
        End With
        col = GridViewSalida.Columns("Importe")
        With col
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "GridSalida_Col_Importe", False)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.intDecimalesImporte)
            .VisibleIndex = 2
            Grid.SetColumnHAlignment(col, DevExpress.Utils.HorzAlignment.Far)
            .Width = 100
            ' As in the declaration grid, the total is fixed at two decimals whatever the company
            ' setting is.
            .SummaryItem.DisplayFormat = "{0:n2}"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        End With
        ' This uses the same mask rules as txtDeclaracion: no negatives, and as many decimals as
        ' the company uses for amounts.
        With txtSalidaImporte
            .AllowNegatives = False
            .Mask.EditMask = "n" & Parametros.General.Empresa.intDecimalesImporte
            .TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .Buttons.Clear()
        End With
        Grid.SetFont(GridViewSalida, GridSection.Header, Parametros.ArqueoDeCaja.Formulario.fntFuenteSalidaFondosCabecera)
        Grid.SetFont(GridViewSalida, GridSection.Body, Parametros.ArqueoDeCaja.Formulario.fntFuenteSalidaFondosLineas)
        Grid.SetFont(GridViewSalida, GridSection.Footer, Parametros.ArqueoDeCaja.Formulario.fntFuenteSalidaFondosCabecera)

    End Sub
    ''' <summary>
    ''' Esta función hace las comprobaciones pertinentes en modo Declaración de fondos, y retornará
    ''' true:  Si no hay diferencias por encima de lo permitido o el usuario acepta aplicarlas.
    ''' false: Si el usuario no quiere aplicar las diferencias encontradas.
    ''' </summary>
    Private Function AccionDeclaracionDeFondos() As Boolean

        ' blnCancelar only records that at least one row exceeded the tolerance. The result is
        ' blnGrabarEnTPV, which starts as True and becomes False only if the user declines.
        Dim blnCancelar As Boolean = False
        Dim blnGrabarEnTPV As Boolean = True

        '** Comprobación si hay diferencias entre lo declarado y el saldo de caja.
        Dim fa As Integer
        With dttGridDeclaracion
            ' Every row is checked without stopping early. An empty table leaves blnCancelar
            ' False, so the function returns True without asking.
            For fa = 0 To .Rows.Count - 1
                ' The difference is rounded to the amount decimals before testing, so sub-cent
                ' noise counts as no difference. With 2 decimals, declaring 100.004 against a
                ' balance of 100 rounds to 0 and the row is skipped. The row values are subtracted
                ' late-bound.
                If Math.Round(.Rows(fa)("Declaracion") - .Rows(fa)("SaldoCaja"), Parametros.General.Empresa.intDecimalesImporte) <> 0 Then
                    ' Both the tolerance and the difference are compared as absolute values, so a
                    ' shortage and a surplus are treated alike. With a tolerance of 5, declaring
                    ' 92 against 100 gives -8, and 8 > 5 flags the row. A difference of exactly 5
                    ' is not flagged because the comparison is strict.
                    If Math.Abs(Parametros.ArqueoDeCaja.Configuracion.iDiferenciasDeclaracion) < Math.Abs(Math.Round(.Rows(fa)("Declaracion") - .Rows(fa)("SaldoCaja"), Parametros.General.Empresa.intDecimalesImporte)) Then blnCancelar = True
                End If
            Next
        End With
        If blnCancelar Then

            ' Both branches ask the same Yes/No question and differ only in the message key. Yes
            ' keeps blnGrabarEnTPV True and No sets it False.
            If blnModoDeclaracionFondos = False Then  'Desde arqueo de caja
                If XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_DiferenciasEnDeclaracion", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    blnGrabarEnTPV = True
                Else
                    blnGrabarEnTPV = False
                End If
            Else 'Desde declaración de fondos
                If XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_DiferenciasEnDeclaracionSolamente", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    blnGrabarEnTPV = True
                Else
                    blnGrabarEnTPV = False
                End If
            End If

        End If
        ' The function returns True when no row exceeded the tolerance or when the user answered
        ' Yes, and False only when the user answered No to the prompt.
        Return blnGrabarEnTPV

    End Function

#End Region

End Class
