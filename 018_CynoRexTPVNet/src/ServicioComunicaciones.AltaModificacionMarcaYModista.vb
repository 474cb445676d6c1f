' Builds and runs one INSERT or UPDATE statement per call for the Marcas and Modistas tables from
' loosely typed values, as part of the ServicioComunicaciones table import. Each value is turned
' into a SQL literal: DBNull becomes null (or 0 for the boolean flags), text becomes N'...' with
' single quotes doubled, dates are rewritten in a fixed day-first layout, and numbers pass through
' LiteralNumerico, which only checks them. A brand image is never written as a literal; it goes
' through an @Imagen parameter whose type depends on whether the application runs on SQL Server
' Compact. Failures are not thrown to the caller but reported through the ByRef sError string.
Imports CynoRex.Helpers.VGFiles
Imports CynoRex.Win.Helpers
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Checksums

Partial Public Class ServicioComunicaciones

#Region " Importar Tablas "

#Region " Marcas "
	''' <summary>
	''' bAlta picks INSERT when true and UPDATE otherwise. In the update, Fabricante and Marca
	''' appear only in the WHERE clause, so they identify the row and are never changed.
	''' </summary>
	Private Shared Sub AltaModificacionMarca(ByVal bAlta As Object, ByVal Fabricante As Object, ByVal Marca As Object, _
   ByVal Descripcion As Object, ByVal EnInternet As Object, ByVal FechaAlta As Object, ByVal FechaBaja As Object, ByVal ProveedorHabitual As Object, _
   ByVal Imagen As Object, ByRef sError As String)

		' Any exception, including a FormatException from LiteralNumerico or a failed CDate, lands
		' in the Catch below, so no statement runs for that row.
		Try
			Dim sSQL As String
			' Set only when Imagen carries data; it selects the parameterised ExecuteSQL call at
			' the end.
			Dim bTratarImagen As Boolean = False
			If bAlta Then
				' An empty or DBNull Fabricante drops that column from the insert list rather than
				' storing null, so the VALUES list then starts at Marca.
				If Fabricante Is DBNull.Value OrElse Fabricante = "" Then
					sSQL = "INSERT INTO Marcas (Marca,Descripcion,EnInternet,FechaAlta,FechaBaja,ProveedorHabitual,Imagen) "
					sSQL = sSQL & " VALUES ("
				Else
					sSQL = "INSERT INTO Marcas (Fabricante,Marca,Descripcion,EnInternet,FechaAlta,FechaBaja,ProveedorHabitual,Imagen) "
					sSQL = sSQL & " VALUES ("
					If Fabricante Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Fabricante, "'", "''") & "',"
					End If
				End If
				' Values are appended in the same order as the column list above, each followed by
				' a comma except Imagen, which closes the parenthesis; a new column must go into
				' both lists at the same position.
				If Marca Is DBNull.Value Then
					sSQL = sSQL & "null,"
				Else
					sSQL = sSQL & "N'" & Replace(Marca, "'", "''") & "',"
				End If
				If Descripcion Is DBNull.Value Then
					sSQL = sSQL & "null,"
				Else
					sSQL = sSQL & "N'" & Replace(Descripcion, "'", "''") & "',"
				End If
				' A missing flag is stored as 0, not null; otherwise IIf converts the value to
				' Boolean and writes 1 or 0.
				If EnInternet Is DBNull.Value Then
					sSQL = sSQL & "0,"
				Else
					sSQL = sSQL & IIf(EnInternet, 1, 0) & ","
				End If
				If FechaAlta Is DBNull.Value Then
					sSQL = sSQL & "null,"
				Else
					' The date is formatted with the invariant culture as dd/MM/yyyy HH:mm:ss, and
					' CONVERT style 103 reads it day first, so the server's language settings
					' cannot swap day and month.
					sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
				End If
				If FechaBaja Is DBNull.Value Then
					sSQL = sSQL & "null,"
				Else
					sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
				End If
				If ProveedorHabitual Is DBNull.Value Then
					sSQL = sSQL & "null,"
				Else
					' Unlike Tienda, no comma-to-point conversion happens here, so a value such as
					' 3,5 fails LiteralNumerico and the row ends in sError.
					sSQL = sSQL & LiteralNumerico(CStr(ProveedorHabitual)) & ","
				End If
				If Imagen Is DBNull.Value Then
					sSQL = sSQL & "null)"
				Else
					' The image bytes are bound as a parameter instead of being written into the
					' statement text.
					sSQL = sSQL & "@Imagen)"
					bTratarImagen = True
				End If
			Else
				sSQL = "UPDATE Marcas SET "
				If Descripcion Is DBNull.Value Then
					sSQL = sSQL & "Descripcion=null,"
				Else
					sSQL = sSQL & "Descripcion=N'" & Replace(Descripcion, "'", "''") & "',"
				End If
				If EnInternet Is DBNull.Value Then
					sSQL = sSQL & "EnInternet=0,"
				Else
					sSQL = sSQL & "EnInternet=" & IIf(EnInternet, 1, 0) & ","
				End If
				If FechaAlta Is DBNull.Value Then
					sSQL = sSQL & "FechaAlta=null,"
				Else
					sSQL = sSQL & "FechaAlta=CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
				End If
				If FechaBaja Is DBNull.Value Then
					sSQL = sSQL & "FechaBaja=null,"
				Else
					sSQL = sSQL & "FechaBaja=CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
				End If
				If ProveedorHabitual Is DBNull.Value Then
					sSQL = sSQL & "ProveedorHabitual=null,"
				Else
					sSQL = sSQL & "ProveedorHabitual=" & LiteralNumerico(CStr(ProveedorHabitual)) & ","
				End If
				If Imagen Is DBNull.Value Then
					sSQL = sSQL & "Imagen=null"
				Else
					sSQL = sSQL & "Imagen=@Imagen"
					bTratarImagen = True
				End If
				' Same rule as the insert branch: without a Fabricante the row is matched on Marca
				' alone.
				If Fabricante Is DBNull.Value OrElse Fabricante = "" Then
					sSQL = sSQL & " WHERE Marca=N'" & Replace(Marca, "'", "''") & "'"
				Else
					sSQL = sSQL & " WHERE Fabricante=N'" & Replace(Fabricante, "'", "''") & "' AND Marca=N'" & Replace(Marca, "'", "''") & "'"
				End If
			End If
			If bTratarImagen = True Then
				Dim SqlParamImagen
				' SQL Server Compact needs a SqlCeParameter; otherwise a SqlParameter for the full
				' SQL Server provider is built. Both use the Image type, and the variable is late
				' bound so either fits.
				If Aplicacion.blnSQLCompac = False Then
					SqlParamImagen = New SqlParameter("@Imagen", SqlDbType.Image)
				Else
					SqlParamImagen = New SqlCeParameter("@Imagen", SqlDbType.Image)
				End If
				SqlParamImagen.Value = Imagen
				VGSQL.ExecuteSQL(sSQL, SqlParamImagen)
			Else
				VGSQL.ExecuteSQL(sSQL, False, True)
			End If

		Catch ex As Exception
			' sError is assigned only here; on success it keeps whatever value the caller passed
			' in.
			sError = ex.Message
		End Try

	End Sub
	''' <summary>
	''' Same pattern for Modistas: an INSERT of all fifteen columns when bAlta is true, otherwise an
	''' UPDATE of every column except Nombre, which serves as the WHERE key.
	''' </summary>
	Private Shared Sub AltaModificacionModista(ByVal bAlta As Object, ByVal Nombre As Object, ByVal DniCif As Object, ByVal Domicilio As Object, ByVal Poblacion As Object, ByVal CodigoPostal As Object _
  , ByVal Provincia As Object, ByVal Pais As Object, ByVal Tienda As Object, ByVal Telefono As Object, ByVal Movil As Object, ByVal Fax As Object, ByVal Email As Object, ByVal Obsoleto As Object, ByVal Observaciones As Object _
  , ByVal Codigo As Object, ByRef sError As String)
		Try
			Dim sSQL As String
			If bAlta Then
					sSQL = "INSERT INTO Modistas (Nombre,DniCif,Domicilio,Poblacion,CodigoPostal,Provincia,Pais,Tienda,Telefono,Movil,Fax,Email,Obsoleto,Observaciones,Codigo)"
					sSQL = sSQL & " VALUES("
					If Nombre Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Nombre, "'", "''") & "',"
					End If
					If DniCif Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(DniCif, "'", "''") & "',"
					End If
					If Domicilio Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Domicilio, "'", "''") & "',"
					End If
					If Poblacion Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Poblacion, "'", "''") & "',"
					End If
					If CodigoPostal Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(CodigoPostal, "'", "''") & "',"
					End If
					If Provincia Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Provincia, "'", "''") & "',"
					End If
					If Pais Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Pais, "'", "''") & "',"
					End If
					If Tienda Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						' Tienda is numeric: a decimal comma is first turned into a point, so 12,5
						' becomes 12.5 and passes LiteralNumerico.
						sSQL = sSQL & LiteralNumerico(Replace(Tienda, ",", ".")) & ","
					End If
					If Telefono Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Telefono, "'", "''") & "',"
					End If
					If Movil Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Movil, "'", "''") & "',"
					End If
					If Fax Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Fax, "'", "''") & "',"
					End If
					If Email Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Email, "'", "''") & "',"
					End If
					' Obsoleto follows the same 0/1 rule as EnInternet, with a missing value
					' stored as 0.
					If Obsoleto Is DBNull.Value Then
						sSQL = sSQL & "0,"
					Else
						sSQL = sSQL & IIf(Obsoleto, 1, 0) & ","
					End If
					If Observaciones Is DBNull.Value Then
						sSQL = sSQL & "null,"
					Else
						sSQL = sSQL & "N'" & Replace(Observaciones, "'", "''") & "',"
					End If
					If Codigo Is DBNull.Value Then
						sSQL = sSQL & "null)"
					Else
						sSQL = sSQL & "N'" & Replace(Codigo, "'", "''") & "')"
					End If

				Else
					sSQL = "UPDATE Modistas SET "
					If DniCif Is DBNull.Value Then
						sSQL = sSQL & "DniCif=null,"
					Else
						sSQL = sSQL & "DniCif=N'" & Replace(DniCif, "'", "''") & "',"
					End If
					If Domicilio Is DBNull.Value Then
						sSQL = sSQL & "Domicilio=null,"
					Else
						sSQL = sSQL & "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
					End If
					If Poblacion Is DBNull.Value Then
						sSQL = sSQL & "Poblacion=null,"
					Else
						sSQL = sSQL & "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
					End If
					If CodigoPostal Is DBNull.Value Then
						sSQL = sSQL & "CodigoPostal=null,"
					Else
						sSQL = sSQL & "CodigoPostal=N'" & Replace(CodigoPostal, "'", "''") & "',"
					End If
					If Provincia Is DBNull.Value Then
						sSQL = sSQL & "Provincia=null,"
					Else
						sSQL = sSQL & "Provincia=N'" & Replace(Provincia, "'", "''") & "',"
					End If
					If Pais Is DBNull.Value Then
						sSQL = sSQL & "Pais=null,"
					Else
						sSQL = sSQL & "Pais=N'" & Replace(Pais, "'", "''") & "',"
					End If
					If Tienda Is DBNull.Value Then
						sSQL = sSQL & "Tienda=null,"
					Else
						sSQL = sSQL & "Tienda=" & LiteralNumerico(Replace(Tienda, ",", ".")) & ","
					End If
					If Telefono Is DBNull.Value Then
						sSQL = sSQL & "Telefono=null,"
					Else
						sSQL = sSQL & "Telefono=N'" & Replace(Telefono, "'", "''") & "',"
					End If
					If Movil Is DBNull.Value Then
						sSQL = sSQL & "Movil=null,"
					Else
						sSQL = sSQL & "Movil=N'" & Replace(Movil, "'", "''") & "',"
					End If
					If Fax Is DBNull.Value Then
						sSQL = sSQL & "Fax=null,"
					Else
						sSQL = sSQL & "Fax=N'" & Replace(Fax, "'", "''") & "',"
					End If
					If Email Is DBNull.Value Then
						sSQL = sSQL & "Email=null,"
					Else
						sSQL = sSQL & "Email=N'" & Replace(Email, "'", "''") & "',"
					End If
					If Obsoleto Is DBNull.Value Then
						sSQL = sSQL & "Obsoleto=0,"
					Else
						sSQL = sSQL & "Obsoleto=" & IIf(Obsoleto, 1, 0) & ","
					End If
					If Observaciones Is DBNull.Value Then
						sSQL = sSQL & "Observaciones=null,"
					Else
						sSQL = sSQL & "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
					End If
					If Codigo Is DBNull.Value Then
						sSQL = sSQL & "Codigo=null"
					Else
						sSQL = sSQL & "Codigo=N'" & Replace(Codigo, "'", "''") & "'"
					End If
					' Nombre is matched but never set, so this update cannot rename a record.
					sSQL = sSQL & " WHERE Nombre=N'" & Replace(Nombre, "'", "''") & "'"
				End If
				' Modistas has no binary column, so the plain ExecuteSQL overload is enough.
				VGSQL.ExecuteSQL(sSQL, False, True)
		Catch ex As Exception
			sError = ex.Message
		End Try
	End Sub
	''' <summary>
	''' Accepts only plain decimals in the invariant culture: optional sign, surrounding whitespace
	''' and a point as separator; thousands separators and exponents are rejected. It returns the
	''' original text rather than a reformatted number, so " -4.50 " comes back with its spaces and
	''' trailing zero and is placed in the SQL as is.
	''' </summary>
	Private Shared Function LiteralNumerico(ByVal sValor As String) As String
		Dim dValor As Decimal
		If Not Decimal.TryParse(sValor, Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite _
		  Or Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, _
		  Globalization.CultureInfo.InvariantCulture, dValor) Then
			' The calling method's Catch copies this message into sError.
			Throw New FormatException("Valor numérico no válido: " & sValor)
		End If
		Return sValor
	End Function
#End Region

#End Region

End Class
