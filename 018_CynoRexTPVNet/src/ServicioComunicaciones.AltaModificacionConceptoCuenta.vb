' Builds and runs one INSERT or UPDATE statement per call for four tables: ConceptosCuentas,
' Departamentos, Divisas and Idiomas. Each routine chooses INSERT when bAlta is true; otherwise it
' builds an UPDATE matched on the row's key column. Every column is appended in turn, either as
' null when the argument is DBNull.Value or as a literal: quoted N'…' text, a LiteralNumerico
' result, or 0/1 for flags. Statements go through the shared VGSQL.ExecuteSQL, and only the
' currency flag image is bound as a parameter. Exceptions never leave these routines; their
' message comes back in sError.
Imports System
Imports System.IO.Ports
Imports System.Globalization
Imports CynoRex.Aplicacion
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports System.ServiceProcess
Imports System.Data.SqlServerCe
Imports System.Web.Services
Imports ICSharpCode.SharpZipLib

Partial Public Class ServicioComunicaciones

#Region "Alta/Modificacion Conceptos, Departamentos, Divisas e Idiomas"

    ''' <summary>
    ''' A true bAlta gives an INSERT of all fourteen columns, including IdConcepto. Otherwise it
    ''' gives an UPDATE of the other thirteen, matched on IdConcepto, so an update never changes the
    ''' key itself. Any exception, from building or running the statement, ends with its message in
    ''' sError and is not rethrown. sError is left untouched on success, so a caller needs to pass
    ''' it empty to tell the outcomes apart.
    ''' </summary>
    Private Shared Sub AltaModificacionConceptoCuenta(ByVal bAlta As Object, ByVal IdConcepto As Object, ByVal Descripcion As Object, ByVal CuentaDebe As Object, ByVal CuentaHaber As Object, ByVal Tabla As Object, ByVal Campo As Object, ByVal Valor As Object, ByVal Asiento As Object, ByVal Apunte As Object, ByVal Cobros As Object, ByVal Pagos As Object, ByVal Modificable As Object, ByVal CodigoConcepto As Object, ByVal DescripcionAbreviada As Object, ByRef sError As String)
        Try
            Dim sConsulta As String
            ' bAlta is Object, so If converts it to Boolean late-bound; a value that cannot
            ' convert throws and ends in sError.
            If bAlta Then
                ' The column list fixes the order, and each block below appends exactly one value
                ' in that same order, so a new column has to be added in both places.
                sConsulta = " INSERT INTO ConceptosCuentas (IdConcepto,Descripcion,CuentaDebe,CuentaHaber,Tabla,Campo,Valor,Asiento,Apunte,Cobros,Pagos,"
                sConsulta += "Modificable,CodigoConcepto,DescripcionAbreviada)"
                sConsulta += " VALUES("
                'concepto
                If IdConcepto Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    ' Doubling each single quote keeps the value inside the literal: a'b becomes
                    ' N'a''b'. The N prefix makes it a Unicode string literal.
                    sConsulta += "N'" + Replace(IdConcepto, "'", "''") & "',"
                End If
                'Descripcion
                If Descripcion Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(Descripcion, "'", "''") & "',"
                End If
                'Cuentadebe
                If CuentaDebe Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(CuentaDebe, "'", "''") & "',"
                End If
                'cuentahaber
                If CuentaHaber Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(CuentaHaber, "'", "''") & "',"
                End If
                'Tabla
                If Tabla Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(Tabla, "'", "''") & "',"
                End If
                'Campo
                If Campo Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(Campo, "'", "''") & "',"
                End If
                'Valor
                If Valor Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(Valor, "'", "''") & "',"
                End If
                'Asiento
                If Asiento Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    ' Asiento and Apunte are passed through LiteralNumerico and written without
                    ' quotes, unlike the text columns above.
                    sConsulta += LiteralNumerico(Asiento) & ","
                End If
                'apunte
                If Apunte Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += LiteralNumerico(Apunte) & ","
                End If
                'cobros, pagos,modificable
                If Cobros Is DBNull.Value Then
                    ' For the three flag columns DBNull is stored as 0 rather than null, so this
                    ' routine only ever writes 0 or 1 to them.
                    sConsulta += "0,"
                Else
                    ' IIf converts the flag to Boolean late-bound: True gives 1 and False gives 0,
                    ' and a value that cannot convert throws into sError.
                    sConsulta &= IIf(Cobros, 1, 0) & ","
                End If
                If Pagos Is DBNull.Value Then
                    sConsulta += "0,"
                Else
                    sConsulta &= IIf(Pagos, 1, 0) & ","
                End If
                If Modificable Is DBNull.Value Then
                    sConsulta += "0,"
                Else
                    sConsulta &= IIf(Modificable, 1, 0) & ","
                End If
                'CODIGOCONCEPTO
                If CodigoConcepto Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(CodigoConcepto, "'", "''") & "',"
                End If
                'DESCRIPCIONABREVIADA
                If DescripcionAbreviada Is DBNull.Value Then
                    ' The last value closes the VALUES list with a parenthesis instead of a comma;
                    ' a trailing comma here would make the statement invalid.
                    sConsulta += "null)"
                Else
                    sConsulta += "N'" + Replace(DescripcionAbreviada, "'", "''") & "')"
                End If
            Else
                ' Every SET clause ends in a comma except DescripcionAbreviada, the last one, so
                ' reordering these blocks means moving that exception too.
                sConsulta = " UPDATE ConceptosCuentas SET "
                'Descripcion
                If Descripcion Is DBNull.Value Then
                    sConsulta += "Descripcion=null,"
                Else
                    sConsulta += "Descripcion=N'" + Replace(Descripcion, "'", "''") & "',"
                End If
                'Cuentadebe
                If CuentaDebe Is DBNull.Value Then
                    sConsulta += "CuentaDebe=null,"
                Else
                    sConsulta += "CuentaDebe=N'" + Replace(CuentaDebe, "'", "''") & "',"
                End If
                'cuentahaber
                If CuentaHaber Is DBNull.Value Then
                    sConsulta += "CuentaHaber=null,"
                Else
                    sConsulta += "CuentaHaber=N'" + Replace(CuentaHaber, "'", "''") & "',"
                End If
                'Tabla
                If Tabla Is DBNull.Value Then
                    sConsulta += "Tabla=null,"
                Else
                    sConsulta += "Tabla=N'" + Replace(Tabla, "'", "''") & "',"
                End If
                'Campo
                If Campo Is DBNull.Value Then
                    sConsulta += "Campo=null,"
                Else
                    sConsulta += "Campo=N'" + Replace(Campo, "'", "''") & "',"
                End If
                'Valor
                If Valor Is DBNull.Value Then
                    sConsulta += "Valor=null,"
                Else
                    sConsulta += "Valor=N'" + Replace(Valor, "'", "''") & "',"
                End If
                'Asiento
                If Asiento Is DBNull.Value Then
                    sConsulta += "Asiento=null,"
                Else
                    sConsulta += "Asiento=" + LiteralNumerico(Asiento) & ","
                End If
                'apunte
                If Apunte Is DBNull.Value Then
                    sConsulta += "Apunte=null,"
                Else
                    sConsulta += "Apunte=" + LiteralNumerico(Apunte) & ","
                End If
                'cobros, pagos,modificable
                If Cobros Is DBNull.Value Then
                    sConsulta += "Cobros=0,"
                Else
                    sConsulta &= "Cobros=" & IIf(Cobros, 1, 0) & ","
                End If
                If Pagos Is DBNull.Value Then
                    sConsulta += "Pagos=0,"
                Else
                    sConsulta &= "Pagos=" & IIf(Pagos, 1, 0) & ","
                End If
                If Modificable Is DBNull.Value Then
                    sConsulta += "Modificable=0,"
                Else
                    sConsulta &= "Modificable=" & IIf(Modificable, 1, 0) & ","
                End If
                'CODIGOCONCEPTO
                If CodigoConcepto Is DBNull.Value Then
                    sConsulta += "CodigoConcepto=null,"
                Else
                    sConsulta += "CodigoConcepto=N'" + Replace(CodigoConcepto, "'", "''") & "',"
                End If
                'DESCRIPCIONABREVIADA
                If DescripcionAbreviada Is DBNull.Value Then
                    sConsulta += "DescripcionAbreviada=null"
                Else
                    sConsulta += "DescripcionAbreviada=N'" + Replace(DescripcionAbreviada, "'", "''") & "'"
                End If

                ' The row is found by IdConcepto, quoted and escaped like the other text values.
                sConsulta += " WHERE IdConcepto=N'" + Replace(IdConcepto, "'", "''") & "'"
            End If


            ' Every routine here uses this call shape, with no parameter and True as third
            ' argument, except the image case in AltaModificacionDivisa.
            VGSQL.ExecuteSQL(sConsulta, , True)
        Catch ex As Exception
            ' Only the message is kept; the exception type and stack trace are dropped.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates one Departamentos row holding only Descripcion. The UPDATE takes both its
    ''' SET value and its WHERE value from that one argument, so they are always the same text.
    ''' </summary>
    Private Shared Sub AltaModificacionDepartamento(ByVal bAlta As Object, ByVal Descripcion As Object, ByRef sError As String)
        Try
            Dim sConsulta As String
            If bAlta Then
                sConsulta = " INSERT INTO Departamentos (Descripcion)"
                sConsulta += " VALUES("
                If Descripcion Is DBNull.Value Then
                    sConsulta += "null)"
                Else
                    sConsulta += "N'" + Replace(Descripcion, "'", "''") & "')"
                End If
            Else
                sConsulta = " UPDATE Departamentos SET "
                If Descripcion Is DBNull.Value Then
                    sConsulta += "Descripcion=null"
                Else
                    sConsulta += "Descripcion=N'" + Replace(Descripcion, "'", "''") & "'"
                End If
                sConsulta += " WHERE Descripcion=N'" + Replace(Descripcion, "'", "''") + "'"
            End If
            ' As in the other routines, a failure here leaves its message in sError instead of
            ' propagating.
            VGSQL.ExecuteSQL(sConsulta, , True)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub

    Private Shared Sub AltaModificacionDivisa(ByVal bAlta As Object, ByVal Divisa As Object, ByVal NombreDivisa As Object, ByVal Bandera As Object, ByVal BaseCambio As Object, _
                                             ByVal Cambio As Object, ByVal RedondeoImporte As Object, ByVal FechaUltimoCambio As Object, ByVal Comunitaria As Object, ByRef sError As String)
        ' Set whenever a @Imagen placeholder is appended, in either branch, so the execute step
        ' knows to bind the parameter. While it stays false the statement has no placeholder and
        ' runs without one.
        Dim bImagen As Boolean = False

        Try
            Dim sConsulta As String
            If bAlta Then
                sConsulta = " INSERT INTO Divisas (Divisa,NombreDivisa,Bandera,BaseCambio,Cambio,RedondeoImporte,FechaUltimoCambio,Comunitaria)"
                sConsulta += " VALUES("
                'Divisas
                If Divisa Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(Divisa, "'", "''") & "',"
                End If
                'NombreDivisa
                If NombreDivisa Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(NombreDivisa, "'", "''") & "',"
                End If
                'Bandera
                If Bandera Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    ' Only the placeholder goes into the text; the bytes in Bandera are attached
                    ' once the statement is complete.
                    sConsulta += "@Imagen,"
                    bImagen = True
                End If
                'BaseCambio
                If BaseCambio Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += LiteralNumerico(BaseCambio) & ","
                End If
                'Cambio
                If Cambio Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += LiteralNumerico(Cambio) & ","
                End If
                'RedondeoImporte
                If RedondeoImporte Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += LiteralNumerico(RedondeoImporte) & ","
                End If
                'FechaUltimoCambio
                If FechaUltimoCambio Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    ' Replace first turns the value into text and CDate parses it back, both in
                    ' the current culture. It is then written with the invariant culture as
                    ' day/month/year with 24-hour time, and CONVERT style 103 tells SQL Server to
                    ' read day first. For example, the seventh of February at 09:05 becomes 07/02/
                    ' plus the four-digit year, then 09:05:00.
                    sConsulta += "CONVERT(Datetime,'" & CDate(Replace(FechaUltimoCambio, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                End If
                'Comunitaria
                If Comunitaria Is DBNull.Value Then
                    sConsulta += "null)"
                Else
                    ' Comunitaria is written as quoted text, not as 0/1 like the flags in
                    ' AltaModificacionConceptoCuenta.
                    sConsulta += "N'" + Replace(Comunitaria, "'", "''") & "')"
                End If
            Else
                sConsulta = " UPDATE Divisas SET "
                'NombreDivisa
                If NombreDivisa Is DBNull.Value Then
                    sConsulta += "NombreDivisa=null,"
                Else
                    sConsulta += "NombreDivisa=N'" + Replace(NombreDivisa, "'", "''") & "',"
                End If
                'Bandera
                If Bandera Is DBNull.Value Then
                    sConsulta += "Bandera=null,"
                Else
                    ' Same placeholder as the INSERT branch; bImagen makes the execute step bind
                    ' Bandera to it.
                    sConsulta += "Bandera=@Imagen,"
                    bImagen = True
                End If
                'BaseCambio
                If BaseCambio Is DBNull.Value Then
                    sConsulta += "BaseCambio=null,"
                Else
                    sConsulta += "BaseCambio=" + LiteralNumerico(BaseCambio) & ","
                End If
                'Cambio
                If Cambio Is DBNull.Value Then
                    sConsulta += "Cambio=null,"
                Else
                    sConsulta += "Cambio=" + LiteralNumerico(Cambio) & ","
                End If
                'RedondeoImporte
                If RedondeoImporte Is DBNull.Value Then
                    sConsulta += "RedondeoImporte=null,"
                Else
                    sConsulta += "RedondeoImporte=" + LiteralNumerico(RedondeoImporte) & ","
                End If
                'FechaUltimoCambio
                If FechaUltimoCambio Is DBNull.Value Then
                    sConsulta += "FechaUltimoCambio=null,"
                Else
                    ' Same conversion as the INSERT branch, so both paths store the date in the
                    ' same day-first form.
                    sConsulta += "FechaUltimoCambio=CONVERT(Datetime,'" & CDate(Replace(FechaUltimoCambio, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                End If
                'Comunitaria
                If Comunitaria Is DBNull.Value Then
                    sConsulta += "Comunitaria=null"
                Else
                    sConsulta += "Comunitaria=N'" + Replace(Comunitaria, "'", "''") & "'"
                End If

                ' Divisa is not in the SET list, so the currency code itself is never changed by
                ' an update.
                sConsulta += " WHERE Divisa=N'" + Replace(Divisa, "'", "''") & "'"
            End If

            If bImagen Then
                Dim oProv As Object
                ' Aplicacion.blnSQLCompac chooses the provider: a SqlCeParameter when true, a
                ' SqlParameter otherwise, both typed SqlDbType.Image. oProv is Object, so one
                ' late-bound assignment to Value serves either type.
                If Not Aplicacion.blnSQLCompac Then
                    oProv = New SqlParameter("@Imagen", SqlDbType.Image)
                Else
                    oProv = New SqlCeParameter("@Imagen", SqlDbType.Image)
                End If
                ' Bandera is handed to the parameter as it is, with no conversion.
                oProv.Value = Bandera
                ' This overload takes the parameter as its second argument and is given no third
                ' one.
                VGSQL.ExecuteSQL(sConsulta, oProv)
            Else
                VGSQL.ExecuteSQL(sConsulta, , True)
            End If
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates one Idiomas row. Idioma is the key: on alta it is inserted with the other
    ''' two columns. On update it appears only in the WHERE, while NombreIdioma and Siglas are
    ''' rewritten, each as null when DBNull is passed.
    ''' </summary>
    Private Shared Sub AltaModificacionIdioma(ByVal bAlta As Object, ByVal Idioma As Object, ByVal NombreIdioma As Object, ByVal Siglas As Object, ByRef sError As String)
        Try
            Dim sConsulta As String
            If bAlta Then
                sConsulta = " INSERT INTO Idiomas (Idioma,NombreIdioma,Siglas)"
                sConsulta += " VALUES("
                If Idioma Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(Idioma, "'", "''") & "',"
                End If
                If NombreIdioma Is DBNull.Value Then
                    sConsulta += "null,"
                Else
                    sConsulta += "N'" + Replace(NombreIdioma, "'", "''") & "',"
                End If
                If Siglas Is DBNull.Value Then
                    sConsulta += "null)"
                Else
                    sConsulta += "N'" + Replace(Siglas, "'", "''") & "')"
                End If
            Else
                sConsulta = " UPDATE Idiomas SET "
                If NombreIdioma Is DBNull.Value Then
                    sConsulta += "NombreIdioma=null,"
                Else
                    sConsulta += "NombreIdioma=N'" + Replace(NombreIdioma, "'", "''") & "',"
                End If
                If Siglas Is DBNull.Value Then
                    ' Siglas is the last SET clause, so it carries no trailing comma before the
                    ' WHERE that follows.
                    sConsulta += "Siglas=null"
                Else
                    sConsulta += "Siglas=N'" + Replace(Siglas, "'", "''") & "'"
                End If
                ' Like the other routines, the key is quoted and its single quotes doubled before
                ' it goes into the WHERE.
                sConsulta += " WHERE Idioma=N'" + Replace(Idioma, "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sConsulta, , True)
        Catch ex As Exception
            sError = ex.Message
        End Try
    End Sub


#End Region

End Class
