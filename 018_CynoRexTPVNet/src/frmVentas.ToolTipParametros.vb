' Shows tooltips for the parameters grid: when the mouse rests on a data cell, it reads that row's
' Notas text from TpvParametros, matched by Ambito, Seccion and Clave. Every exit from the Try
' block passes the result to the tooltip controller through the Finally block, so leaving early
' means no tooltip is shown.
Imports CynoRex.BD
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlServerCe
Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


    Private Sub ToolTipControllerParam_GetActiveObjectInfo(ByVal sender As Object, ByVal e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs) Handles ToolTipControllerParam.GetActiveObjectInfo
        If e.SelectedControl IsNot Me.GCParametros Then Exit Sub
        Dim info As DevExpress.Utils.ToolTipControlInfo = Nothing
        Try
            Dim sSQL As String
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(Me.GCParametros.GetViewAt(e.ControlMousePosition), DevExpress.XtraGrid.Views.Grid.GridView)

            ' Returning here still runs the Finally block, which sets e.Info to Nothing.
            If view Is Nothing Then Return

            Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
            hi = view.CalcHitInfo(e.ControlMousePosition)
            If hi.InRowCell Then
                ' Built from the hit type and row handle, for example "RowCell3", so every cell in
                ' one row gives the same key.
                Dim key As Object = hi.HitTest.ToString() + hi.RowHandle.ToString()
                ' Single quotes are doubled so that a value containing an apostrophe stays inside
                ' the SQL string literal.
                sSQL = "SELECT Notas FROM TpvParametros WHERE Ambito='" & Convert.ToString(Me.GVParametros.GetRowCellValue(hi.RowHandle, "Ambito")).Replace("'", "''") & "'"
                sSQL &= " AND Seccion='" & Convert.ToString(Me.GVParametros.GetRowCellValue(hi.RowHandle, "Seccion")).Replace("'", "''") & "'"
                sSQL &= " AND Clave='" & Convert.ToString(Me.GVParametros.GetRowCellValue(hi.RowHandle, "Clave")).Replace("'", "''") & "'"
                Dim Notas As String = CStr(VGSQL.ExecuteSQLScalar(sSQL, True))

                info = New DevExpress.Utils.ToolTipControlInfo(key, Notas)
                Return
            End If
        Finally
            e.Info = info
        End Try
    End Sub
End Class
