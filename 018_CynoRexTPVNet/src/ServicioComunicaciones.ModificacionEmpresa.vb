' Copies company details received as a DataTable into the local Empresa table, on either full SQL
' Server or SQL Server Compact depending on blnSQLCompac. ModificacionEmpresa chooses which
' columns to copy from a DatosEmpresaSincronizar setting, looked up first for the store and then
' globally. GrabarDatosEmpresa builds one parameterized UPDATE from that list, and
' AgregarParametro adds each parameter to the array for the active engine. Errors are logged and
' returned as text rather than thrown.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Xml.Serialization
Imports CynoRex.Helpers

Partial Public Class ServicioComunicaciones
#Region "Acciones subsistema MiEmpresa"

    ''' <summary>
    ''' Sets sError to "" on success or when nothing is written, and to the exception message on
    ''' failure.
    ''' </summary>
    Public Shared Sub ModificacionEmpresa(ByVal dttMiEmpresa As DataTable, ByVal iTienda As Integer, _
                            ByVal bFranquicia As Boolean, ByRef sError As String)
        Dim sCamposTotal As String = ""
        Dim sSQL As String = ""
        sError = ""
        Dim dttValor As DataTable
        Dim iloop As Integer
        Try
            If Not blnSQLCompac Then
                ' The compact engine's query wraps the TOP count in parentheses; both queries
                ' select the same thing.
                sSQL = "SELECT TOP 1 Valor FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & iTienda & _
                        " AND Clave='DatosEmpresaSincronizar' AND Valor IS NOT NULL AND Valor<>''"
            Else
                sSQL = "SELECT TOP (1) Valor FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & iTienda & _
                        " AND Clave='DatosEmpresaSincronizar' AND Valor IS NOT NULL AND Valor<>''"
            End If
            ' A store-specific row in TpvParametrosAlternativos wins; the global TpvParametros row
            ' is read only when the store has no non-empty value.
            dttValor = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            If dttValor Is Nothing OrElse dttValor.Rows.Count = 0 Then
                If Not blnSQLCompac Then
                    sSQL = "SELECT TOP 1 Valor FROM TpvParametros WHERE Clave='DatosEmpresaSincronizar' AND Valor IS NOT NULL AND Valor<>''"
                Else
                    sSQL = "SELECT TOP (1) Valor FROM TpvParametros WHERE Clave='DatosEmpresaSincronizar' AND Valor IS NOT NULL AND Valor<>''"
                End If
                dttValor = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            End If

            If dttValor Is Nothing OrElse dttValor.Rows.Count = 0 Then
                ' With no setting, a franchise copies nothing, so sCamposTotal stays empty and no
                ' UPDATE runs.
                If Not bFranquicia Then
                    sCamposTotal = "Nombre,Domicilio,Poblacion,Nif,Telefono1,Telefono2,Fax,Email1,Web,EjercicioActual,Divisa,Idioma,Pais,Provincia,Tarifa,SerieHabitual,Iva,"
                    sCamposTotal &= "DecimalesImporte,DecimalesCantidad,WLiteralImpuestos,LiteralTienda,LiteralModelo,ZonaHoraria,WTratarSegundoImpuesto,WIncluirVentaConImpuesto2,"
                    sCamposTotal &= "WFormatoFecha,WSeparadorDecimales,WSeparadorMiles,WFormatoSimboloMonetario,WSimboloMonetario,TipoControl,LongitudMaxTienda,"
                    sCamposTotal &= "SMSUsuario,SMSRemite,SMSSufijo,SMSContraseña,Logo"
                End If
            ElseIf dttValor.Rows(0)("Valor") = "*" Then
                For iloop = 0 To dttMiEmpresa.Columns.Count - 1
                    If dttMiEmpresa.Columns.Item(iloop).ColumnName.ToUpper <> "UPSIZE_TS" AndAlso _
                       dttMiEmpresa.Columns.Item(iloop).ColumnName.ToUpper <> "LUNICO" AndAlso _
                       dttMiEmpresa.Columns.Item(iloop).ColumnName.ToUpper <> "POSICION" AndAlso _
                       dttMiEmpresa.Columns.Item(iloop).ColumnName.ToUpper <> "NUMERODEEMPRESA" Then
                        If sCamposTotal.Length > 0 Then sCamposTotal &= ","
                        sCamposTotal &= dttMiEmpresa.Columns.Item(iloop).ColumnName
                    End If
                Next
            Else
                ' Any other value is taken as a comma-separated column list exactly as stored,
                ' with no trimming of spaces.
                sCamposTotal = dttValor.Rows(0)("Valor")
            End If
            If Not sCamposTotal Is Nothing AndAlso sCamposTotal.Length > 0 Then
                sError = GrabarDatosEmpresa(dttMiEmpresa, sCamposTotal)
            End If
        Catch ex As Exception
            EscribeLog(Now & "    " & ex.Message)
            sError = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Updates the Empresa row matching the key in row 0 of dttOrigen, and returns "" on success or
    ''' the error message. A listed column missing from dttOrigen throws and ends up in the returned
    ''' message.
    ''' </summary>
    Private Shared Function GrabarDatosEmpresa(ByVal dttOrigen As DataTable, ByVal sCamposTotal As String) As String
        Dim iloop, iParam As Integer
        Dim sSQL As String = ""
        Dim sCampos As String = ""
        Dim aArrSQLParams As SqlClient.SqlParameter()
        Dim aArrSQLParamsCompact As SqlServerCe.SqlCeParameter()
        Dim aArrCampos As String()
        Dim sTable As String
        Dim oValor As Object
        Try
            aArrSQLParamsCompact = Nothing
            aArrSQLParams = Nothing

            aArrCampos = sCamposTotal.Split(","c)
            sSQL = "UPDATE Empresa SET "
            For iloop = 0 To aArrCampos.Length - 1
                If sCampos.Length > 0 Then sCampos &= ","
                ' Column names are bracketed with ] doubled, so names containing spaces or ñ are
                ' valid identifiers.
                sCampos &= "[" & aArrCampos(iloop).Replace("]", "]]") & "]="
                oValor = dttOrigen.Rows(0)(aArrCampos(iloop))
                If Not oValor Is DBNull.Value Then
                    ' iParam starts at 0 and advances only when a parameter is added. For example,
                    ' "Nombre,Logo" with a null Logo gives "[Nombre]=@p0,[Logo]=null WHERE
                    ' NumeroDeEmpresa=@p1".
                    sCampos &= "@p" & iParam
                    ' Byte-array columns such as Logo are sent with the Image type instead of the
                    ' inferred one.
                    If dttOrigen.Columns(aArrCampos(iloop)).DataType.ToString.ToUpper = "SYSTEM.BYTE[]" Then
                        AgregarParametro(aArrSQLParams, aArrSQLParamsCompact, iParam, oValor, True)
                    Else
                        ' Char values are passed as strings rather than as Char.
                        If TypeOf oValor Is Char Then oValor = oValor.ToString
                        AgregarParametro(aArrSQLParams, aArrSQLParamsCompact, iParam, oValor, False)
                    End If
                Else
                    ' Null values are written as a literal null and take no parameter number.
                    sCampos &= "null"
                End If
            Next
            ' The key parameter takes the next free number after the last field.
            sSQL = sSQL & sCampos & " WHERE NumeroDeEmpresa=@p" & iParam
            AgregarParametro(aArrSQLParams, aArrSQLParamsCompact, iParam, dttOrigen.Rows(0)("NumeroDeEmpresa"), False)

            sTable = ""
            If Not blnSQLCompac Then
                VGSQL.ExecuteSQL(sSQL, aArrSQLParams)
            Else
                VGSQL.ExecuteSQL(sSQL, aArrSQLParamsCompact)
            End If
            Return ""

        Catch ex As Exception
            EscribeLog(Now & "    " & ex.Message & " sSQL: " & sSQL & sCampos)
            GrabarDatosEmpresa = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Grows the array of the active engine by one slot at index iParam, so the array stays dense
    ''' and parameter names match their positions. It then advances iParam for the caller.
    ''' </summary>
    Private Shared Sub AgregarParametro(ByRef aArrSQLParams As SqlClient.SqlParameter(), _
                            ByRef aArrSQLParamsCompact As SqlServerCe.SqlCeParameter(), _
                            ByRef iParam As Integer, ByVal oValor As Object, ByVal bImagen As Boolean)
        Dim sNombre As String = "@p" & iParam
        If Not blnSQLCompac Then
            ' ReDim Preserve also creates the array when it is still Nothing on the first call.
            ReDim Preserve aArrSQLParams(iParam)
            aArrSQLParams(iParam) = New SqlClient.SqlParameter()
            aArrSQLParams(iParam).ParameterName = sNombre
            If bImagen Then aArrSQLParams(iParam).SqlDbType = SqlDbType.Image
            aArrSQLParams(iParam).Value = oValor
        Else
            ReDim Preserve aArrSQLParamsCompact(iParam)
            aArrSQLParamsCompact(iParam) = New SqlServerCe.SqlCeParameter()
            aArrSQLParamsCompact(iParam).ParameterName = sNombre
            If bImagen Then aArrSQLParamsCompact(iParam).SqlDbType = SqlDbType.Image
            aArrSQLParamsCompact(iParam).Value = oValor
        End If
        iParam = iParam + 1
    End Sub

#End Region

End Class
