' Sets defaults when a WiCButtonEdit is first placed in the designer: while the control reports
' design mode, it adds one editor button and turns off AllowSpaces.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Design

Namespace Controls
    Friend Class WiCButtonEditDesigner
        Inherits ButtonEditDesigner

        Public Overrides Sub OnSetComponentDefaults()
            Dim edit As WiCButtonEdit = CType(Component, WiCButtonEdit)
            Dim btn As New EditorButton()
            If edit.IsDesignMode Then
                edit.Properties.Buttons.Add(btn)
                edit.Properties.AllowSpaces = False
            End If
        End Sub
    End Class
End Namespace
