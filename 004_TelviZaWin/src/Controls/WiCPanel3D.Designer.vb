Namespace Controls

Partial Class WiCPanel3D
    Inherits Label

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then If Not (components Is Nothing) Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Size = New System.Drawing.Size(75, 23)
    End Sub

End Class
End Namespace
