' Builds one SQL INSERT or UPDATE statement for the Promociones table from loosely typed values
' and runs it through ExecuteSQL. The single method picks insert or update from its first
' argument, then adds each column in a fixed order. Each value goes in as a literal: text is
' quoted, dates are wrapped in CONVERT, flags become 0 or 1, and the supplier code becomes a
' number. Any failure, while building the text or while running it, is caught and reported through
' the ByRef error string instead of being thrown.
Imports VGENTITIES.Mensajes
Imports Cynorex.Entities.Mensajes
Imports CynoRex.Classes
Imports CynoRex.Entities
Imports System.Data.SqlClient
Imports System.IO.FileAccess
Imports System.Xml.Serialization
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' All values arrive as Object so that DBNull can be tested before conversion. A DBNull text,
    ''' date or supplier value becomes SQL null, while a DBNull flag becomes 0. On success sError is
    ''' left as it was, so callers should clear it before the call.
    ''' </summary>
    Private Shared Sub AltaModificacionPromociones(ByVal bAlta As Object, ByVal CodigoPromocion As Object, ByVal TipoPromocion As Object, ByVal Comentario As Object, ByVal FechaInicio As Object, ByVal FechaFin As Object, ByVal Activa As Object, ByVal Finalizada As Object, ByVal EliminarAlFinalizar As Object, ByVal EsDeCompras As Object, ByVal CodigoDeProveedor As Object, ByVal Modificada As Object, ByVal DestacarEnTpv As Object, ByRef sError As String)

        Dim sSQL As String = ""
        Try
            ' bAlta is late-bound and converted to Boolean here: True inserts a new row, anything
            ' else updates by CodigoPromocion.
            If bAlta Then
                ' The column list order must match the order in which the VALUES are appended
                ' below, because the values are positional.
                sSQL = "INSERT INTO Promociones (CodigoPromocion,TipoPromocion,Comentario,FechaInicio,FechaFin,Activa,Finalizada,EliminarAlFinalizar,"
                sSQL &= "EsDeCompras,CodigoDeProveedor,Modificada,DestacarEnTpv)"
                sSQL &= " VALUES("


                '/* Código de la promoción  */
                If TypeOf CodigoPromocion Is DBNull Then
                    sSQL &= "null,"
                Else
                    ' Single quotes are doubled so an apostrophe stays inside the literal, and the
                    ' N prefix makes it a Unicode string literal.
                    sSQL &= "N'" & Replace(CodigoPromocion, "'", "''") & "',"
                End If

                '/* Tipo de promocón  */
                If TypeOf TipoPromocion Is DBNull Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(TipoPromocion, "'", "''") & "',"
                End If

                '/* Comentario  */
                If TypeOf Comentario Is DBNull Then
                    sSQL &= "null,"
                Else
                    sSQL &= "N'" & Replace(Comentario, "'", "''") & "',"
                End If

                '/* Fecha de inicio de la promoción  */
                If TypeOf FechaInicio Is DBNull Then
                    sSQL &= "null,"
                Else
                    ' The value is parsed with CDate, so it must be a date or a string CDate
                    ' accepts, or the call throws and is caught below. It is then written as
                    ' dd/MM/yyyy HH:mm:ss with the invariant culture, which matches CONVERT style
                    ' 103 (day first). This way the server reads it the same whatever its language
                    ' setting.
                    sSQL &= "CONVERT(Datetime,'" & CDate(Replace(FechaInicio, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                '/* Fecha de fin de la promoción  */
                If TypeOf FechaFin Is DBNull Then
                    sSQL &= "null,"
                Else
                    sSQL &= "CONVERT(Datetime,'" & CDate(Replace(FechaFin, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                '/* Promocion activa o no  */
                If TypeOf Activa Is DBNull Then
                    sSQL &= "0,"
                Else
                    ' IIf returns 1 or 0, and concatenation turns it into the text "1," or "0,".
                    sSQL &= IIf(Activa, 1, 0) & ","
                End If

                '/* Promocion finalizada o no  */
                If TypeOf Finalizada Is DBNull Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Finalizada, 1, 0) & ","
                End If

                '/* Promocion eliminada al finalizar  */
                If TypeOf EliminarAlFinalizar Is DBNull Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EliminarAlFinalizar, 1, 0) & ","
                End If

                '/* Promocion de artículos comprados  */
                If TypeOf EsDeCompras Is DBNull Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(EsDeCompras, 1, 0) & ","
                End If

                '/* Código de proveedor de la promoción  */
                If TypeOf CodigoDeProveedor Is DBNull Then
                    sSQL &= "null,"
                Else
                    ' Val only accepts a dot as the decimal separator, so commas are swapped
                    ' first. For example, "12,5" becomes "12.5", Val gives 12.5, and Str gives "
                    ' 12.5"; Str always uses a dot, with a leading space for positive values. Text
                    ' with no leading number gives 0, and Val stops at the first character it
                    ' can't read, so "7abc" gives 7.
                    sSQL &= Str(Val(Replace(CodigoDeProveedor, ",", "."))) & ","
                End If

                '/* Indica si se ha modificado la promoción  */
                If TypeOf Modificada Is DBNull Then
                    sSQL &= "0,"
                Else
                    sSQL &= IIf(Modificada, 1, 0) & ","
                End If

                '/* Destacar en TPV */
                If TypeOf DestacarEnTpv Is DBNull Then
                    ' The last value closes the VALUES list, so it has no trailing comma.
                    sSQL &= "0)"
                Else
                    sSQL &= IIf(DestacarEnTpv, 1, 0) & ")"
                End If

            Else
                ' CodigoPromocion is not set here; it only selects the row in the WHERE clause
                ' below.
                sSQL = "UPDATE  Promociones SET "

                '/* Tipo de promocón  */
                If TypeOf TipoPromocion Is DBNull Then
                    sSQL &= "TipoPromocion=null,"
                Else
                    sSQL &= "TipoPromocion=N'" & Replace(TipoPromocion, "'", "''") & "',"
                End If

                '/* Comentario  */
                If TypeOf Comentario Is DBNull Then
                    sSQL &= "Comentario=null,"
                Else
                    sSQL &= "Comentario=N'" & Replace(Comentario, "'", "''") & "',"
                End If

                '/* Fecha de inicio de la promoción  */
                If TypeOf FechaInicio Is DBNull Then
                    sSQL &= "FechaInicio=null,"
                Else
                    sSQL &= "FechaInicio=CONVERT(Datetime,'" & CDate(Replace(FechaInicio, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                '/* Fecha de fin de la promoción  */
                If TypeOf FechaFin Is DBNull Then
                    sSQL &= "FechaFin=null,"
                Else
                    sSQL &= "FechaFin=CONVERT(Datetime,'" & CDate(Replace(FechaFin, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If

                '/* Promocion activa o no  */
                If TypeOf Activa Is DBNull Then
                    sSQL &= "Activa=0,"
                Else
                    sSQL &= "Activa=" & IIf(Activa, 1, 0) & ","
                End If

                '/* Promocion finalizada o no  */
                If TypeOf Finalizada Is DBNull Then
                    sSQL &= "Finalizada=0,"
                Else
                    sSQL &= "Finalizada=" & IIf(Finalizada, 1, 0) & ","
                End If

                '/* Promocion eliminada al finalizar  */
                If TypeOf EliminarAlFinalizar Is DBNull Then
                    sSQL &= "EliminarAlFinalizar=0,"
                Else
                    sSQL &= "EliminarAlFinalizar=" & IIf(EliminarAlFinalizar, 1, 0) & ","
                End If

                '/* Promocion de artículos comprados  */
                If TypeOf EsDeCompras Is DBNull Then
                    sSQL &= "EsDeCompras=0,"
                Else
                    sSQL &= "EsDeCompras=" & IIf(EsDeCompras, 1, 0) & ","
                End If

                '/* Código del proveedor de la promoción  */
                If TypeOf CodigoDeProveedor Is DBNull Then
                    sSQL &= "CodigoDeProveedor=null,"
                Else
                    sSQL &= "CodigoDeProveedor=" & Str(Val(Replace(CodigoDeProveedor, ",", "."))) & ","
                End If

                '/* Indica si se ha modificado la promoción  */
                If TypeOf Modificada Is DBNull Then
                    sSQL &= "Modificada=0,"
                Else
                    sSQL &= "Modificada=" & IIf(Modificada, 1, 0) & ","
                End If

                '/* Destacar en TPV */
                If TypeOf DestacarEnTpv Is DBNull Then
                    ' There is no trailing comma on the last SET item, because the WHERE clause
                    ' follows directly.
                    sSQL &= "DestacarEnTpv=0"
                Else
                    sSQL &= "DestacarEnTpv=" & IIf(DestacarEnTpv, 1, 0)
                End If

                ' Prefixing "" turns the value into a string before Replace; a DBNull code becomes
                ' an empty string and targets rows whose code is empty.
                sSQL &= " WHERE CodigoPromocion=N'" & Replace("" & CodigoPromocion, "'", "''") & "'"
            End If
            ' Runs the finished statement; any exception thrown here or during the conversions
            ' above goes to the Catch.
            ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' The SQL text is appended to the error message. It may be partial if a conversion
            ' failed partway through building it.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

End Class
