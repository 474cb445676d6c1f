Imports System.Data.SqlClient
Imports ZaldaNix.NET.ModGlobal

''' <summary>
''' Main form; closing it ends the application and saves settings.
''' </summary>
Public Class MDIServer
End Class
