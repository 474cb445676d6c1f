Namespace Controls
    Partial Public Class WiCLabelGradient

        Private Components As System.ComponentModel.IContainer

        '---------------------------------------------------------------
        ' Nombre         : Dispose()
        ' Descripción    : Libera todos los recursos empleados por el 
        '                  User Control
        '---------------------------------------------------------------
        Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
            If Disposing Then
                If Not (Components Is Nothing) Then
                    Components.Dispose()
                End If
            End If
            MyBase.Dispose(Disposing)
        End Sub


        '---------------------------------------------------------------
        ' Nombre         : InitializeComponent
        ' Descripción    : Procedimiento requerido por el diseñador
        '---------------------------------------------------------------
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.Name = "LabelGradient"
            Me.Size = New System.Drawing.Size(144, 18)
        End Sub

    End Class
End Namespace
