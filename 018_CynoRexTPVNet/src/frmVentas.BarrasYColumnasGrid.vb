' Declares the sales form's status and menu bars, their submenus and static items, and four grid
' columns as WithEvents fields, so methods elsewhere in this partial class can handle their events
' with Handles clauses.
Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Propiedades"

    Private WithEvents StbLogoVG As DevExpress.XtraBars.BarStaticItem

    Private WithEvents StbStatus As DevExpress.XtraBars.Bar
    Private WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Private WithEvents StbMenu As DevExpress.XtraBars.Bar
    Private WithEvents StbMenu1 As DevExpress.XtraBars.BarSubItem
    Private WithEvents StbMenu2 As DevExpress.XtraBars.BarSubItem
#End Region

    Private WithEvents ColObservaciones As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColPromocion As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColPvp As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' ImpresoCocina is a grid column like the Col fields, despite lacking their prefix.
    ''' </summary>
    Private WithEvents ImpresoCocina As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents StbInf As DevExpress.XtraBars.BarStaticItem
    Private WithEvents StbInfTop As DevExpress.XtraBars.BarStaticItem
End Class
