''' <summary>
''' Starts the application by running the main form with visual styles enabled.
''' </summary>
Module Main

    <STAThread()> _
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmPrincipal)
    End Sub

End Module
