' Inserts or updates one row in one of five tables: DireccionesEnvioCliente,
' DescripcionArticulosIdioma, DescripcionFamiliasIdiomas, DescripcionSubFamiliasIdiomas and
' DesgloseMonetario. Each routine receives every column as an Object and uses CBool(bAlta) to
' choose its statement. True builds an INSERT of all columns. False builds an UPDATE that finds
' the row by the table's key columns and overwrites the rest. The SQL text is assembled by
' concatenation: DBNull becomes the literal null, text becomes N'...' with embedded quotes
' doubled, and numbers go through NumeroSQL. No exception leaves a routine; the message is written
' to the ByRef sError, which is otherwise left exactly as the caller passed it.
Imports System.Web.Services
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class ServicioComunicaciones

#Region "Alta Modificacion Direcciones Envio Cliente"
    ''' <summary>
    ''' bAlta goes through CBool, so a Boolean, a number or text such as "True" all work, and
    ''' anything else fails inside the Try. Every other argument is either DBNull.Value or a value
    ''' that converts to text. On UPDATE, Cliente and Centro only select the row. Every other column
    ''' is overwritten, so a DBNull argument clears that column instead of keeping its current
    ''' value.
    ''' </summary>
    Private Shared Sub AltaModificacionDireccionesEnvioCliente(ByVal bAlta As Object, ByVal Cliente As Object, ByVal Centro As Object, ByVal Direccion As Object, ByVal CodigoPostal As Object, ByVal Poblacion As Object, ByVal Pais As Object, ByVal Telefono1 As Object, ByVal Telefono2 As Object, ByVal Fax As Object, ByVal Email As Object, ByVal Habitual As Object, ByVal Observaciones As Object, ByRef sError As String)
        ' Starting empty means the message built in the Catch holds whatever part of the statement
        ' existed when the failure happened, even if CBool rejected bAlta before any SQL was
        ' built.
        Dim sSQL As String = ""
        Try
            If CBool(bAlta) Then
                ' The values appended below must follow this column order exactly: each piece adds
                ' its own trailing comma, and only the last one closes the parenthesis.
                sSQL = " INSERT INTO DireccionesEnvioCliente (Cliente,Centro,Direccion,CodigoPostal,Poblacion,Pais,Telefono1,Telefono2,Fax,Email,Habitual,Observaciones)"
                sSQL &= " VALUES ("
                'Cliente
                If Cliente Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Cliente is the only numeric column in this table, so it is written unquoted
                    ' through NumeroSQL. Every other column except Habitual is quoted Unicode
                    ' text.
                    sSQL &= NumeroSQL(Cliente) & ","
                End If
                'Centro
                If Centro Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Doubling single quotes keeps the literal closed: a Centro of a'b is appended
                    ' as N'a''b',.
                    sSQL &= "N'" & Replace(Centro, "'", "''") & "',"
                End If
                'Direccion
                If Direccion Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Direccion, "'", "''") & "',"
                End If
                'CodigoPostal
                If CodigoPostal Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                'Poblacion
                If Poblacion Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                'Pais
                If Pais Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Pais, "'", "''") & "',"
                End If
                'Telefono1
                If Telefono1 Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Telefono1, "'", "''") & "',"
                End If
                'Telefono2
                If Telefono2 Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Telefono2, "'", "''") & "',"
                End If
                'Fax
                If Fax Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Fax, "'", "''") & "',"
                End If
                'Email
                If Email Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Email, "'", "''") & "',"
                End If
                'Habitual
                If Habitual Is System.DBNull.Value Then
                    ' Habitual never receives null. DBNull becomes 0, and any other value is
                    ' converted to Boolean by IIf, so True yields "1," and False yields "0,". A
                    ' value that cannot convert to Boolean raises an error that ends up in sError.
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Habitual, 1, 0) & ","
                End If
                'Observaciones
                If Observaciones Is System.DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(Observaciones, "'", "''") & "')"
                End If
            Else
                ' Cliente and Centro are missing from the SET list because they form the WHERE key
                ' appended at the end, so an update can never move an address to another customer
                ' or centre.
                sSQL = " UPDATE DireccionesEnvioCliente SET "
                'Direccion
                If Direccion Is System.DBNull.Value Then
                    sSQL &= "Direccion=null,"
                Else
                    sSQL &= "Direccion=N'" & Replace(Direccion, "'", "''") & "',"
                End If
                'CodigoPostal
                If CodigoPostal Is System.DBNull.Value Then
                    sSQL &= "CodigoPostal=null,"
                Else
                    sSQL &= "CodigoPostal=N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                'Poblacion
                If Poblacion Is System.DBNull.Value Then
                    sSQL &= "Poblacion=null,"
                Else
                    sSQL &= "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                'Pais
                If Pais Is System.DBNull.Value Then
                    sSQL &= "Pais=null,"
                Else
                    sSQL &= "Pais=N'" & Replace(Pais, "'", "''") & "',"
                End If
                'Telefono1
                If Telefono1 Is System.DBNull.Value Then
                    sSQL &= "Telefono1=null,"
                Else
                    sSQL &= "Telefono1=N'" & Replace(Telefono1, "'", "''") & "',"
                End If
                'Telefono2
                If Telefono2 Is System.DBNull.Value Then
                    sSQL &= "Telefono2=null,"
                Else
                    sSQL &= "Telefono2=N'" & Replace(Telefono2, "'", "''") & "',"
                End If
                'Fax
                If Fax Is System.DBNull.Value Then
                    sSQL &= "Fax=null,"
                Else
                    sSQL &= "Fax=N'" & Replace(Fax, "'", "''") & "',"
                End If
                'Email
                If Email Is System.DBNull.Value Then
                    sSQL &= "Email=null,"
                Else
                    sSQL &= "Email=N'" & Replace(Email, "'", "''") & "',"
                End If
                'Habitual
                If Habitual Is System.DBNull.Value Then
                    sSQL &= "Habitual=0,"
                Else
                    sSQL &= "Habitual=" & IIf(Habitual, 1, 0) & ","
                End If
                'Observaciones
                If Observaciones Is System.DBNull.Value Then
                    ' The last SET item has no trailing comma because the WHERE clause follows it
                    ' directly.
                    sSQL &= "Observaciones=null"
                Else
                    sSQL &= "Observaciones=N'" & Replace(Observaciones, "'", "''") & "'"
                End If
                ' The keys get no DBNull check on this path, so an UPDATE expects both Centro and
                ' Cliente to be present.
                sSQL &= " WHERE Centro=N'" & Replace(Centro, "'", "''") & "' AND Cliente=" & NumeroSQL(Cliente)
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' The failing statement is appended to the message, so the caller sees the exact SQL
            ' that was sent or was being built.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub
#End Region
#Region "Alta Modificacion Descripcion Articulos Idioma"
    ''' <summary>
    ''' All eight columns of DescripcionArticulosIdioma are quoted text. An UPDATE finds the row by
    ''' CodigoDeArticulo and Idioma and overwrites the other six columns, and any DBNull among them
    ''' clears that column.
    ''' </summary>
    Private Shared Sub AltaModificacionDescripcionArticulosIdioma(ByVal bAlta As Object, ByVal CodigoDeArticulo As Object, ByVal Idioma As Object, ByVal DescripcionIdioma As Object, ByVal DescripcionTecnicaIdioma As Object, ByVal DescripcionAbreviadaIdioma As Object, ByVal Modelo As Object, ByVal Color As Object, ByVal Talla As Object, ByRef sError As String)
        Dim sSQL As String = ""
        Try
            If CBool(bAlta) Then
                ' The column list continues on the next line. The eight values appended below must
                ' keep this order.
                sSQL = " INSERT INTO DescripcionArticulosIdioma (CodigoDeArticulo,Idioma,DescripcionIdioma,DescripcionTecnicaIdioma,DescripcionAbreviadaIdioma,Modelo,"
                sSQL &= " Color,Talla)"
                sSQL &= " VALUES ("
                'CodigoDeArticulo
                If CodigoDeArticulo Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(CodigoDeArticulo, "'", "''") & "',"
                End If
                'Idioma
                If Idioma Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Idioma, "'", "''") & "',"
                End If
                'DescripcionIdioma
                If DescripcionIdioma Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(DescripcionIdioma, "'", "''") & "',"
                End If
                'DescripcionTecnicaIdioma
                If DescripcionTecnicaIdioma Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(DescripcionTecnicaIdioma, "'", "''") & "',"
                End If
                'DescripcionAbreviadaIdioma
                If DescripcionAbreviadaIdioma Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(DescripcionAbreviadaIdioma, "'", "''") & "',"
                End If
                'Modelo
                If Modelo Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Modelo, "'", "''") & "',"
                End If
                'Color
                If Color Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Color, "'", "''") & "',"
                End If
                'Talla
                If Talla Is System.DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(Talla, "'", "''") & "')"
                End If
            Else
                ' Only the six non-key columns appear in SET, so an existing description is never
                ' reassigned to a different article or language.
                sSQL = " UPDATE DescripcionArticulosIdioma SET "
                'DescripcionIdioma
                If DescripcionIdioma Is System.DBNull.Value Then
                    sSQL &= "DescripcionIdioma=null,"
                Else
                    sSQL &= "DescripcionIdioma=N'" & Replace(DescripcionIdioma, "'", "''") & "',"
                End If
                'DescripcionTecnicaIdioma
                If DescripcionTecnicaIdioma Is System.DBNull.Value Then
                    sSQL &= "DescripcionTecnicaIdioma=null,"
                Else
                    sSQL &= "DescripcionTecnicaIdioma=N'" & Replace(DescripcionTecnicaIdioma, "'", "''") & "',"
                End If
                'DescripcionAbreviadaIdioma
                If DescripcionAbreviadaIdioma Is System.DBNull.Value Then
                    sSQL &= "DescripcionAbreviadaIdioma=null,"
                Else
                    sSQL &= "DescripcionAbreviadaIdioma=N'" & Replace(DescripcionAbreviadaIdioma, "'", "''") & "',"
                End If
                'Modelo
                If Modelo Is System.DBNull.Value Then
                    sSQL &= "Modelo=null,"
                Else
                    sSQL &= "Modelo=N'" & Replace(Modelo, "'", "''") & "',"
                End If
                'Color
                If Color Is System.DBNull.Value Then
                    sSQL &= "Color=null,"
                Else
                    sSQL &= "Color=N'" & Replace(Color, "'", "''") & "',"
                End If
                'Talla
                If Talla Is System.DBNull.Value Then
                    sSQL &= "Talla=null"
                Else
                    sSQL &= "Talla=N'" & Replace(Talla, "'", "''") & "'"
                End If
                ' For article A1 and language ES this clause reads WHERE CodigoDeArticulo=N'A1'
                ' AND Idioma=N'ES'. Neither key is checked for DBNull here.
                sSQL &= " WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "' AND Idioma=N'" & Replace(Idioma, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' The statement text is appended to the message, the same way the address routine does
            ' it.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub
#End Region
#Region "Alta Modificacion Descripcion Familias Idiomas"
    ''' <summary>
    ''' DescripcionFamiliasIdiomas holds one description per Familia and Idioma pair. INSERT writes
    ''' all three columns, while UPDATE changes only Descripcion for the given pair.
    ''' </summary>
    Private Shared Sub AltaModificacionDescripcionFamiliasIdiomas(ByVal bAlta As Object, ByVal Familia As Object, ByVal Idioma As Object, ByVal Descripcion As Object, ByRef sError As String)
        Dim sSQL As String
        Try
            If CBool(bAlta) Then
                sSQL = " INSERT INTO DescripcionFamiliasIdiomas (Familia,Idioma,Descripcion)"
                sSQL &= " VALUES ("
                'Familia
                If Familia Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Familia, "'", "''") & "',"
                End If
                'Idioma
                If Idioma Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Idioma, "'", "''") & "',"
                End If
                'Descripcion
                If Descripcion Is System.DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(Descripcion, "'", "''") & "')"
                End If
            Else
                ' Familia and Idioma stay out of SET: they only locate the row to change.
                sSQL = " UPDATE DescripcionFamiliasIdiomas SET "
                'Descripcion
                If Descripcion Is System.DBNull.Value Then
                    sSQL &= "Descripcion=null"
                Else
                    sSQL &= "Descripcion=N'" & Replace(Descripcion, "'", "''") & "'"
                End If
                ' Both keys are quoted as text even though Familia may look numeric, matching how
                ' the INSERT above writes them.
                sSQL &= " WHERE Familia=N'" & Replace(Familia, "'", "''") & "' AND Idioma=N'" & Replace(Idioma, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' Unlike the address and article routines, only the exception message is reported
            ' here, without the SQL text.
            sError = ex.Message
        End Try
    End Sub
#End Region
#Region "Alta Modificacion Descripcion Sub Familias Idiomas"
    ''' <summary>
    ''' Works the same way as the family routine, but on DescripcionSubFamiliasIdiomas with
    ''' SubFamilia in place of Familia.
    ''' </summary>
    Private Shared Sub AltaModificacionDescripcionSubFamiliasIdiomas(ByVal bAlta As Object, ByVal SubFamilia As Object, ByVal Idioma As Object, ByVal Descripcion As Object, ByRef sError As String)
        Dim sSQL As String
        Try
            If CBool(bAlta) Then
                sSQL = " INSERT INTO DescripcionSubFamiliasIdiomas (SubFamilia,Idioma,Descripcion)"
                sSQL &= " VALUES ("
                'SubFamilia
                If SubFamilia Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(SubFamilia, "'", "''") & "',"
                End If
                'Idioma
                If Idioma Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Idioma, "'", "''") & "',"
                End If
                'Descripcion
                If Descripcion Is System.DBNull.Value Then
                    sSQL &= "null)"
                Else
                    sSQL &= "N'" & Replace(Descripcion, "'", "''") & "')"
                End If
            Else
                ' Only Descripcion can change. SubFamilia and Idioma select the row.
                sSQL = " UPDATE DescripcionSubFamiliasIdiomas SET "
                'Descripcion
                If Descripcion Is System.DBNull.Value Then
                    sSQL &= "Descripcion=null"
                Else
                    sSQL &= "Descripcion=N'" & Replace(Descripcion, "'", "''") & "'"
                End If
                ' A DBNull SubFamilia or Idioma is not turned into null here, so both keys must be
                ' supplied for an UPDATE.
                sSQL &= " WHERE SubFamilia=N'" & Replace(SubFamilia, "'", "''") & "' AND Idioma=N'" & Replace(Idioma, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' As in the family routine, only the message is reported.
            sError = ex.Message
        End Try
    End Sub
#End Region
#Region "Alta Modificacion Desglose Monetario"
    Private Shared Sub AltaModificacionDesgloseMonetario(ByVal bAlta As Object, ByVal FormaDePago As Object, ByVal Base As Object, ByVal Divisa As Object, ByVal UnidadMonetaria As Object, ByVal Moneda As Object, ByVal Imagen As Object, ByVal Ocultar As Object, ByRef sError As String)
        ' Becomes True only when @Imagen was written into the statement, and decides below which
        ' ExecuteSQL call is used.
        Dim blnfoto As Boolean = False
        Dim sSQL As String
        ' Typed as Object so it can hold either provider's parameter class. Its Value is then
        ' assigned through late binding.
        Dim I As Object
        Try
            If CBool(bAlta) Then
                sSQL = " INSERT INTO DesgloseMonetario (FormaDePago,Base,Divisa,UnidadMonetaria,Moneda,Imagen,Ocultar)"
                sSQL &= " VALUES("
                'FormaDePago
                If FormaDePago Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                'Base
                If Base Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Base and UnidadMonetaria are numeric and go unquoted through NumeroSQL. Base
                    ' is also half of the UPDATE key.
                    sSQL &= NumeroSQL(Base) & ","
                End If
                'Divisa
                If Divisa Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Divisa, "'", "''") & "',"
                End If
                'UnidadMonetaria
                If UnidadMonetaria Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= NumeroSQL(UnidadMonetaria) & ","
                End If
                'Moneda
                If Moneda Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Moneda, "'", "''") & "',"
                End If
                'Imagen
                If Imagen Is System.DBNull.Value Then
                    sSQL &= "null,"
                Else
                    ' Every place that writes @Imagen must also set blnfoto. Otherwise the
                    ' statement would be sent without a value bound for the placeholder.
                    sSQL &= "@Imagen,"
                    blnfoto = True
                End If
                'Ocultar
                If Ocultar Is System.DBNull.Value Then
                    sSQL &= "0)"
                Else
                    ' Ocultar follows the same rule as Habitual in the address routine: DBNull
                    ' stores 0, and otherwise True stores 1 and False stores 0.
                    sSQL &= IIf(Ocultar, 1, 0) & ")"
                End If
            Else
                ' FormaDePago and Base are left out of SET because they identify the row being
                ' updated.
                sSQL = " UPDATE DesgloseMonetario SET "
                'Divisa
                If Divisa Is System.DBNull.Value Then
                    sSQL &= "Divisa=null,"
                Else
                    sSQL &= "Divisa=N'" & Replace(Divisa, "'", "''") & "',"
                End If
                'UnidadMonetaria
                If UnidadMonetaria Is System.DBNull.Value Then
                    sSQL &= "UnidadMonetaria=null,"
                Else
                    sSQL &= "UnidadMonetaria=" & NumeroSQL(UnidadMonetaria) & ","
                End If
                'Moneda
                If Moneda Is System.DBNull.Value Then
                    sSQL &= "Moneda=null,"
                Else
                    sSQL &= "Moneda=N'" & Replace(Moneda, "'", "''") & "',"
                End If
                'Imagen
                If Imagen Is System.DBNull.Value Then
                    ' On UPDATE, a DBNull Imagen clears the stored image. The current image cannot
                    ' be kept while the other columns change.
                    sSQL &= "Imagen=null,"
                Else
                    sSQL &= "Imagen=@Imagen,"
                    blnfoto = True
                End If
                'Ocultar
                If Ocultar Is System.DBNull.Value Then
                    ' A DBNull Ocultar is stored as 0 on UPDATE, the same as on INSERT.
                    sSQL &= "Ocultar=0"
                Else
                    sSQL &= "Ocultar=" & IIf(Ocultar, 1, 0)
                End If
                ' Base is compared through NumeroSQL, so the value must be formatted the same way
                ' as it was when the row was inserted for the match to succeed.
                sSQL &= " WHERE FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "' AND Base=" & NumeroSQL(Base)
            End If
            ' A statement with the placeholder uses the parameter overload. Otherwise the same
            ' call as in the other routines is used.
            If blnfoto Then
                ' Aplicacion.blnSQLCompac decides which provider class builds the parameter:
                ' SqlParameter from SqlClient when it is False, SqlCeParameter from SqlServerCe
                ' when it is True. Both are declared as SqlDbType.Image for binary content.
                If Not Aplicacion.blnSQLCompac Then
                    I = New SqlParameter("@Imagen", SqlDbType.Image)
                Else
                    I = New SqlCeParameter("@Imagen", SqlDbType.Image)
                End If
                ' The Imagen argument is bound as received, so it must be a value the chosen
                ' provider accepts for an Image parameter, such as a byte array.
                I.Value = Imagen
                VGSQL.ExecuteSQL(sSQL, I)
            Else
                VGSQL.ExecuteSQL(sSQL, False, True)
            End If
        Catch ex As Exception
            ' Only the exception message is kept here. The SQL text, and whether an image
            ' parameter was involved, are not included.
            sError = ex.Message
        End Try
    End Sub
#End Region


End Class
