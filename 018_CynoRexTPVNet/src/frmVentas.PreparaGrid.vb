' Sets up the sales grid's view and columns for either a touch screen or a keyboard. One
' configuration flag decides whether a new-row line exists and whether cells can be edited. Column
' captions come from translated strings, and numeric columns take their decimal counts from
' company and screen settings. The discount, quantity and price editors get input masks built from
' the same decimal counts, so typed and displayed values agree. PreparaGrid expects every named
' column and editor to exist already, and each call removes another leading button from three
' editors.
Imports TelviZa.Aplicacion
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declarar Variables"

#End Region

#Region "Declarar Controles"

#End Region

#Region "Procedimientos Auxiliares"

    Private Sub PreparaGrid()
        ' In touch mode the whole view is made non-editable and gets no new-item row, so lines
        ' can't be typed into the grid, and the row indicator takes a configured width.
        If General.Configuracion.blnPantallaTactil = True Then
            Me.GridView.IndicatorWidth = Parametros.PantallaPrincipal.Grid.intTamañoIndicador

            Me.GridView.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None
            Me.GridView.OptionsBehavior.Editable = False

        Else
            ' In keyboard mode a new-item row sits at the bottom and gets focus automatically, and
            ' Enter does not jump to the next column.
            Me.GridView.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom

            Me.GridView.OptionsNavigation.AutoFocusNewRow = True
            Me.GridView.OptionsNavigation.EnterMoveNextColumn = False

            Me.GridView.OptionsBehavior.Editable = True

        End If

        ' The row height is overridden only for a positive setting, so zero or a negative value
        ' keeps the grid's default height.
        If Parametros.PantallaPrincipal.Grid.intAltoFila > 0 Then
            Me.GridView.RowHeight = Parametros.PantallaPrincipal.Grid.intAltoFila
        End If


        With Me.GridView.Columns("CodigoDeArticulo")
            .Caption = CadenaTraducida(Me.strForm, "Grid_Col_CodigoDeArticulo", False)

            .Width = 120

            ' Each editable column mirrors the touch flag with both AllowEdit and ReadOnly, on top
            ' of the view-level Editable setting above.
            If General.Configuracion.blnPantallaTactil = True Then
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If

        End With

        With Me.GridView.Columns("Descripcion")
            .Caption = CadenaTraducida(Me.strForm, "Grid_Col_Descripcion", False)

            .Width = 300

            If General.Configuracion.blnPantallaTactil = True Then
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If
        End With

        With Me.GridView.Columns("PrecioVenta")
            .Caption = CadenaTraducida(Me.strForm, "Grid_Col_PrecioVenta", False)

            SetColumnHAlignment(Me.GridView.Columns("PrecioVenta"), DevExpress.Utils.HorzAlignment.Far)

            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric

            ' "n" plus a decimal count builds a .NET numeric format string, so a setting of 2
            ' gives "n2" and shows 1234.5 as 1,234.50, with separators taken from the current
            ' culture.
            .DisplayFormat.FormatString = "n" & General.Empresa.intDecimalesPrecio

            If General.Configuracion.blnPantallaTactil = True Then
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If

            .Width = 60
        End With

        With Me.GridView.Columns("PorDescuento")
            .FieldName = "PorDescuento"
            .Caption = CadenaTraducida(Me.strForm, "Grid_Col_PorDescuento", False)

            SetColumnHAlignment(Me.GridView.Columns("PorDescuento"), DevExpress.Utils.HorzAlignment.Far)

            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric

            ' The discount decimals come from the screen's grid settings, unlike price, quantity
            ' and amount, which use the company's settings.
            .DisplayFormat.FormatString = "n" & Parametros.PantallaPrincipal.Grid.intDecimalesDescuento

            If General.Configuracion.blnPantallaTactil = True Then
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If

            ' This check runs after the touch/keyboard choice, so a blocked discount stays
            ' non-editable in both modes; ReadOnly keeps the value set just above.
            If General.Configuracion.blnBloquearDescuento Then
                .OptionsColumn.AllowEdit = False
            End If

            .Width = 60
        End With

        With Me.GridView.Columns("CantidadFacturada")
            .Caption = CadenaTraducida(Me.strForm, "Grid_Col_CantidadFacturada", False)

            SetColumnHAlignment(Me.GridView.Columns("CantidadFacturada"), DevExpress.Utils.HorzAlignment.Far)

            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric

            .DisplayFormat.FormatString = "n" & General.Empresa.intDecimalesCantidad

            .Width = 60

            If General.Configuracion.blnPantallaTactil = True Then
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.ReadOnly = True
            Else
                .OptionsColumn.AllowEdit = True
                .OptionsColumn.ReadOnly = False
            End If

        End With

        With Me.GridView.Columns("Importe")
            .Caption = CadenaTraducida(Me.strForm, "Grid_Col_Importe", False)

            SetColumnHAlignment(Me.GridView.Columns("Importe"), DevExpress.Utils.HorzAlignment.Far)

            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & General.Empresa.intDecimalesImporte

            ' The amount column can never be edited or focused in either mode, so keyboard
            ' navigation passes over it.
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False

            .Width = 60
        End With


        ' RemoveAt(0) drops the editor's first button. Each call to this method removes one more
        ' button, so it belongs to a single setup pass.
        Me.txtPorDescuento.Buttons.RemoveAt(0)
        Me.txtPorDescuento.Mask.EditMask = "n" & Parametros.PantallaPrincipal.Grid.intDecimalesDescuento
        Me.txtPorDescuento.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtPorDescuento.Mask.UseMaskAsDisplayFormat = True

        Me.txtCantidadFacturada.Buttons.RemoveAt(0)
        ' Of the three masked editors, only quantity accepts negative values.
        Me.txtCantidadFacturada.AllowNegatives = True
        Me.txtCantidadFacturada.Mask.EditMask = "n" & General.Empresa.intDecimalesCantidad
        Me.txtCantidadFacturada.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtCantidadFacturada.Mask.UseMaskAsDisplayFormat = True

        Me.txtPrecioVenta.Buttons.RemoveAt(0)
        Me.txtPrecioVenta.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtPrecioVenta.Mask.EditMask = "n" & General.Empresa.intDecimalesPrecio
        Me.txtPrecioVenta.Mask.UseMaskAsDisplayFormat = True

        With Me.GridView.Columns("CodigoDeVendedor")
            .Caption = CadenaTraducida("Generico", "Vendedor", True)

            SetColumnHAlignment(Me.GridView.Columns("CodigoDeVendedor"), DevExpress.Utils.HorzAlignment.Far)

            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric

            .Width = 60
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
        End With

        With Me.GridView.Columns("Observaciones")
            ' Mid keeps the first three characters and adds a period, so "Observaciones" becomes
            ' "Obs."; a text shorter than three characters is kept whole.
            .Caption = Mid(CadenaTraducida("Generico", "Observaciones", False), 1, 3) & "."
            ' These flags allow editing in both modes, but in touch mode the view-level Editable =
            ' False set above still stops edits.
            .OptionsColumn.AllowEdit = True
            .OptionsColumn.ReadOnly = False
            .OptionsColumn.AllowFocus = True
            ' BestFit sizes the column to its content at the moment of this call, not as rows are
            ' added later.
            .BestFit()
        End With

        ' The comments memo's dropdown uses the same font as the grid lines.
        Me.ComentariosMemo.AppearanceDropDown.Font = Parametros.PantallaPrincipal.Grid.fntFuenteLineas
        Me.ComentariosMemo.AppearanceDropDown.Options.UseFont = True


        With Me.GridView.Columns("ColPromocion")
            .Caption = "Promocion"

            ' As an unbound column, its value is not read from a data source field.
            .UnboundType = DevExpress.Data.UnboundColumnType.String

            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False

            .Width = 60
        End With

        With Me.GridView.Columns("ColPvp")
            .Caption = "ImportePvp"
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & General.Empresa.intDecimalesImporte

            ' The PVP amount uses the same numeric format as Importe, with company amount
            ' decimals.
            .UnboundType = DevExpress.Data.UnboundColumnType.Decimal

            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False

            .Width = 60
        End With

        With Me.GridView.Columns("ImpresoCocina")
            .Caption = "ImpresoCocina"

            .UnboundType = DevExpress.Data.UnboundColumnType.Boolean

            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False

            ' Both Visible = False and VisibleIndex = -1 keep this flag column off screen, though
            ' it stays in the column set.
            .Visible = False
            .VisibleIndex = -1

            .Width = 60
        End With

        With Me.GridView.Columns("Facturado")
            .Caption = "Facturado"

            .UnboundType = DevExpress.Data.UnboundColumnType.Boolean

            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False

            .Visible = False
            .VisibleIndex = -1

            .Width = 60
        End With

        ' Fonts are applied last. The footer reuses the lines font rather than the header font.
        SetFont(Me.GridView, TelviZa.Win.Helpers.GridSection.Lineas, Parametros.PantallaPrincipal.Grid.fntFuenteLineas)
        SetFont(Me.GridView, TelviZa.Win.Helpers.GridSection.Cabecera, Parametros.PantallaPrincipal.Grid.fntFuenteCabecera)
        SetFont(Me.GridView, TelviZa.Win.Helpers.GridSection.Pie, Parametros.PantallaPrincipal.Grid.fntFuenteLineas)
    End Sub

#End Region

End Class
