''' <summary>
''' Declares the form class; it adds no members or event handlers here.
''' </summary>
Public Class frmMissatge

End Class
