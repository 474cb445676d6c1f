''' <summary>
''' Enables visual styles, then runs frmSincronizar until that form closes.
''' </summary>
Module Main

    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmSincronizar)
    End Sub

End Module
