Partial Class BarraVendedores
    Inherits DevExpress.XtraEditors.XtraUserControl

    Private components As System.ComponentModel.IContainer

#Region " // DISPOSE "

    ' Sobrecarga de Dispose.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "  // CODIGO GENERADO CON EL WINDOWS FORM DESIGNER "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'BarraVendedores
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.DoubleBuffered = True
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "BarraVendedores"
        Me.Size = New System.Drawing.Size(200, 72)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
