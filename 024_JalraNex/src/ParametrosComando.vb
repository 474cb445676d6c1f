Imports System.Runtime.CompilerServices

''' <summary>
''' Add(name, SqlDbType[, size]) on the parameters of a command held as DbCommand. SqlCommand and
''' SqlCeCommand each have it on their own collection, which DbCommand.Parameters returns.
''' </summary>
Module ParametrosComando

    <Extension()>
    Public Function Add(ByVal oParametros As Common.DbParameterCollection, ByVal sNombre As String, ByVal iTipo As SqlDbType, Optional ByVal iLongitud As Integer = 0) As Common.DbParameter
        Dim oColeccion As Object = oParametros
        Return oColeccion.Add(sNombre, iTipo, iLongitud)
    End Function

End Module
