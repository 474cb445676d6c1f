Partial Public Class VGSQL

    ''' <summary>
    ''' Runs a statement whose values go as parameters @p0, @p1... on the program's connection,
    ''' inside the collect transaction when one is open. Returns the rows affected.
    ''' </summary>
    Public Shared Function EjecutarConParametros(ByVal strSQL As String, ByVal ParamArray aValores() As Object) As Integer
        Return CInt(ComandoConParametros(strSQL, aValores).ExecuteNonQuery())
    End Function

    ''' <summary>
    ''' First column of the first row of a query whose values go as parameters @p0, @p1...
    ''' </summary>
    Public Shared Function EscalarConParametros(ByVal strSQL As String, ByVal ParamArray aValores() As Object) As Object
        Return ComandoConParametros(strSQL, aValores).ExecuteScalar()
    End Function

    ''' <summary>
    ''' Rows of a query whose values go as parameters @p0, @p1...
    ''' </summary>
    Public Shared Function TablaConParametros(ByVal strSQL As String, ByVal ParamArray aValores() As Object) As System.Data.DataTable
        Dim dtt As New System.Data.DataTable
        Using oLector As System.Data.IDataReader = ComandoConParametros(strSQL, aValores).ExecuteReader()
            dtt.Load(oLector)
        End Using
        Return dtt
    End Function

    Private Shared Function ComandoConParametros(ByVal strSQL As String, ByVal aValores() As Object) As Object
        Dim oCmd As Object = VGCnn().CreateCommand()
        If Aplicacion.blnSQLCompac Then
            If Aplicacion.TransactionCobrarCOMPACT IsNot Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
        ElseIf Aplicacion.TransactionCobrarSQL IsNot Nothing Then
            oCmd.Transaction = Aplicacion.TransactionCobrarSQL
        End If
        oCmd.CommandText = strSQL
        For i As Integer = 0 To aValores.Length - 1
            Dim oPar As Object = oCmd.CreateParameter()
            oPar.ParameterName = "@p" & i
            oPar.Value = IIf(aValores(i) Is Nothing, DBNull.Value, aValores(i))
            oCmd.Parameters.Add(oPar)
        Next
        Return oCmd
    End Function

End Class
