' Declares, in another part of this partial form class, one DevExpress grid column field whose
' events the form can handle.
Imports DevExpress.XtraEditors

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Código generado por el Diseñador de Windows Forms "

#End Region

#Region "Declaraciones"



    ''' <summary>
    ''' Stays Nothing until assigned, because this declaration alone creates no column.
    ''' </summary>
    Private WithEvents Facturado As DevExpress.XtraGrid.Columns.GridColumn
#End Region


End Class
