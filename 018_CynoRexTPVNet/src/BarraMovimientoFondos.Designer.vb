Partial Class BarraMovimientoFondos
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region " Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    ' Se puede modificar usando el Diseñador de Windows Forms.  
    ' No lo modifique usando el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'BarraMovimientoFondos
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.DoubleBuffered = True
        Me.Name = "BarraMovimientoFondos"
        Me.Size = New System.Drawing.Size(200, 72)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class 'BarraMovimientoFondos
