Module Main
    ''' <summary>
    ''' Opens the settings editor of the synchronisation service.
    ''' </summary>
    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New frmINI)
    End Sub
End Module
