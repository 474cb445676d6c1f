''' <summary>
''' Public shared fields keep one process-wide copy of each application setting; some start with a
''' value and the rest start as Nothing.
''' </summary>
Public Class Aplicacion
    Public Shared gsFicheroini As String = ""
    Public Shared strDirectorioWindows As String
    Public Shared NOM_APLICACIO_VG As Object = "ZALDANIX"
    Public Shared strComputerName As String = ""
    Public Shared RutaRecursoCompartido As String = ""
    Public Shared Servidor As String
    Public Shared BaseDatos As String

End Class
