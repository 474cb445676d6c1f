''' <summary>
''' Late-bound helpers for a combo-like object's Properties.Items list: AddItems appends one named
''' column's value per table row, and NextItem advances SelectedIndex, wrapping to 0 after the last
''' item.
''' </summary>
Public Class Combo
    Public Shared Sub AddItems(ByRef Cbo As Object, ByVal dtt As DataTable, ByVal strColumn As String)
        Dim Row As Integer
        For Row = 0 To dtt.Rows.Count - 1
            Cbo.Properties.Items.Add(dtt.Rows(Row)(strColumn))
        Next
    End Sub
    Public Shared Sub NextItem(ByRef cbo As Object)
        If cbo.SelectedIndex < (cbo.Properties.Items.Count() - 1) Then
            cbo.SelectedIndex += 1
        Else
            cbo.SelectedIndex = 0
        End If
    End Sub

End Class
