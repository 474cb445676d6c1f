' Builds, in code, the column sets of two DevExpress grid views on the articles form: the
' searchable article list and the per-warehouse stock breakdown. PreparaGridArticulos recreates
' thirteen columns and takes captions from company literals in the first row of
' Parametros.General.Empresa.dttEmpresa, falling back to translated strings. It then hides
' secondary columns, restores the saved layout and reapplies parameter-driven visibility, filter
' conditions and fonts. PreparaGridStocks creates seven warehouse columns, five of them quantities
' with Sum summaries. Both read shared state from Parametros and Aplicacion, and
' PreparaGridArticulos needs dttEmpresa to hold at least one row.
Imports TelviZa.DAL

Imports TelviZa.DAL.Entidades

Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Grid Articulos"

    ''' <summary>
    ''' The order matters: columns are created, captioned and given default visibility first, then
    ''' the saved layout is restored, and only afterwards are the stock and promotion visibility
    ''' rules applied, so those two parameters override whatever the user's layout stored.
    ''' </summary>
    Private Sub PreparaGridArticulos()
        With GridViewArticulos
            .OptionsCustomization.AllowGroup = False
            .OptionsBehavior.Editable = False
            .OptionsView.ShowIndicator = False
            .OptionsView.ShowGroupPanel = False
            .OptionsView.ShowAutoFilterRow = True
            ' Row selection mode follows the form-level SeleccionMultiple flag, so callers picking
            ' several articles at once must set it before this runs.
            .OptionsSelection.MultiSelect = SeleccionMultiple
        End With

        ' Clearing first lets the method run again without duplicating columns, since every later
        ' lookup goes through Columns.Item by field name and expects one column per field.
        GridViewArticulos.Columns.Clear()

        ' One variable is reused, but a new GridColumn instance is created before each Add, so
        ' each added column keeps its own settings.
        Dim grid_col As DevExpress.XtraGrid.Columns.GridColumn

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "CodigoDeArticulo"
            ' VisibleIndex values run from 1 upward; the grid orders visible columns by these
            ' values, so this sequence fixes the default left-to-right order.
            .VisibleIndex = 1
            .Width = 150
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "Descripcion"
            .VisibleIndex = 2
            .Width = 150
            ' Descripcion starts with the Like auto-filter condition; the blnCondicionLike check
            ' near the end may switch it to Contains.
            .OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Like
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "DescripcionFamilia"
            .VisibleIndex = 3
            .Width = 150
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "Precio"
            ' Price decimals come from the company row's DecimalesPrecio field, not from
            ' intDecimalesCantidad; a value of 2 builds "n2", so 12.5 shows as 12.50 with culture
            ' group separators.
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .VisibleIndex = 4
            ' Numeric columns are right-aligned through the shared helper, so digits line up in
            ' their cells.
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(grid_col, DevExpress.Utils.HorzAlignment.Far)
            .Width = 50
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "StockReal"
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesCantidad
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .VisibleIndex = 5
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(grid_col, DevExpress.Utils.HorzAlignment.Far)
            .Width = 50
            ' Tying customization-form visibility and movability to blnVerStock keeps users from
            ' dragging back a stock column the parameter disables.
            .OptionsColumn.ShowInCustomizationForm = Parametros.Articulos.Formulario.blnVerStock
            .OptionsColumn.AllowMove = Parametros.Articulos.Formulario.blnVerStock
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "Promocion"
            .VisibleIndex = 6
            .Width = 50
            ' Same rule as the stock column, driven by blnVerPromocion.
            .OptionsColumn.ShowInCustomizationForm = Parametros.Articulos.Formulario.blnVerPromocion
            .OptionsColumn.AllowMove = Parametros.Articulos.Formulario.blnVerPromocion
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "DescripcionSubFamilia"
            .VisibleIndex = 7
            .Width = 150
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "NombreFabricante"
            .VisibleIndex = 8
            .Width = 150
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "DescripcionTemporada"
            .VisibleIndex = 9
            .Width = 150
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "DescripcionMarca"
            .VisibleIndex = 10
            .Width = 150
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "CodArtProveedor"
            .VisibleIndex = 11
            .Width = 150
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "CodigoBarras"
            .VisibleIndex = 12
            .Width = 150
        End With
        GridViewArticulos.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "ProveedorHabitual"
            ' "n0" shows the supplier value as a whole number with group separators, e.g. 1234 as
            ' 1,234 in an English culture.
            .DisplayFormat.FormatString = "n0"
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .VisibleIndex = 13
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(grid_col, DevExpress.Utils.HorzAlignment.Far)
            .Width = 50
        End With
        GridViewArticulos.Columns.Add(grid_col)


        ' AndAlso checks for DBNull first, so the comparison with "" only runs on a real value; a
        ' non-empty LiteralModelo replaces the translated article-code caption.
        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then
            GridViewArticulos.Columns.Item("CodigoDeArticulo").Caption = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo")
        Else
            GridViewArticulos.Columns.Item("CodigoDeArticulo").Caption = Aplicacion.CadenaTraducida(Me.Name, "Lista_Grid_Col_CodigoArticulo", False)
        End If

        GridViewArticulos.Columns.Item("Descripcion").Caption = Aplicacion.CadenaTraducida(Me.Name, "Lista_Grid_Col_Descripcion", False)

        ' Only DBNull falls back to the translated caption; any non-null literal, including an
        ' empty string, is used as given. IIf evaluates both branches, so the translation is
        ' looked up even when the literal wins.
        GridViewArticulos.Columns.Item("DescripcionFamilia").Caption = IIf((Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralFamilia") Is DBNull.Value), Aplicacion.CadenaTraducida(Me.Name, "Lista_Grid_Col_Familia", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralFamilia"))

        GridViewArticulos.Columns.Item("Precio").Caption = Aplicacion.CadenaTraducida(Me.Name, "Lista_Grid_Col_Precio", False)

        GridViewArticulos.Columns.Item("StockReal").Caption = Aplicacion.CadenaTraducida(Me.Name, "Lista_Grid_Col_Stock", False)

        GridViewArticulos.Columns.Item("Promocion").Caption = Aplicacion.CadenaTraducida(Me.Name, "Lista_Grid_Col_Promocion", False)

        ' Subfamily, manufacturer and brand fall back to keys in the "Generico" section rather
        ' than this form's own keys.
        GridViewArticulos.Columns.Item("DescripcionSubFamilia").Caption = IIf((Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralSubfamilia") Is DBNull.Value), Aplicacion.CadenaTraducida("Generico", "Subfamilia", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralSubfamilia"))

        GridViewArticulos.Columns.Item("NombreFabricante").Caption = IIf((Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralFabricante") Is DBNull.Value), Aplicacion.CadenaTraducida("Generico", "Fabricante", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralFabricante"))

        ' The season fallback reuses the detail view's label key under the "frmArticulos" section
        ' instead of Me.Name.
        GridViewArticulos.Columns.Item("DescripcionTemporada").Caption = IIf((Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTemporada") Is DBNull.Value), Aplicacion.CadenaTraducida("frmArticulos", "Ficha_lblTemporadaFicha", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTemporada"))

        GridViewArticulos.Columns.Item("DescripcionMarca").Caption = IIf((Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralMarca") Is DBNull.Value), Aplicacion.CadenaTraducida("Generico", "Marca", False), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralMarca"))

        ' Uses the same LiteralModelo test as the code column, so the two captions stay
        ' consistent; e.g. LiteralModelo "Ref" gives "Ref " followed by the translated word for
        ' supplier.
        If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then
            GridViewArticulos.Columns.Item("CodArtProveedor").Caption = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") & " " & Aplicacion.CadenaTraducida("Generico", "Proveedor", False)
        Else
            GridViewArticulos.Columns.Item("CodArtProveedor").Caption = Aplicacion.CadenaTraducida(Me.Name, "Lista_Grid_Col_CodigoArticulo", False) + " " + Aplicacion.CadenaTraducida("Generico", "Proveedor", False)
        End If
        GridViewArticulos.Columns.Item("CodigoBarras").Caption = Aplicacion.CadenaTraducida("Generico", "CodigoBarras", False)

        ' These seven columns start hidden; a restored layout can still make any of them visible,
        ' because the restore runs afterwards.
        GridViewArticulos.Columns.Item("DescripcionSubFamilia").Visible = False
        GridViewArticulos.Columns.Item("NombreFabricante").Visible = False
        GridViewArticulos.Columns.Item("DescripcionTemporada").Visible = False
        GridViewArticulos.Columns.Item("DescripcionMarca").Visible = False
        GridViewArticulos.Columns.Item("CodArtProveedor").Visible = False
        GridViewArticulos.Columns.Item("CodigoBarras").Visible = False
        GridViewArticulos.Columns.Item("ProveedorHabitual").Visible = False

        ' Restores width, order and visibility saved under strSeccionLayoutLista onto the columns
        ' just created, so it must follow the Columns.Add calls.
        Aplicacion.RecuperaGridLayout(strSeccionLayoutLista, GridViewArticulos)

        ' Applied after the layout restore so the stock and promotion parameters always win over a
        ' saved layout that showed or hid these columns.
        GridViewArticulos.Columns.Item("StockReal").Visible = Parametros.Articulos.Formulario.blnVerStock
        GridViewArticulos.Columns.Item("Promocion").Visible = Parametros.Articulos.Formulario.blnVerPromocion

        ' When the Like condition is disabled, the listed text columns switch to Contains.
        ' Unlisted columns, such as DescripcionSubFamilia and the numeric ones, keep whatever
        ' condition they already had.
        If Not Parametros.Articulos.Formulario.blnCondicionLike Then
            GridViewArticulos.Columns.Item("CodigoDeArticulo").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GridViewArticulos.Columns.Item("Descripcion").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GridViewArticulos.Columns.Item("DescripcionFamilia").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GridViewArticulos.Columns.Item("NombreFabricante").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GridViewArticulos.Columns.Item("DescripcionTemporada").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GridViewArticulos.Columns.Item("DescripcionMarca").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GridViewArticulos.Columns.Item("CodArtProveedor").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GridViewArticulos.Columns.Item("CodigoBarras").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        End If

        ' The filter row reuses the header font, while data rows get the separate list-line font.
        TelviZa.Win.Helpers.Grid.SetFont(GridViewArticulos, TelviZa.Win.Helpers.GridSection.Header, Parametros.Articulos.Formulario.fntFuenteCabeceraLista)
        TelviZa.Win.Helpers.Grid.SetFont(GridViewArticulos, TelviZa.Win.Helpers.GridSection.Body, Parametros.Articulos.Formulario.fntFuenteLineasLista)
        TelviZa.Win.Helpers.Grid.SetFont(GridViewArticulos, TelviZa.Win.Helpers.GridSection.FilterRow, Parametros.Articulos.Formulario.fntFuenteCabeceraLista)

    End Sub

#End Region

#Region "Right / Middle Grids"

    ''' <summary>
    ''' Sets up the read-only stock grid with one row per warehouse, with quantity columns totalled
    ''' by Sum summaries.
    ''' </summary>
    Private Sub PreparaGridStocks()
        ' Header height is fixed at 30 so that translated captions get more vertical room than the
        ' default.
        GridViewStocks.ColumnPanelRowHeight = 30
        With GridViewStocks
            .OptionsCustomization.AllowGroup = False
            ' Filtering is turned off entirely here, unlike the article list, which shows an
            ' auto-filter row.
            .OptionsCustomization.AllowFilter = False
            .OptionsBehavior.Editable = False
            .OptionsView.ShowIndicator = False
            .OptionsView.ShowGroupPanel = False
        End With

        ' Cleared for the same reason as the article grid, so that repeated preparation never
        ' doubles the columns.
        GridViewStocks.Columns.Clear()

        Dim grid_col As DevExpress.XtraGrid.Columns.GridColumn

        '---Columnas
        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "CodigoDeAlmacen"
            ' Captions are set inline here, since nothing in this grid depends on company
            ' literals.
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "Ficha_Grid_Col_CodigoDeAlmacen", False)
            .VisibleIndex = 1
            .Width = 20
        End With
        GridViewStocks.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "NombreDelAlmacen"
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "Ficha_Grid_Col_NombreDelAlmacen", False)
            .VisibleIndex = 2
            .Width = 200
        End With
        GridViewStocks.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "StockReal"
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "Ficha_Grid_Col_StockReal", False)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' Quantity columns use the company's quantity decimals; with intDecimalesCantidad 3, a
            ' stock of 4 shows as 4.000.
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesCantidad
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(grid_col, DevExpress.Utils.HorzAlignment.Far)
            .VisibleIndex = 3
            ' The Sum summary adds this column across all warehouse rows, e.g. rows of 5 and 7
            ' give 12.
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .Width = 50
        End With
        GridViewStocks.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "StockReservado"
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "Ficha_Grid_Col_StockReservado", False)
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesCantidad
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(grid_col, DevExpress.Utils.HorzAlignment.Far)
            .VisibleIndex = 4
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .Width = 50
        End With
        GridViewStocks.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "PendienteServir"
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "Ficha_Grid_Col_PendienteServir", False)
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesCantidad
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(grid_col, DevExpress.Utils.HorzAlignment.Far)
            .VisibleIndex = 5
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .Width = 50
        End With
        GridViewStocks.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "PendienteRecibir"
            .Caption = Aplicacion.CadenaTraducida(Me.Name, "Ficha_Grid_Col_PendienteRecibir", False)
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesCantidad
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(grid_col, DevExpress.Utils.HorzAlignment.Far)
            .VisibleIndex = 6
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .Width = 50
        End With
        GridViewStocks.Columns.Add(grid_col)

        grid_col = New DevExpress.XtraGrid.Columns.GridColumn
        With grid_col
            .FieldName = "Disponible"
            ' Disponible takes its caption from the "Generico" section, unlike the other stock
            ' columns, which use this form's keys.
            .Caption = Aplicacion.CadenaTraducida("Generico", "Disponible", False)
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.intDecimalesCantidad
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(grid_col, DevExpress.Utils.HorzAlignment.Far)
            .VisibleIndex = 7
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .Width = 50
        End With
        GridViewStocks.Columns.Add(grid_col)

    End Sub

#End Region

End Class
