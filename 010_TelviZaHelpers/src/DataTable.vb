''' <summary>
''' Funciones de búsqueda en tablas de datos
''' </summary>
''' <remarks></remarks>
Public Class DataTable

    ''' <summary>
    ''' Posición de la primera fila cuya columna Columna (nombre o índice) vale Valor; -1 si no hay ninguna
    ''' </summary>
    Public Shared Function SearchByKey(ByVal Tabla As Global.System.Data.DataTable, ByVal Columna As Object, ByVal Valor As Object) As Integer
        Dim oColumna As Global.System.Data.DataColumn
        If TypeOf Columna Is String Then
            oColumna = Tabla.Columns(CStr(Columna))
        Else
            oColumna = Tabla.Columns(CInt(Columna))
        End If
        For i As Integer = 0 To Tabla.Rows.Count - 1
            Dim oValor As Object = Tabla.Rows(i)(oColumna)
            If oValor Is DBNull.Value OrElse Valor Is Nothing OrElse Valor Is DBNull.Value Then
                If (oValor Is DBNull.Value) AndAlso (Valor Is Nothing OrElse Valor Is DBNull.Value) Then Return i
            ElseIf Object.Equals(oValor, Valor) OrElse oValor.ToString() = Valor.ToString() Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Shared Function TableIsInDataSet(ByVal ds As Global.System.Data.DataSet, ByVal NombreTabla As String) As Boolean
        Return ds IsNot Nothing AndAlso ds.Tables.Contains(NombreTabla)
    End Function

End Class
