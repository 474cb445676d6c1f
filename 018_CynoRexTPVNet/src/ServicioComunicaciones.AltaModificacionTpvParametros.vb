' Builds SQL INSERT and UPDATE statements as text and runs them through VGSQL.ExecuteSQL to write
' rows of Escandallos, TpvParametros and TpvParametrosAlternativos. Three of the methods take a
' bAlta flag. It chooses between an INSERT of every column and an UPDATE that changes only one
' column. DBNull.Value marks a value that is stored as null or as a default. Text values are
' quoted with single quotes doubled, and numbers go through NumeroSQL. No exception leaves these
' methods: a failure comes back as a message in sError, which is left untouched on success.
Imports VB = Microsoft.VisualBasic
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports CynoRex.Win

Partial Public Class ServicioComunicaciones

#Region "Funciones privadas, relativas a actualizaciones por instrucciones con una cadena larga SQL"

#Region "Utilizadas por las altas/modificaciones generales"

    ''' <summary>
    ''' Writes one Escandallos row. The INSERT sets all eleven columns. The UPDATE changes only
    ''' Cantidad and is keyed on CodigoDeArticulo and ArticuloAlQueCompone alone, so every row
    ''' sharing that pair gets the new quantity whatever its Modelo, Color or Talla.
    ''' </summary>
    Private Shared Sub AltaModificacionEscandallos(ByVal bAlta As Object, ByVal CodigoDeArticulo As Object, ByVal ArticuloAlQueCompone As Object, ByVal Cantidad As Object, ByVal UnidadDeMedida As Object, ByVal Merma As Object, ByVal Modelo As Object, ByVal Color As Object, ByVal Talla As Object, ByVal ModeloAlQueCompone As Object, ByVal ColorAlQueCompone As Object, ByVal TallaAlQueCompone As Object, ByRef sError As String)
        Try
            Dim sSQL As Object
            If bAlta Then
                sSQL = "INSERT INTO Escandallos (CodigoDeArticulo,Cantidad,UnidadDeMedida,Merma,ArticuloAlQueCompone,Modelo,Color,Talla,ModeloAlQueCompone,"
                sSQL = sSQL & " ColorAlQueCompone,TallaAlQueCompone)"
                sSQL = sSQL & " VALUES ("
                ' Values must follow the order of the column list above, and each value except the
                ' last ends with a comma.
                sSQL = sSQL & "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                ' A missing quantity is stored as 1, not null, in both the INSERT and the UPDATE.
                If Cantidad Is System.DBNull.Value Then
                    sSQL = sSQL & "1,"
                Else
                    sSQL = sSQL & NumeroSQL(Cantidad) & ","
                End If
                If UnidadDeMedida Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(UnidadDeMedida, "'", "''") & "',"
                End If
                If Merma Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Merma is written unquoted with its commas turned into dots, so a value given
                    ' as 2,5 becomes the literal 2.5.
                    sSQL = sSQL & Replace(Merma, ",", ".") & ","
                End If
                If ArticuloAlQueCompone Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ArticuloAlQueCompone, "'", "''") & "',"
                End If
                If Modelo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Modelo, "'", "''") & "',"
                End If
                If Color Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Color, "'", "''") & "',"
                End If
                If Talla Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Talla, "'", "''") & "',"
                End If
                If ModeloAlQueCompone Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ModeloAlQueCompone, "'", "''") & "',"
                End If
                If ColorAlQueCompone Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ColorAlQueCompone, "'", "''") & "',"
                End If
                If TallaAlQueCompone Is System.DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & "N'" & Replace(TallaAlQueCompone, "'", "''") & "'"
                End If
                sSQL = sSQL & ")"
            Else
                sSQL = "UPDATE Escandallos SET Cantidad="
                If Cantidad Is System.DBNull.Value Then
                    sSQL = sSQL & "1"
                Else
                    sSQL = sSQL & NumeroSQL(Cantidad)
                End If
                sSQL = sSQL & " WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "' AND ArticuloAlQueCompone=N'" & Replace(ArticuloAlQueCompone, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub
    ''' <summary>
    ''' Writes one TpvParametros row identified by Ambito, Seccion and Clave. The UPDATE changes
    ''' only Valor, and if no row has that key it changes nothing and adds no row.
    ''' </summary>
    Private Shared Sub AltaModificacionTpvParametros(ByVal bAlta As Object, ByVal Ambito As Object, ByVal Seccion As Object, ByVal Clave As Object, ByVal Valor As Object, ByVal Notas As Object, ByVal Tipo As Object, ByVal Prioridad As Object, ByVal Sistema As Object, ByRef sError As String)
        Dim sSQL As Object = ""
        Dim bExistePorTienda As Boolean = False
        Try
            If bAlta Then
                ' On full SQL Server only, an INSERT first looks for rows with the same key in
                ' TpvParametrosAlternativos. If any exist, the trigger
                ' TPVParametros_ITPVParametrosAlternativos is disabled around the insert. With SQL
                ' Server Compact neither the lookup nor the trigger step runs.
                If Aplicacion.blnSQLCompac = False Then
                    'Un valor será por tienda solamente si existe en sus parámetros alternativos
                    Dim dtTpvParametrosAlternativos As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvParametrosAlternativos WHERE Ambito='" & Replace("" & Ambito, "'", "''") & "' AND Seccion='" & Replace("" & Seccion, "'", "''") & "' AND Clave='" & Replace("" & Clave, "'", "''") & "'", False, True)
                    If Not dtTpvParametrosAlternativos Is Nothing Then
                        If dtTpvParametrosAlternativos.Rows.Count > 0 Then
                            ' The flag is set before the disable is tried, so the Finally tries to
                            ' re-enable the trigger even when disabling failed. A failure to
                            ' disable is ignored, and the insert still runs.
                            bExistePorTienda = True
                            Try
                                'Desactivamos el trigger ITPVParametrosAlternativos
                                VGSQL.ExecuteSQL("DISABLE TRIGGER TPVParametros_ITPVParametrosAlternativos ON TPVParametros", False, True)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
                sSQL = "INSERT INTO TpvParametros (Ambito,Seccion,Clave,Valor,Notas,Tipo,Prioridad,Sistema)"
                sSQL = sSQL & " VALUES ("
                ' Prefixing with "" turns a Nothing key into empty text before quotes are doubled.
                ' Only Ambito gets the N prefix of a Unicode literal, while Seccion and Clave are
                ' written as plain literals.
                sSQL = sSQL & "N'" & Replace("" & Ambito, "'", "''") & "','" & Replace("" & Seccion, "'", "''") & "','" & Replace("" & Clave, "'", "''") & "',"
                If Valor Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Valor, "'", "''") & "',"
                End If
                If Notas Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Notas, "'", "''") & "',"
                End If
                If Tipo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Tipo, "'", "''") & "',"
                End If
                If Prioridad Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Prioridad) & ","
                End If
                If Sistema Is System.DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    ' IIf converts Sistema to Boolean, so True stores 1 and False stores 0.
                    sSQL = sSQL & IIf(Sistema, 1, 0)
                End If
                sSQL = sSQL & ")"
            Else
                sSQL = "UPDATE TpvParametros SET Valor="
                If Valor Is System.DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & "N'" & Replace(Valor, "'", "''") & "'"
                End If
                sSQL = sSQL & " WHERE Ambito='" & Replace("" & Ambito, "'", "''") & "' AND Seccion='" & Replace("" & Seccion, "'", "''") & "' AND Clave='" & Replace("" & Clave, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' sSQL is declared before the Try so the message can carry the statement text. That
            ' text is still empty if the failure came from the lookup or the trigger step.
            sError = ex.Message & " sSQL: " & sSQL
        Finally
            ' Runs after a failed insert as well as a successful one, so the trigger is re-enabled
            ' either way. An error while re-enabling is ignored and does not reach sError.
            If bExistePorTienda Then
                Try
                    'Reactivamos el trigger
                    VGSQL.ExecuteSQL("ENABLE TRIGGER TPVParametros_ITPVParametrosAlternativos ON TPVParametros", False, True)
                Catch ex As Exception
                End Try
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes one TpvParametrosAlternativos row identified by NumeroDeTienda, NumeroDeCaja, Ambito,
    ''' Seccion and Clave. As with TpvParametros, the UPDATE changes only Valor.
    ''' </summary>
    Private Shared Sub AltaModificacionTpvParametrosAlternativos(ByVal bAlta As Object, ByVal NumeroDeTienda As Object, ByVal NumeroDeCaja As Object, ByVal Ambito As Object, ByVal Seccion As Object, ByVal Clave As Object, ByVal Valor As Object, ByVal Notas As Object, ByVal Tipo As Object, ByVal Prioridad As Object, ByVal Sistema As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)
        Try
            Dim sSQL As Object
            If bAlta Then
                sSQL = "INSERT INTO TpvParametrosAlternativos (NumeroDeTienda,NumeroDeCaja,Ambito,Seccion,Clave,Valor,Notas,Tipo,Prioridad,Sistema)"
                sSQL = sSQL & " VALUES ("
                ' Store and till numbers go through NumeroSQL unquoted. The three key texts use
                ' plain quotes with single quotes doubled.
                sSQL = sSQL & NumeroSQL(NumeroDeTienda) & "," & NumeroSQL(NumeroDeCaja) & ",'" & Replace("" & Ambito, "'", "''") & "','" & Replace("" & Seccion, "'", "''") & "','" & Replace("" & Clave, "'", "''") & "',"
                If Valor Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Valor, "'", "''") & "',"
                End If
                If Notas Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Notas, "'", "''") & "',"
                End If
                If Tipo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Tipo, "'", "''") & "',"
                End If
                If Prioridad Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Prioridad) & ","
                End If
                If Sistema Is System.DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & IIf(Sistema, 1, 0)
                End If
                sSQL = sSQL & ")"
            Else
                sSQL = "UPDATE TpvParametrosAlternativos SET Valor="
                If Valor Is System.DBNull.Value Then
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & "N'" & Replace(Valor, "'", "''") & "'"
                End If
                sSQL = sSQL & " WHERE NumeroDeTienda=" & NumeroSQL(NumeroDeTienda) & " AND NumeroDeCaja=" & NumeroSQL(NumeroDeCaja) & " AND Ambito='" & Replace("" & Ambito, "'", "''") & "' AND Seccion='" & Replace("" & Seccion, "'", "''") & "' AND Clave='" & Replace("" & Clave, "'", "''") & "'"
            End If
            ' The date is stamped by a separate statement after this one, for both INSERT and
            ' UPDATE. If this statement fails, the stamp is skipped. If CDate cannot read
            ' FechaUltimaModificacion, the row is already written but keeps its old date, and the
            ' message reaches sError.
            VGSQL.ExecuteSQL(sSQL, False, True)
            'Alterando la fecha de última modificación podremos depurar los tpvparametrosAlternativos
            sSQL = "UPDATE TpvParametrosAlternativos SET FechaUltimaModificacion=CONVERT(Datetime,'" & CDate(FechaUltimaModificacion).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
            ' The WHERE repeats the full five-part key of the row just written, so only that row
            ' gets the date.
            sSQL = sSQL & " WHERE NumeroDeTienda=" & NumeroSQL(NumeroDeTienda) & " AND NumeroDeCaja=" & NumeroSQL(NumeroDeCaja) & " AND Ambito='" & Replace("" & Ambito, "'", "''") & "' AND Seccion='" & Replace("" & Seccion, "'", "''") & "' AND Clave='" & Replace("" & Clave, "'", "''") & "'"
            ' Style 103 reads day first, matching the invariant dd/MM/yyyy HH:mm:ss text. Day 5 of
            ' month 3 is therefore sent as 05/03 whatever the server's date settings.
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub


#End Region

#End Region

#Region "Funciones generales"

#Region "Utilizadas por las altas/modificaciones generales"

    ''' <summary>
    ''' Sets Valor on the TpvParametrosAlternativos rows of one store. NumeroDeCaja is not part of
    ''' the key, so every till of that store with the same Ambito, Seccion and Clave gets the value.
    ''' FechaUltimaModificacion is not stamped here, unlike in
    ''' AltaModificacionTpvParametrosAlternativos.
    ''' </summary>
    Private Shared Sub ModificacionTpvParametrosAlternativosGeneral(ByVal NumeroDeTienda As Object, ByVal Ambito As Object, ByVal Seccion As Object, ByVal Clave As Object, ByVal Valor As Object, ByVal Notas As Object, ByVal Tipo As Object, ByVal Prioridad As Object, ByVal Sistema As Object, ByRef sError As String)
        Try
            Dim sSQL As Object
            sSQL = "UPDATE TpvParametrosAlternativos SET Valor="
            If Valor Is System.DBNull.Value Then
                sSQL = sSQL & "null"
            Else
                sSQL = sSQL & "N'" & Replace(Valor, "'", "''") & "'"
            End If
            ' If no row matches, the UPDATE changes nothing, adds no row, and sError stays
            ' unchanged.
            sSQL = sSQL & " WHERE NumeroDeTienda=" & NumeroSQL(NumeroDeTienda) & " AND Ambito='" & Replace("" & Ambito, "'", "''") & "' AND Seccion='" & Replace("" & Seccion, "'", "''") & "' AND Clave='" & Replace("" & Clave, "'", "''") & "'"
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub

#End Region

#End Region

#Region "Funciones privadas, relativas a actualizaciones por (transacciones) tablas"



#End Region

End Class
