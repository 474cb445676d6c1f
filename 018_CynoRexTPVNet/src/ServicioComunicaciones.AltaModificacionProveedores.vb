' Turns one supplier's untyped field values into a single SQL statement and runs it. The method
' reads the arguments in signature order and converts each one by kind: text becomes a quoted
' Unicode literal, numbers go through ValorNumericoSQL, flags become 0 or 1, and dates become a
' day-first CONVERT call. Each piece is appended to one growing string, which is either the VALUES
' list of the INSERT or the SET list of the UPDATE. That string goes to VGSQL.ExecuteSQL exactly
' once, after the last field, so nothing reaches the database until every conversion has
' succeeded.
Imports System.Data.SqlClient
Imports CynoRex.Helpers
Partial Public Class ServicioComunicaciones
    ''' <summary>
    ''' Writes one supplier row received by the sync. bAlta chooses between an INSERT that lists
    ''' every column and an UPDATE of the row found by CodigoDeProveedor. Fields arrive untyped, and
    ''' DBNull.Value marks a field that was not sent. The method does not throw: any error while
    ''' building or running the command ends up in sError. sError is left as it was on success, so a
    ''' caller checking it must start from an empty value.
    ''' </summary>
    Private Shared Sub AltaModificacionProveedores(ByVal bAlta As Object, ByVal CodigoDeProveedor As Object, ByVal Nombre As Object, ByVal RazonSocial As Object, ByVal Domicilio As Object, ByVal Poblacion As Object, ByVal CodigoPostal As Object, ByVal CIF As Object, ByVal Importacion As Object, ByVal Telefono1 As Object, ByVal Telefono2 As Object, ByVal Fax As Object, ByVal BancoPrevistoParaPago As Object, ByVal FormaDePago As Object, ByVal DiaDePago1 As Object, ByVal DiaDePago2 As Object, ByVal CodigoDeClienteSegunProveedor As Object, ByVal DtoComercial1 As Object, ByVal DescuentoPp As Object, ByVal Portes As Object, ByVal PorIrpf As Object, ByVal Observaciones As Object, ByVal ImportePedidoMinimo As Object, ByVal ObservacionesEnPedido As Object, ByVal CodigoArticuloDelProveedor As Object, ByVal CuentaContable As Object, ByVal CuentaContableCompras As Object, ByVal CuentaContableCartera As Object, ByVal Web As Object, ByVal Email1 As Object, ByVal Email2 As Object, ByVal Intracomunitario As Object, ByVal FechaAlta As Object, ByVal NumeroDeCuentaCorriente As Object, ByVal Divisa As Object, ByVal Serie As Object, ByVal Pais As Object, ByVal Provincia As Object, ByVal Zona As Object, ByVal FechaBaja As Object, ByVal ProveedorObsoleto As Object, ByVal TipoIva As Object, ByVal Fecha1 As Object, ByVal Fecha2 As Object, ByVal Fecha3 As Object, ByVal Observaciones1 As Object, ByVal Observaciones2 As Object, ByVal Observaciones3 As Object, ByVal Nombre1 As Object, ByVal Nombre2 As Object, ByVal Nombre3 As Object, ByVal NombreEx1 As Object, ByVal NombreEx2 As Object, ByVal Numerador1 As Object, ByVal Numerador2 As Object, ByVal Numerador3 As Object, ByVal Acumulado1 As Object, ByVal Acumulado2 As Object, ByVal Acumulado3 As Object, ByVal Acreedor As Object, ByVal CentroCoste As Object, ByVal Programa As Object, ByVal IncluirRecargosEnCostes As Object, ByVal Nacional As Object, ByVal DtoComercial2 As Object, ByVal MostrarNotaDocumento As Object, ByVal DiasDeAprovisionamiento As Object, ByVal TipoIRPF As Object, ByVal RecargoMargen As Object, ByVal TipoIrpfEmpresa As Object, ByVal IncluirEnGeneracionPedidos As Object, ByVal AEAT_NIFRepresentanteLegal As Object, ByVal AEAT_TipoDocIdentificativo As Object, ByVal AEAT_ClaveOperacion As Object, ByVal AECOC As Object, ByVal DocumentosElectronicos As Object, ByVal AlbaranValorado As Object, ByVal Activacion60 As Object, ByVal Activacion75 As Object, ByVal Activacion85 As Object, ByVal ActivacionADiasPago As Object, ByVal UsarIBAN As Object, ByVal BIC As Object, ByVal ProveedorGenerico As Object, ByVal PermitirComprasDeTiendas As Object, ByRef sError As String)
        ' Declared outside the Try so the Catch can report whatever text had been built before the
        ' failure.
        Dim sSQL As String = ""
        ' Building and executing share this one Try, and the command runs only after the final
        ' field has been appended. A conversion that fails partway, for example an unparsable date
        ' in one of the later fields, leaves the table untouched. The partial string is never
        ' sent, and only the error text comes back to the caller.
        Try
            ' bAlta is an Object, so Visual Basic converts it to Boolean at run time. True or any
            ' nonzero number selects the INSERT, and False, 0 or Nothing selects the UPDATE.
            ' DBNull.Value cannot be converted, so the test itself throws, the Catch fills sError,
            ' and neither statement is built.
            If bAlta Then
                ' The column list and the VALUES built below are positional: each If block adds
                ' exactly one value, in this order. Adding, removing or moving a column means
                ' changing both places together. Otherwise values land in the wrong columns, or
                ' the counts differ and the insert fails.
                sSQL = "INSERT INTO Proveedores (CodigoDeProveedor,Nombre,RazonSocial,Domicilio,Poblacion,CodigoPostal,CIF,Importacion,Telefono1,Telefono2,Fax,"
                ' Each continuation piece starts with a space and the piece before it ends with a
                ' comma, so the pieces join into one comma-separated list; the space inside "Web
                ' ," is harmless to the parser. The list names 84 columns. That matches the 84
                ' values appended below: the key plus one block for each of the other 83 fields.
                sSQL += " BancoPrevistoParaPago,FormaDePago,DiaDePago1,DiaDePago2,CodigoDeClienteSegunProveedor,DtoComercial1,DescuentoPp,Portes,PorIrpf,"
                sSQL += " Observaciones,ImportePedidoMinimo,ObservacionesEnPedido,CodigoArticuloDelProveedor,CuentaContable,CuentaContableCompras,"
                sSQL += " CuentaContableCartera,Web ,Email1,Email2,Intracomunitario,FechaAlta,NumeroDeCuentaCorriente,Divisa,Serie,Pais,Provincia,Zona,FechaBaja,"
                sSQL += " ProveedorObsoleto,TipoIva,Fecha1,Fecha2,Fecha3,Observaciones1,Observaciones2,Observaciones3,Nombre1,Nombre2,Nombre3,NombreEx1,NombreEx2,"
                sSQL += " Numerador1,Numerador2,Numerador3,Acumulado1,Acumulado2,Acumulado3,Acreedor,CentroCoste,Programa,IncluirRecargosEnCostes,Nacional,"
                sSQL += " DtoComercial2,MostrarNotaDocumento,DiasDeAprovisionamiento,TipoIRPF,RecargoMargen,TipoIrpfEmpresa,IncluirEnGeneracionPedidos,"
                sSQL += " AEAT_NIFRepresentanteLegal,AEAT_TipoDocIdentificativo,AEAT_ClaveOperacion,AECOC,DocumentosElectronicos,AlbaranValorado,Activacion60,"
                sSQL += " Activacion75,Activacion85,ActivacionADiasPago,UsarIBAN,BIC,ProveedorGenerico,PermitirComprasDeTiendas)"
                ' Values are appended in the same order as the method's parameters, which is also
                ' the column order above. Reading the signature, the column list and the blocks
                ' side by side is the quickest way to check that they still line up.
                sSQL += " VALUES("
                ' The supplier code has no DBNull branch. It must be present and numeric, or
                ' ValorNumericoSQL throws and nothing is written.
                sSQL += ValorNumericoSQL(CodigoDeProveedor) & ","
                ' The test matches only DBNull.Value itself. An empty string takes the other
                ' branch and is stored as N'' rather than null.
                If Nombre Is DBNull.Value Then
                    ' Every value, null included, is followed by a comma, because only the last
                    ' field closes the list. When Nombre was not sent and the code converts to 12,
                    ' the text so far reads VALUES(12,null, and the next field appends directly
                    ' after that comma.
                    sSQL += "null,"
                Else
                    ' Text fields become Unicode literals with each single quote doubled, so Casa
                    ' D'Or is sent as N'Casa D''Or'. Every text branch below follows this pattern.
                    sSQL += "N'" & Replace(Nombre, "'", "''") & "',"
                End If

                ' RazonSocial is handled on its own. Nothing copies Nombre into it or the other
                ' way round when one is missing, so a new supplier can be stored with a name and a
                ' null legal name.
                If RazonSocial Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Replace takes the Object argument as a String, so a non-text value sent for
                    ' a text column is stored as its text form; a numeric 123 ends up as N'123'.
                    sSQL += "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Domicilio Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If Poblacion Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                ' CodigoPostal is quoted as text rather than passed through ValorNumericoSQL. A
                ' code with a leading zero, such as 01005, keeps that zero, and codes containing
                ' letters are accepted exactly as received.
                If CodigoPostal Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                ' CIF is stored as received, apart from the doubled quotes. No format or
                ' check-digit validation happens here, so whatever identifier text arrives is what
                ' the column holds.
                If CIF Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CIF, "'", "''") & "',"
                End If
                If Importacion Is DBNull.Value Then
                    ' Flag columns get 0, not null, when the field is missing, so this method
                    ' writes only 0 or 1 into them. CType to Boolean throws on a value it cannot
                    ' convert, which stops the whole command.
                    sSQL += "0,"
                Else
                    ' CType turns the value into a Boolean first, and a nonzero number converts to
                    ' True, so 2 or -1 is stored as 1. IIf then picks between the Integer
                    ' constants 1 and 0. Concatenating with the comma turns that choice into text
                    ' such as 1,.
                    sSQL += IIf(CType(Importacion, Boolean), 1, 0) & ","
                End If
                ' Phone and fax numbers are quoted text. Spaces, plus signs and leading zeros
                ' therefore survive unchanged instead of being read as numbers.
                If Telefono1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Telefono1, "'", "''") & "',"
                End If
                If Telefono2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Telefono2, "'", "''") & "',"
                End If
                If Fax Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Fax, "'", "''") & "',"
                End If
                ' The value is written unquoted. The method does not look up whether it matches
                ' any other row, so any such consistency rule rests with the database.
                If BancoPrevistoParaPago Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Numeric fields go in unquoted through ValorNumericoSQL. A value that is not
                    ' a number throws there instead of being stored.
                    sSQL += ValorNumericoSQL(BancoPrevistoParaPago) & ","
                End If
                If FormaDePago Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                ' Payment days pass through ValorNumericoSQL with no range check. A value such as
                ' 45 or 0 reaches the database unchanged; only input that ValorNumericoSQL refuses
                ' is stopped here.
                If DiaDePago1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(DiaDePago1) & ","
                End If
                If DiaDePago2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(DiaDePago2) & ","
                End If

                ' This code is quoted text, not a number, so leading zeros and letters in the
                ' supplier's own customer code are preserved.
                If CodigoDeClienteSegunProveedor Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CodigoDeClienteSegunProveedor, "'", "''") & "',"
                End If
                ' Discounts go in as plain numbers, with the comma-to-dot handling described for
                ' ValorNumericoSQL. A received 12,5 therefore appears in the SQL as 12.5. No bound
                ' such as 0 to 100 is enforced here.
                If DtoComercial1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(DtoComercial1) & ","
                End If
                If DescuentoPp Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(DescuentoPp) & ","
                End If
                ' Portes is quoted text, not a number or a flag, so whatever value the sender uses
                ' for it is stored as received.
                If Portes Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Portes, "'", "''") & "',"
                End If
                If PorIrpf Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(PorIrpf) & ","
                End If
                ' Free-text fields are appended with no length check. A value longer than its
                ' column is left to the database to accept or reject, and a rejection comes back
                ' in sError together with the whole statement.
                If Observaciones Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                ' The minimum order amount is written unquoted. A negative or zero value passes
                ' through unchanged, because no bounds are checked.
                If ImportePedidoMinimo Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(ImportePedidoMinimo) & ","
                End If
                If ObservacionesEnPedido Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(ObservacionesEnPedido, "'", "''") & "',"
                End If
                If CodigoArticuloDelProveedor Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Unlike the other 0/1 fields, a missing CodigoArticuloDelProveedor is written
                    ' as null. Its value is also turned into a Boolean implicitly rather than with
                    ' CType. The UPDATE branch keeps the same null rule for this column.
                    sSQL += IIf(CodigoArticuloDelProveedor, 1, 0) & ","
                End If
                ' Accounting account codes are quoted, so a code such as 4000001 is stored as
                ' N'4000001'. It keeps its exact digits and any leading zeros instead of being
                ' treated as a number.
                If CuentaContable Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CuentaContable, "'", "''") & "',"
                End If
                If CuentaContableCompras Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CuentaContableCompras, "'", "''") & "',"
                End If
                If CuentaContableCartera Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CuentaContableCartera, "'", "''") & "',"
                End If
                ' Web and both e-mail addresses are stored as received. Doubling single quotes is
                ' the only change made to them; their format is not checked.
                If Web Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Web, "'", "''") & "',"
                End If
                If Email1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Email1, "'", "''") & "',"
                End If
                If Email2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Email2, "'", "''") & "',"
                End If
                ' A missing Intracomunitario becomes 0. A newly inserted supplier is therefore
                ' stored with this flag off unless the sender explicitly sends a true value.
                If Intracomunitario Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(Intracomunitario, Boolean), 1, 0) & ","
                End If
                ' The five date fields, FechaAlta, FechaBaja, Fecha1, Fecha2 and Fecha3, all use
                ' the same conversion in both branches. A change to the date format or to the
                ' CONVERT style must be made in all ten places.
                If FechaAlta Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' The date is converted to DateTime and written day first with a 24-hour time.
                    ' CONVERT style 103 reads the string day first, so the server does not apply
                    ' its own date order. Text that does not convert to DateTime throws here, and
                    ' no command is run.
                    sSQL += "CONVERT(Datetime,'" & CType(Replace(FechaAlta, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If NumeroDeCuentaCorriente Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(NumeroDeCuentaCorriente, "'", "''") & "',"
                End If
                If Divisa Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Divisa, "'", "''") & "',"
                End If
                If Serie Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Serie, "'", "''") & "',"
                End If
                If Pais Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Pais, "'", "''") & "',"
                End If
                If Provincia Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Provincia, "'", "''") & "',"
                End If
                If Zona Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Zona, "'", "''") & "',"
                End If
                If FechaBaja Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Replace first turns the value into a String, and CType then parses that text
                    ' back using the current culture. A received text date is therefore read
                    ' day-first or month-first according to the machine's settings before it is
                    ' rewritten. InvariantCulture in ToString keeps the slashes and colons
                    ' literal, since a slash in a custom format otherwise stands for the culture's
                    ' date separator.
                    sSQL += "CONVERT(Datetime,'" & CType(Replace(FechaBaja, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ProveedorObsoleto Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(ProveedorObsoleto, Boolean), 1, 0) & ","
                End If
                ' TipoIva is quoted text rather than a number, so the stored value is exactly the
                ' received characters.
                If TipoIva Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(TipoIva, "'", "''") & "',"
                End If
                ' Fecha1 to Fecha3 follow the FechaAlta rule. Only a value that converts to
                ' DateTime is accepted. Seconds are kept because the format includes ss, but
                ' fractions of a second are dropped from the text sent to the server.
                If Fecha1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "CONVERT(Datetime,'" & CType(Replace(Fecha1, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Fecha2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "CONVERT(Datetime,'" & CType(Replace(Fecha2, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Fecha3 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "CONVERT(Datetime,'" & CType(Replace(Fecha3, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                ' The numbered observation and name fields are independent text columns. Each one
                ' is nulled or quoted on its own, and none falls back to the main Observaciones or
                ' Nombre when it is missing.
                If Observaciones1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Observaciones1, "'", "''") & "',"
                End If
                If Observaciones2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Observaciones2, "'", "''") & "',"
                End If
                If Observaciones3 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Observaciones3, "'", "''") & "',"
                End If
                If Nombre1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Nombre1, "'", "''") & "',"
                End If
                If Nombre2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Nombre2, "'", "''") & "',"
                End If
                If Nombre3 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Nombre3, "'", "''") & "',"
                End If
                If NombreEx1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(NombreEx1, "'", "''") & "',"
                End If
                If NombreEx2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(NombreEx2, "'", "''") & "',"
                End If

                ' A missing counter starts as null here, not 0, unlike the flags. Code that later
                ' reads Numerador or Acumulado values has to handle null as well as zero for
                ' suppliers inserted this way.
                If Numerador1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(Numerador1) & ","
                End If
                If Numerador2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(Numerador2) & ","
                End If
                If Numerador3 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(Numerador3) & ","
                End If
                If Acumulado1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(Acumulado1) & ","
                End If
                If Acumulado2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(Acumulado2) & ","
                End If
                If Acumulado3 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(Acumulado3) & ","
                End If
                If Acreedor Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(Acreedor, Boolean), 1, 0) & ","
                End If
                ' CentroCoste and Programa are text codes, stored as received after quote
                ' doubling. Nothing checks them against any other table here.
                If CentroCoste Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CentroCoste, "'", "''") & "',"
                End If
                If Programa Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(Programa, "'", "''") & "',"
                End If
                If IncluirRecargosEnCostes Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(IncluirRecargosEnCostes, Boolean), 1, 0) & ","
                End If
                If Nacional Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(Nacional, Boolean), 1, 0) & ","
                End If
                If DtoComercial2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(DtoComercial2) & ","
                End If
                If MostrarNotaDocumento Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(MostrarNotaDocumento, Boolean), 1, 0) & ","
                End If
                ' The number of days is written unquoted. A missing value is stored as null rather
                ' than 0, so readers must treat null and zero as separate cases.
                If DiasDeAprovisionamiento Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(DiasDeAprovisionamiento) & ","
                End If
                ' TipoIRPF is stored as a 0/1 flag, while PorIrpf and TipoIrpfEmpresa are written
                ' as numbers. Each column keeps its own handling in both branches.
                If TipoIRPF Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(TipoIRPF, Boolean), 1, 0) & ","
                End If
                ' RecargoMargen and TipoIrpfEmpresa are numbers and become null when missing, the
                ' same rule as the other numeric fields.
                If RecargoMargen Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(RecargoMargen) & ","
                End If
                If TipoIrpfEmpresa Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(TipoIrpfEmpresa) & ","
                End If

                If IncluirEnGeneracionPedidos Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(IncluirEnGeneracionPedidos, Boolean), 1, 0) & ","
                End If
                ' The representative's identifier is quoted text like CIF, while the two AEAT
                ' fields after it are numeric. Each column keeps its own conversion, so copying a
                ' block from one field to the next must also carry over the right conversion.
                If AEAT_NIFRepresentanteLegal Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(AEAT_NIFRepresentanteLegal, "'", "''") & "',"
                End If
                If AEAT_TipoDocIdentificativo Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' These AEAT and AECOC codes are written as unquoted numbers. A code
                    ' containing letters makes ValorNumericoSQL throw, and the supplier is not
                    ' written.
                    sSQL += ValorNumericoSQL(AEAT_TipoDocIdentificativo) & ","
                End If
                If AEAT_ClaveOperacion Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(AEAT_ClaveOperacion) & ","
                End If
                If AECOC Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(AECOC) & ","
                End If
                ' The document and activation options from here to the end are flags with the 0
                ' default, apart from BIC. An insert that omits them creates a supplier with each
                ' of these options off.
                If DocumentosElectronicos Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(DocumentosElectronicos, Boolean), 1, 0) & ","
                End If
                If AlbaranValorado Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(AlbaranValorado, Boolean), 1, 0) & ","
                End If
                If Activacion60 Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(Activacion60, Boolean), 1, 0) & ","
                End If
                If Activacion75 Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(Activacion75, Boolean), 1, 0) & ","
                End If
                If Activacion85 Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(Activacion85, Boolean), 1, 0) & ","
                End If
                If ActivacionADiasPago Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(ActivacionADiasPago, Boolean), 1, 0) & ","
                End If
                If UsarIBAN Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(UsarIBAN, Boolean), 1, 0) & ","
                End If
                ' BIC is quoted text and becomes null when missing. It is not tied to the UsarIBAN
                ' flag before it: either one can be set without the other.
                If BIC Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(BIC, "'", "''") & "',"
                End If
                If ProveedorGenerico Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += IIf(CType(ProveedorGenerico, Boolean), 1, 0) & ","
                End If
                If PermitirComprasDeTiendas Is DBNull.Value Then
                    ' The last value closes the VALUES list instead of adding a comma. A column
                    ' added after this one must move the closing parenthesis to the new last
                    ' value.
                    sSQL += "0)"
                Else
                    ' When a value is present, the closing parenthesis follows the 0 or 1
                    ' directly, so the statement ends with text such as ,1) and nothing more is
                    ' appended.
                    sSQL += IIf(CType(PermitirComprasDeTiendas, Boolean), 1, 0) & ")"
                End If
            Else
                'UPDATE
                sSQL = "UPDATE Proveedores SET "
                ' In the UPDATE, each assignment ends with a comma except the last.
                ' CodigoDeProveedor is not in the SET list, so the key of an existing row never
                ' changes. A DBNull field sets its column to null, or to 0 for flags, so the
                ' update overwrites columns the sender left out. The exceptions are FormaDePago,
                ' Pais and Provincia.
                If Nombre Is DBNull.Value Then
                    ' Each assignment names its column, so unlike the INSERT the order here need
                    ' not match any list; only the rule that the last assignment has no comma
                    ' matters. Sending Nombre as DBNull clears the stored name, so a sender that
                    ' wants to keep it must resend the current value.
                    sSQL += "Nombre=null,"
                Else
                    sSQL += "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If RazonSocial Is DBNull.Value Then
                    sSQL += "RazonSocial=null,"
                Else
                    sSQL += "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Domicilio Is DBNull.Value Then
                    sSQL += "Domicilio=null,"
                Else
                    sSQL += "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If Poblacion Is DBNull.Value Then
                    sSQL += "Poblacion=null,"
                Else
                    sSQL += "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If CodigoPostal Is DBNull.Value Then
                    sSQL += "CodigoPostal=null,"
                Else
                    sSQL += "CodigoPostal=N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                If CIF Is DBNull.Value Then
                    sSQL += "CIF=null,"
                Else
                    sSQL += "CIF=N'" & Replace(CIF, "'", "''") & "',"
                End If
                ' Flags missing from an update are written as 0. An update that omits Importacion
                ' switches it off on the stored row, even if it was 1 before.
                If Importacion Is DBNull.Value Then
                    sSQL += "Importacion=0,"
                Else
                    sSQL += "Importacion=" & IIf(CType(Importacion, Boolean), 1, 0) & ","
                End If

                If Telefono1 Is DBNull.Value Then
                    sSQL += "Telefono1=null,"
                Else
                    sSQL += "Telefono1=N'" & Replace(Telefono1, "'", "''") & "',"
                End If
                If Telefono2 Is DBNull.Value Then
                    sSQL += "Telefono2=null,"
                Else
                    sSQL += "Telefono2=N'" & Replace(Telefono2, "'", "''") & "',"
                End If
                If Fax Is DBNull.Value Then
                    sSQL += "Fax=null,"
                Else
                    sSQL += "Fax=N'" & Replace(Fax, "'", "''") & "',"
                End If
                ' A missing bank number clears the stored one to null. Only FormaDePago, Pais and
                ' Provincia keep their values when missing.
                If BancoPrevistoParaPago Is DBNull.Value Then
                    sSQL += "BancoPrevistoParaPago=null,"
                Else
                    sSQL += "BancoPrevistoParaPago=" & ValorNumericoSQL(BancoPrevistoParaPago) & ","
                End If
                ' FormaDePago is assigned only when it is present. When it is missing, the stored
                ' value is kept, whereas the INSERT writes null for it.
                If FormaDePago IsNot DBNull.Value Then
                    sSQL += "FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                ' Payment days are overwritten on every update and cleared when missing; there is
                ' no keep-if-missing rule for them.
                If DiaDePago1 Is DBNull.Value Then
                    sSQL += "DiaDePago1=null,"
                Else
                    sSQL += "DiaDePago1=" & ValorNumericoSQL(DiaDePago1) & ","
                End If
                If DiaDePago2 Is DBNull.Value Then
                    sSQL += "DiaDePago2=null,"
                Else
                    sSQL += "DiaDePago2=" & ValorNumericoSQL(DiaDePago2) & ","
                End If
                If CodigoDeClienteSegunProveedor Is DBNull.Value Then
                    sSQL += "CodigoDeClienteSegunProveedor=null,"
                Else
                    sSQL += "CodigoDeClienteSegunProveedor=N'" & Replace(CodigoDeClienteSegunProveedor, "'", "''") & "',"
                End If

                If DtoComercial1 Is DBNull.Value Then
                    sSQL += "DtoComercial1=null,"
                Else
                    sSQL += "DtoComercial1=" & ValorNumericoSQL(DtoComercial1) & ","
                End If
                If DescuentoPp Is DBNull.Value Then
                    sSQL += "DescuentoPp=null,"
                Else
                    sSQL += "DescuentoPp=" & ValorNumericoSQL(DescuentoPp) & ","
                End If
                If Portes Is DBNull.Value Then
                    sSQL += "Portes=null,"
                Else
                    sSQL += "Portes=N'" & Replace(Portes, "'", "''") & "',"
                End If
                If PorIrpf Is DBNull.Value Then
                    sSQL += "PorIrpf=null,"
                Else
                    sSQL += "PorIrpf=" & ValorNumericoSQL(PorIrpf) & ","
                End If
                If Observaciones Is DBNull.Value Then
                    sSQL += "Observaciones=null,"
                Else
                    sSQL += "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                If ImportePedidoMinimo Is DBNull.Value Then
                    sSQL += "ImportePedidoMinimo=null,"
                Else
                    sSQL += "ImportePedidoMinimo=" & ValorNumericoSQL(ImportePedidoMinimo) & ","
                End If
                If ObservacionesEnPedido Is DBNull.Value Then
                    sSQL += "ObservacionesEnPedido=null,"
                Else
                    sSQL += "ObservacionesEnPedido=N'" & Replace(ObservacionesEnPedido, "'", "''") & "',"
                End If
                If CodigoArticuloDelProveedor Is DBNull.Value Then
                    sSQL += "CodigoArticuloDelProveedor=null,"
                Else
                    sSQL += "CodigoArticuloDelProveedor=" & IIf(CType(CodigoArticuloDelProveedor, Boolean), 1, 0) & ","
                End If
                If CuentaContable Is DBNull.Value Then
                    sSQL += "CuentaContable=null,"
                Else
                    sSQL += "CuentaContable=N'" & Replace(CuentaContable, "'", "''") & "',"
                End If
                If CuentaContableCompras Is DBNull.Value Then
                    sSQL += "CuentaContableCompras=null,"
                Else
                    sSQL += "CuentaContableCompras=N'" & Replace(CuentaContableCompras, "'", "''") & "',"
                End If
                If CuentaContableCartera Is DBNull.Value Then
                    sSQL += "CuentaContableCartera=null,"
                Else
                    sSQL += "CuentaContableCartera=N'" & Replace(CuentaContableCartera, "'", "''") & "',"
                End If
                If Web Is DBNull.Value Then
                    sSQL += "Web=null,"
                Else
                    sSQL += "Web=N'" & Replace(Web, "'", "''") & "',"
                End If
                If Email1 Is DBNull.Value Then
                    sSQL += "Email1=null,"
                Else
                    sSQL += "Email1=N'" & Replace(Email1, "'", "''") & "',"
                End If
                If Email2 Is DBNull.Value Then
                    sSQL += "Email2=null,"
                Else
                    sSQL += "Email2=N'" & Replace(Email2, "'", "''") & "',"
                End If
                If Intracomunitario Is DBNull.Value Then
                    sSQL += "Intracomunitario=0,"
                Else
                    sSQL += "Intracomunitario=" & IIf(CType(Intracomunitario, Boolean), 1, 0) & ","
                End If
                If FechaAlta Is DBNull.Value Then
                    sSQL += "FechaAlta=null,"
                Else
                    ' Uses the same day-first format and style 103 as the INSERT. A missing
                    ' FechaAlta sets the stored date to null on update.
                    sSQL += "FechaAlta=CONVERT(Datetime,'" & CType(Replace(FechaAlta, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If NumeroDeCuentaCorriente Is DBNull.Value Then
                    sSQL += "NumeroDeCuentaCorriente=null,"
                Else
                    sSQL += "NumeroDeCuentaCorriente=N'" & Replace(NumeroDeCuentaCorriente, "'", "''") & "',"
                End If
                ' Divisa and Serie are cleared to null when missing, unlike Pais and Provincia
                ' just after them.
                If Divisa Is DBNull.Value Then
                    sSQL += "Divisa=null,"
                Else
                    sSQL += "Divisa=N'" & Replace(Divisa, "'", "''") & "',"
                End If
                If Serie Is DBNull.Value Then
                    sSQL += "Serie=null,"
                Else
                    sSQL += "Serie=N'" & Replace(Serie, "'", "''") & "',"
                End If
                ' Pais and Provincia follow the same rule as FormaDePago: a missing value leaves
                ' the current one in place instead of clearing it.
                If Pais IsNot DBNull.Value Then
                    sSQL += "Pais=N'" & Replace(Pais, "'", "''") & "',"
                End If
                If Provincia IsNot DBNull.Value Then
                    sSQL += "Provincia=N'" & Replace(Provincia, "'", "''") & "',"
                End If
                ' Zona follows Provincia but does not share its rule. A missing Zona clears the
                ' stored value to null.
                If Zona Is DBNull.Value Then
                    sSQL += "Zona=null,"
                Else
                    sSQL += "Zona=N'" & Replace(Zona, "'", "''") & "',"
                End If
                ' A missing FechaBaja clears any stored withdrawal date, so the date is kept only
                ' if the sender resends it with each update.
                If FechaBaja Is DBNull.Value Then
                    sSQL += "FechaBaja=null,"
                Else
                    sSQL += "FechaBaja=CONVERT(Datetime,'" & CType(Replace(FechaBaja, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                ' A missing ProveedorObsoleto resets the column to 0 on update, even if the row
                ' was marked 1 before. FechaBaja is handled separately, and neither value is
                ' derived from the other.
                If ProveedorObsoleto Is DBNull.Value Then
                    sSQL += "ProveedorObsoleto=0,"
                Else
                    sSQL += "ProveedorObsoleto=" & IIf(CType(ProveedorObsoleto, Boolean), 1, 0) & ","
                End If
                If TipoIva Is DBNull.Value Then
                    sSQL += "TipoIva=null,"
                Else
                    sSQL += "TipoIva=N'" & Replace(TipoIva, "'", "''") & "',"
                End If
                ' The extra dates are overwritten or cleared on every update. A date that cannot
                ' be parsed stops the whole update, not just this column, because the statement is
                ' never completed.
                If Fecha1 Is DBNull.Value Then
                    sSQL += "Fecha1=null,"
                Else
                    sSQL += "Fecha1=CONVERT(Datetime,'" & CType(Replace(Fecha1, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Fecha2 Is DBNull.Value Then
                    sSQL += "Fecha2=null,"
                Else
                    sSQL += "Fecha2=CONVERT(Datetime,'" & CType(Replace(Fecha2, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Fecha3 Is DBNull.Value Then
                    sSQL += "Fecha3=null,"
                Else
                    sSQL += "Fecha3=CONVERT(Datetime,'" & CType(Replace(Fecha3, "'", "''"), DateTime).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Observaciones1 Is DBNull.Value Then
                    sSQL += "Observaciones1=null,"
                Else
                    sSQL += "Observaciones1=N'" & Replace(Observaciones1, "'", "''") & "',"
                End If
                If Observaciones2 Is DBNull.Value Then
                    sSQL += "Observaciones2=null,"
                Else
                    sSQL += "Observaciones2=N'" & Replace(Observaciones2, "'", "''") & "',"
                End If
                If Observaciones3 Is DBNull.Value Then
                    sSQL += "Observaciones3=null,"
                Else
                    sSQL += "Observaciones3=N'" & Replace(Observaciones3, "'", "''") & "',"
                End If
                If Nombre1 Is DBNull.Value Then
                    sSQL += "Nombre1=null,"
                Else
                    sSQL += "Nombre1=N'" & Replace(Nombre1, "'", "''") & "',"
                End If
                If Nombre2 Is DBNull.Value Then
                    sSQL += "Nombre2=null,"
                Else
                    sSQL += "Nombre2=N'" & Replace(Nombre2, "'", "''") & "',"
                End If
                If Nombre3 Is DBNull.Value Then
                    sSQL += "Nombre3=null,"
                Else
                    sSQL += "Nombre3=N'" & Replace(Nombre3, "'", "''") & "',"
                End If
                If NombreEx1 Is DBNull.Value Then
                    sSQL += "NombreEx1=null,"
                Else
                    sSQL += "NombreEx1=N'" & Replace(NombreEx1, "'", "''") & "',"
                End If
                If NombreEx2 Is DBNull.Value Then
                    sSQL += "NombreEx2=null,"
                Else
                    sSQL += "NombreEx2=N'" & Replace(NombreEx2, "'", "''") & "',"
                End If
                ' Counters are replaced with whatever is received, and nothing compares them with
                ' the stored value. A smaller number sent after a larger one overwrites it.
                If Numerador1 Is DBNull.Value Then
                    sSQL += "Numerador1=null,"
                Else
                    sSQL += "Numerador1=" & ValorNumericoSQL(Numerador1) & ","
                End If
                If Numerador2 Is DBNull.Value Then
                    sSQL += "Numerador2=null,"
                Else
                    sSQL += "Numerador2=" & ValorNumericoSQL(Numerador2) & ","
                End If
                If Numerador3 Is DBNull.Value Then
                    sSQL += "Numerador3=null,"
                Else
                    sSQL += "Numerador3=" & ValorNumericoSQL(Numerador3) & ","
                End If
                ' Acumulado columns are overwritten with the received value, not added to. A row
                ' holding 100 that receives 5 ends up with 5.
                If Acumulado1 Is DBNull.Value Then
                    sSQL += "Acumulado1=null,"
                Else
                    sSQL += "Acumulado1=" & ValorNumericoSQL(Acumulado1) & ","
                End If
                If Acumulado2 Is DBNull.Value Then
                    sSQL += "Acumulado2=null,"
                Else
                    sSQL += "Acumulado2=" & ValorNumericoSQL(Acumulado2) & ","
                End If
                If Acumulado3 Is DBNull.Value Then
                    sSQL += "Acumulado3=null,"
                Else
                    sSQL += "Acumulado3=" & ValorNumericoSQL(Acumulado3) & ","
                End If
                If Acreedor Is DBNull.Value Then
                    sSQL += "Acreedor=0,"
                Else
                    sSQL += "Acreedor=" & IIf(CType(Acreedor, Boolean), 1, 0) & ","
                End If
                If CentroCoste Is DBNull.Value Then
                    sSQL += "CentroCoste=null,"
                Else
                    sSQL += "CentroCoste=N'" & Replace(CentroCoste, "'", "''") & "',"
                End If
                If Programa Is DBNull.Value Then
                    sSQL += "Programa=null,"
                Else
                    sSQL += "Programa=N'" & Replace(Programa, "'", "''") & "',"
                End If
                If IncluirRecargosEnCostes Is DBNull.Value Then
                    sSQL += "IncluirRecargosEnCostes=0,"
                Else
                    sSQL += "IncluirRecargosEnCostes=" & IIf(CType(IncluirRecargosEnCostes, Boolean), 1, 0) & ","
                End If
                If Nacional Is DBNull.Value Then
                    sSQL += "Nacional=0,"
                Else
                    sSQL += "Nacional=" & IIf(CType(Nacional, Boolean), 1, 0) & ","
                End If
                If DtoComercial2 Is DBNull.Value Then
                    sSQL += "DtoComercial2=null,"
                Else
                    sSQL += "DtoComercial2=" & ValorNumericoSQL(DtoComercial2) & ","
                End If
                If MostrarNotaDocumento Is DBNull.Value Then
                    sSQL += "MostrarNotaDocumento=0,"
                Else
                    sSQL += "MostrarNotaDocumento=" & IIf(CType(MostrarNotaDocumento, Boolean), 1, 0) & ","
                End If
                If DiasDeAprovisionamiento Is DBNull.Value Then
                    sSQL += "DiasDeAprovisionamiento=null,"
                Else
                    sSQL += "DiasDeAprovisionamiento=" & ValorNumericoSQL(DiasDeAprovisionamiento) & ","
                End If
                ' When both are missing, TipoIRPF is reset to 0 while PorIrpf and TipoIrpfEmpresa
                ' are cleared to null. The columns end up in different empty states even though
                ' the sender left all of them out.
                If TipoIRPF Is DBNull.Value Then
                    sSQL += "TipoIRPF=0,"
                Else
                    sSQL += "TipoIRPF=" & IIf(CType(TipoIRPF, Boolean), 1, 0) & ","
                End If
                If RecargoMargen Is DBNull.Value Then
                    sSQL += "RecargoMargen=null,"
                Else
                    sSQL += "RecargoMargen=" & ValorNumericoSQL(RecargoMargen) & ","
                End If
                If TipoIrpfEmpresa Is DBNull.Value Then
                    sSQL += "TipoIrpfEmpresa=null,"
                Else
                    sSQL += "TipoIrpfEmpresa=" & ValorNumericoSQL(TipoIrpfEmpresa) & ","
                End If
                If IncluirEnGeneracionPedidos Is DBNull.Value Then
                    sSQL += "IncluirEnGeneracionPedidos=0,"
                Else
                    sSQL += "IncluirEnGeneracionPedidos=" & IIf(CType(IncluirEnGeneracionPedidos, Boolean), 1, 0) & ","
                End If
                If AEAT_NIFRepresentanteLegal Is DBNull.Value Then
                    sSQL += "AEAT_NIFRepresentanteLegal=null,"
                Else
                    sSQL += "AEAT_NIFRepresentanteLegal=N'" & Replace(AEAT_NIFRepresentanteLegal, "'", "''") & "',"
                End If
                ' A non-numeric value in any of these three code columns stops the whole
                ' statement. None of the supplier's other changes in this update is applied
                ' either.
                If AEAT_TipoDocIdentificativo Is DBNull.Value Then
                    sSQL += "AEAT_TipoDocIdentificativo=null,"
                Else
                    sSQL += "AEAT_TipoDocIdentificativo=" & ValorNumericoSQL(AEAT_TipoDocIdentificativo) & ","
                End If
                If AEAT_ClaveOperacion Is DBNull.Value Then
                    sSQL += "AEAT_ClaveOperacion=null,"
                Else
                    sSQL += "AEAT_ClaveOperacion=" & ValorNumericoSQL(AEAT_ClaveOperacion) & ","
                End If
                If AECOC Is DBNull.Value Then
                    sSQL += "AECOC=null,"
                Else
                    sSQL += "AECOC=" & ValorNumericoSQL(AECOC) & ","
                End If
                If DocumentosElectronicos Is DBNull.Value Then
                    sSQL += "DocumentosElectronicos=0,"
                Else
                    sSQL += "DocumentosElectronicos=" & IIf(CType(DocumentosElectronicos, Boolean), 1, 0) & ","
                End If
                If AlbaranValorado Is DBNull.Value Then
                    sSQL += "AlbaranValorado=0,"
                Else
                    sSQL += "AlbaranValorado=" & IIf(CType(AlbaranValorado, Boolean), 1, 0) & ","
                End If
                ' The activation flags are written independently. Nothing here limits how many of
                ' them can be 1 at once, so any combination of 0 and 1 can be stored.
                If Activacion60 Is DBNull.Value Then
                    sSQL += "Activacion60=0,"
                Else
                    sSQL += "Activacion60=" & IIf(CType(Activacion60, Boolean), 1, 0) & ","
                End If
                If Activacion75 Is DBNull.Value Then
                    sSQL += "Activacion75=0,"
                Else
                    sSQL += "Activacion75=" & IIf(CType(Activacion75, Boolean), 1, 0) & ","
                End If
                If Activacion85 Is DBNull.Value Then
                    sSQL += "Activacion85=0,"
                Else
                    sSQL += "Activacion85=" & IIf(CType(Activacion85, Boolean), 1, 0) & ","
                End If
                If ActivacionADiasPago Is DBNull.Value Then
                    sSQL += "ActivacionADiasPago=0,"
                Else
                    sSQL += "ActivacionADiasPago=" & IIf(CType(ActivacionADiasPago, Boolean), 1, 0) & ","
                End If
                If UsarIBAN Is DBNull.Value Then
                    sSQL += "UsarIBAN=0,"
                Else
                    sSQL += "UsarIBAN=" & IIf(CType(UsarIBAN, Boolean), 1, 0) & ","
                End If
                If BIC Is DBNull.Value Then
                    sSQL += "BIC=null,"
                Else
                    sSQL += "BIC=N'" & Replace(BIC, "'", "''") & "',"
                End If
                ' ProveedorGenerico is reset to 0 when missing, like the other flags. An update
                ' that does not resend it clears a supplier previously marked with it.
                If ProveedorGenerico Is DBNull.Value Then
                    sSQL += "ProveedorGenerico=0,"
                Else
                    sSQL += "ProveedorGenerico=" & IIf(CType(ProveedorGenerico, Boolean), 1, 0) & ","
                End If
                If PermitirComprasDeTiendas Is DBNull.Value Then
                    ' This assignment has no trailing comma because WHERE follows directly. It
                    ' must stay the last one, or a new last assignment must drop its comma
                    ' instead.
                    sSQL += "PermitirComprasDeTiendas=0"
                Else
                    ' With a value present, no comma is added either, so the SET list ends just
                    ' before the space that starts the WHERE clause.
                    sSQL += "PermitirComprasDeTiendas=" & IIf(CType(PermitirComprasDeTiendas, Boolean), 1, 0)
                End If
                ' The UPDATE touches only an existing row with this code. A code with no matching
                ' row changes nothing here, and no row is created. The code goes through
                ' ValorNumericoSQL, so a DBNull or non-numeric code throws before the command
                ' runs.
                sSQL += " WHERE CodigoDeProveedor=" & ValorNumericoSQL(CodigoDeProveedor)
            End If
            ' Runs the single command built above. An exception from it is caught below and
            ' reported together with the command text.
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' On any failure, the exception message is followed directly by the marker sSQL: and
            ' the command text, with no separator between them. If a conversion threw while the
            ' command was being built, sSQL holds only the text appended so far. Its last complete
            ' value then belongs to the field before the one that failed, which shows where
            ' building stopped.
            sError = ex.Message & "sSQL: " & sSQL
        End Try

    End Sub

    ''' <summary>
    ''' Turns a received number into an unquoted SQL literal. A comma is taken as the decimal mark
    ''' and becomes a dot. The text must then parse as an invariant-culture decimal, or a
    ''' FormatException is thrown and the caller reports it through sError. The checked text is
    ''' returned rather than the parsed Decimal, so the literal keeps the digits as received: 12,5
    ''' becomes 12.5. Text with thousands grouping, such as 1.234,5, turns into 1.234.5 and is
    ''' rejected.
    ''' </summary>


End Class
