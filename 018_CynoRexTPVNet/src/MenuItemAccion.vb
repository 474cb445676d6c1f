''' <summary>
''' Main-menu entries built by MenuAplicacion from TPVTareas: a node opens a submenu, a final
''' node carries the action it raises when clicked.
''' </summary>
Public Class MenuItemAccionNodo
    Inherits DevExpress.XtraBars.BarSubItem

    Public Accion As String = ""
    Public Nivel As Integer
    Public Shortcut As Object

End Class

Public Class MenuItemAccionFinalNodo
    Inherits DevExpress.XtraBars.BarButtonItem

    Public Accion As String = ""
    Public Nivel As Integer
    Public Shortcut As Object

End Class
