Imports DevExpress.XtraEditors

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Código generado por el Diseñador de Windows Forms "

#End Region

#Region "Declaraciones"

    ''' <summary>
    ''' These are plain auto-properties rather than WithEvents fields, so no Handles clause can bind
    ''' to them. Their events have to be attached with AddHandler.
    ''' </summary>
    Private Property Grid As DevExpress.XtraGrid.GridControl
    Private Property GridView As DevExpress.XtraGrid.Views.Grid.GridView


    ''' <summary>
    ''' This field is Private, unlike the Friend fields above, so other code in the assembly cannot
    ''' reach this column.
    ''' </summary>
    Private WithEvents Facturado As DevExpress.XtraGrid.Columns.GridColumn
#End Region


End Class
