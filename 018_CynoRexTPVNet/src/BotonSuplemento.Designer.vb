Partial Class BotonSuplemento

    'UserControl1 invalida a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows
    Private components As System.ComponentModel.IContainer

    'Puede modificarse utilizando el Diseñador de Windows. 
    'No lo modifique utilizando el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container

    End Sub

End Class
