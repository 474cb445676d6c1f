' Writes one customer record to the Clientes table, either as a new row or over an existing row,
' from a single call that carries every column as an untyped value. bAlta picks INSERT or UPDATE.
' Each argument is then written into the SQL text by its kind: quoted Unicode text, a number
' through NumeroSQL, a 1/0 flag, or a day-first CONVERT date. DBNull becomes null, or 0 for flags.
' Only the image goes as a parameter, and bImagenPresente carries that choice from building the
' text to running it. Failures come back in sError, not as exceptions.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.ServiceProcess
Imports System.ServiceProcess.ServiceController
Imports Microsoft.VisualBasic
Imports TelviZa.Win.Controls
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Microsoft.Win32 '-> Para grabar en el Registry
Imports CynoRex.Win.Helpers

Partial Class ServicioComunicaciones

#Region " Alta/Modificacion  de Clientes y GruposClientes"


    ''' <summary>
    ''' Takes the whole record by position: 117 column arguments between bAlta and sError, in the
    ''' same order as the INSERT column list, with CodigoDeCliente first and FechaMandato last.
    ''' Every argument is Object so that DBNull.Value can mark a missing value. That is the only
    ''' marker: Nothing fails each Is DBNull.Value test and takes the value branch. Conversions are
    ''' late-bound, so an argument of the wrong kind fails only at run time, inside the Try. sError
    ''' is assigned only on failure and otherwise keeps what the caller passed in, so a caller
    ''' should clear it before testing it.
    ''' </summary>
    Public Shared Sub AltaModificacionClientes(ByVal bAlta As Object, ByVal CodigoDeCliente As Object, ByVal Nombre As Object, ByVal RazonSocial As Object, ByVal Domicilio As Object, ByVal CodigoPostal As Object, ByVal Poblacion As Object, ByVal CIF As Object, _
                                                 ByVal Exportacion As Object, ByVal Telefono1 As Object, ByVal Telefono2 As Object, ByVal Fax As Object, ByVal Vendedor As Object, ByVal Ruta As Object, ByVal ClienteObsoleto As Object, ByVal TipoDeCliente As Object, _
                                                 ByVal Tarifa As Object, ByVal RecargoEnElIva As Object, ByVal ExentoDeIva As Object, ByVal VentasConIvaIncluido As Object, ByVal TipoFacturacion As Object, ByVal FacturaPorAlbaran As Object, ByVal NumeroDeCopiasFactura As Object, _
                                                 ByVal FacturacionPorCentros As Object, ByVal AlbaranValorado As Object, ByVal SuministroTotal As Object, ByVal Descuento1 As Object, ByVal Descuento2 As Object, ByVal DescuentoPp As Object, ByVal NivelDeSolvencia As Object, ByVal Observaciones As Object, _
                                                 ByVal DiaInicioVacaciones As Object, ByVal MesInicioVacaciones As Object, ByVal DiaFinVacaciones As Object, ByVal MesFinVacaciones As Object, ByVal CodigoArticuloSegunCliente As Object, ByVal CodigoProveedorSegunCliente As Object, _
                                                 ByVal Portes As Object, ByVal AgenciaDeTransporte As Object, ByVal FormaDePago As Object, ByVal DiaDePago1 As Object, ByVal DiaDePago2 As Object, ByVal EntidadParaCobro As Object, ByVal DomicilioAgenciaCobro As Object, ByVal CodigoPostalCobro As Object, _
                                                 ByVal PoblacionCobro As Object, ByVal CodigoDeCuenta As Object, ByVal CuentaContable As Object, ByVal CuentaContableVentas As Object, ByVal CuentaContableCartera As Object, ByVal Web As Object, ByVal Email1 As Object, ByVal Email2 As Object, _
                                                 ByVal LimiteDeRiesgo As Object, ByVal Intracomunitario As Object, ByVal FechaAlta As Object, ByVal Divisa As Object, ByVal Serie As Object, ByVal Financiacion As Object, ByVal Pais As Object, ByVal Provincia As Object, ByVal Zona As Object, ByVal Grupo As Object, ByVal FechaBaja As Object, ByVal Idioma As Object, ByVal Imagen As Object, ByVal BancoHabitual As Object, _
                                                 ByVal ClienteGenerico As Object, ByVal CentroCoste As Object, ByVal Programa As Object, ByVal Nacional As Object, ByVal MostrarNotaDocumento As Object, ByVal Bloqueado As Object, ByVal AgruparFacturacionSuPedido As Object, ByVal EsGrupo As Object, ByVal ForzarEnFactura As Object, ByVal Tienda As Object, _
                                                 ByVal ClientesExtendidoFecha1 As Object, ByVal ClientesExtendidoFecha2 As Object, ByVal ClientesExtendidoFecha3 As Object, _
                                                 ByVal ClientesExtendidoObservaciones1 As Object, ByVal ClientesExtendidoObservaciones2 As Object, ByVal ClientesExtendidoObservaciones3 As Object, _
                                                 ByVal ClientesExtendidoNombre1 As Object, ByVal ClientesExtendidoNombre2 As Object, ByVal ClientesExtendidoNombre3 As Object, ByVal ClientesExtendidoNombreEx1 As Object, ByVal ClientesExtendidoNombreEx2 As Object, _
                                                 ByVal ClientesExtendidoNumerador1 As Object, ByVal ClientesExtendidoNumerador2 As Object, ByVal ClientesExtendidoNumerador3 As Object, _
                                                 ByVal ClientesExtendidoAcumulado1 As Object, ByVal ClientesExtendidoAcumulado2 As Object, ByVal ClientesExtendidoAcumulado3 As Object, _
                                                 ByVal ClientesExtendidoBooleano1 As Object, ByVal ClientesExtendidoBooleano2 As Object, ByVal ClientesExtendidoBooleano3 As Object, ByVal VgeComunicacion As Object, ByVal TarjetaFidelizacion As Object, ByVal GenerarChequeRegalo As Object, _
                                                 ByVal MultiplicadorPuntos As Object, ByVal FacturaElectronica As Object, ByVal TipoCalculoPortes As Object, ByVal NumeroDeCopiasAlbaran As Object, ByVal AEAT_NIFRepresentanteLegal As Object, ByVal AEAT_TipoDocIdentificativo As Object, _
                                                 ByVal AEAT_ClaveOperacion As Object, ByVal DocumentosElectronicos As Object, ByVal UsarIBAN As Object, ByVal Activacion60 As Object, ByVal Activacion75 As Object, _
                                                 ByVal Activacion85 As Object, ByVal ActivacionADiasPago As Object, _
                                                 ByVal BIC As Object, ByVal IBAN As Object, ByVal Juridica As Object, ByVal Mandato As Object, ByVal FechaMandato As Object, _
                                                 ByRef sError As String)


        ' Declared outside the Try so the Catch can append the statement text to the error. If
        ' building fails part way through, that text is only the part built so far.
        Dim SQLCliente As String = ""

        ' Set only when Imagen holds a value and the statement refers to @Imagen. It decides later
        ' whether a parameter is attached, so it must stay in step with the @Imagen text.
        Dim bImagenPresente As Boolean = False

        ' The branch test is inside the Try too. bAlta is converted to Boolean at run time, so a
        ' DBNull or text such as "abc" there is reported through sError like any other failure,
        ' and nothing is built or sent.
        Try

            ' Both branches write the same set of columns. Adding a column means adding it to the
            ' INSERT column list, the INSERT values and the UPDATE assignments, or the two paths
            ' will diverge.
            If bAlta Then

                ' The VALUES list below must follow this column order exactly. Each value block
                ' appends one value and one comma, and only the last one closes the bracket. One
                ' value missing, extra or out of order shifts every later value into the wrong
                ' column, or the server rejects the statement for a count mismatch.
                SQLCliente = " INSERT INTO Clientes (CodigoDeCliente,Nombre,RazonSocial,Domicilio,CodigoPostal,Poblacion,CIF,Exportacion,Telefono1,Telefono2,Fax,"
                ' The fragments are joined with no separator, so each one must end with a comma
                ' after its last name, and only the final fragment ends with the closing bracket.
                ' A missing comma would fuse two column names into one unknown name and the server
                ' would reject the statement.
                SQLCliente += "Vendedor,Ruta,ClienteObsoleto,TipoDeCliente,Tarifa,RecargoEnElIva,ExentoDeIva,VentasConIvaIncluido,TipoFacturacion,FacturaPorAlbaran,"
                SQLCliente += "NumeroDeCopiasFactura,FacturacionPorCentros,AlbaranValorado,SuministroTotal,Descuento1,Descuento2,DescuentoPp,NivelDeSolvencia,"
                SQLCliente += "Observaciones,DiaInicioVacaciones,MesInicioVacaciones,DiaFinVacaciones,MesFinVacaciones,CodigoArticuloSegunCliente,"
                SQLCliente += "CodigoProveedorSegunCliente,Portes,AgenciaDeTransporte,FormaDePago,DiaDePago1,DiaDePago2,EntidadParaCobro,DomicilioAgenciaCobro,"
                SQLCliente += "CodigoPostalCobro,PoblacionCobro,CodigoDeCuenta,CuentaContable,CuentaContableVentas,CuentaContableCartera,Web,Email1,Email2,"
                ' Imagen sits in this list like any other column. Only its value block differs,
                ' writing the @Imagen marker instead of literal data.
                SQLCliente += "LimiteDeRiesgo,Intracomunitario,FechaAlta,Divisa,Serie,Financiacion,Pais,Provincia,Zona,Grupo,FechaBaja,Idioma,Imagen,BancoHabitual,"
                SQLCliente += "ClienteGenerico,CentroCoste,Programa,Nacional,MostrarNotaDocumento,Bloqueado,AgruparFacturacionSuPedido,EsGrupo,ForzarEnFactura,"
                SQLCliente += "Tienda,ClientesExtendidoFecha1,ClientesExtendidoFecha2,ClientesExtendidoFecha3,ClientesExtendidoObservaciones1,"
                SQLCliente += "ClientesExtendidoObservaciones2,ClientesExtendidoObservaciones3,ClientesExtendidoNombre1,ClientesExtendidoNombre2,"
                SQLCliente += "ClientesExtendidoNombre3,ClientesExtendidoNombreEx1,ClientesExtendidoNombreEx2,ClientesExtendidoNumerador1,ClientesExtendidoNumerador2,"
                SQLCliente += "ClientesExtendidoNumerador3,ClientesExtendidoAcumulado1,ClientesExtendidoAcumulado2,ClientesExtendidoAcumulado3,ClientesExtendidoBooleano1,"
                SQLCliente += "ClientesExtendidoBooleano2,ClientesExtendidoBooleano3,VgeComunicacion,TarjetaFidelizacion,GenerarChequeRegalo,MultiplicadorPuntos,"
                SQLCliente += "FacturaElectronica,TipoCalculoPortes,NumeroDeCopiasAlbaran,AEAT_NIFRepresentanteLegal,AEAT_TipoDocIdentificativo,AEAT_ClaveOperacion,"
                ' Counting CodigoDeCliente as the 1st column makes FechaMandato the 117th. Each
                ' value block below takes the position of its column here, so counting both lists
                ' is the way to check they still line up after an edit.
                SQLCliente += "DocumentosElectronicos,UsarIBAN,Activacion60,Activacion75,Activacion85,ActivacionADiasPago,BIC,IBAN,Juridica,Mandato,FechaMandato)"


                ' The key goes through NumeroSQL and has no DBNull branch, so both the insert and
                ' the update need a numeric CodigoDeCliente. A value that will not parse throws
                ' before anything is sent to the database.
                SQLCliente &= " VALUES ( " & NumeroSQL(CodigoDeCliente) & ","

                ' Text columns follow one pattern. DBNull becomes SQL null. Anything else is
                ' quoted with the N prefix so it stays Unicode, and single quotes are doubled so
                ' they stay inside the literal: a'b becomes N'a''b'. An empty string is stored as
                ' an empty string, not null.
                If Nombre Is DBNull.Value Then
                    ' Nothing here requires a name. A DBNull Nombre is written as null in the
                    ' insert, and in the update it clears whatever name was stored.
                    SQLCliente += "null,"
                Else
                    ' A name such as Taller d'Art becomes N'Taller d''Art' in the statement and is
                    ' stored as Taller d'Art. Replace takes a String, so the Object is converted
                    ' to text first, and a number passed here is stored as its digits.
                    SQLCliente += "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If RazonSocial Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' RazonSocial is written separately from Nombre. Neither is copied into the
                    ' other when one of them is missing.
                    SQLCliente += "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Domicilio Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Only single quotes are changed, and only inside the statement text. Line
                    ' breaks, accents and other characters in the address reach the column as
                    ' given.
                    SQLCliente += "N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If CodigoPostal Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Because the postal code is quoted text, leading zeros survive: 08001 is
                    ' stored as 08001, not 8001.
                    SQLCliente += "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                If Poblacion Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Poblacion is stored as free text. No lookup against other tables is made
                    ' here, so any spelling is accepted.
                    SQLCliente += "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If CIF Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The CIF is stored exactly as passed, apart from quote doubling. Spaces,
                    ' dashes and letter case are neither normalised nor checked here.
                    SQLCliente += "N'" & Replace(CIF, "'", "''") & "',"
                End If
                ' Flag columns follow one pattern. DBNull is stored as 0, never null, so these
                ' columns always end up 0 or 1 from this method. Any other value is converted to
                ' Boolean by IIf, so it must be a Boolean or something convertible to one.
                If Exportacion Is DBNull.Value Then

                    ' The stored bit cannot tell a DBNull argument from an explicit False, because
                    ' both end as 0.
                    SQLCliente += "0,"
                Else
                    ' IIf evaluates both 1 and 0 and returns an Object, and & turns it into text,
                    ' so True appends the digit 1 and then a comma. Text such as "True" converts,
                    ' any nonzero number counts as True, and "abc" throws InvalidCastException,
                    ' which ends the whole call in the Catch.
                    SQLCliente &= IIf(Exportacion, 1, 0) & ","
                End If
                If Telefono1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Telephone numbers are quoted text, so a leading plus sign, spaces or leading
                    ' zeros are kept as given.
                    SQLCliente += "N'" & Replace(Telefono1, "'", "''") & "',"
                End If
                If Telefono2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Telefono2 and Fax are written the same way as Telefono1. None of the three
                    ' is required, and none replaces another when it is missing.
                    SQLCliente += "N'" & Replace(Telefono2, "'", "''") & "',"
                End If
                If Fax Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(Fax, "'", "''") & "',"
                End If
                ' Numeric columns go through NumeroSQL, so the value is written unquoted and in
                ' invariant format. DBNull becomes null, not 0.
                If Vendedor Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Vendedor is written unquoted, so the argument must be a number or numeric
                    ' text. A seller name here cannot form a numeric literal, and the failure ends
                    ' in sError.
                    SQLCliente += NumeroSQL(Vendedor) & ","
                End If
                If Ruta Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Ruta is quoted text even though Vendedor, just before it, is a number. Each
                    ' column's kind must be the same in both branches, or an insert and an update
                    ' of the same record would send different literals.
                    SQLCliente += "N'" & Replace(Ruta, "'", "''") & "',"
                End If
                If ClienteObsoleto Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' A True ClienteObsoleto stores 1. In the update branch a DBNull here resets
                    ' an obsolete customer to 0.
                    SQLCliente &= IIf(ClienteObsoleto, 1, 0) & ","
                End If
                If TipoDeCliente Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' TipoDeCliente is stored as a quoted code, so a numeric type such as 2
                    ' arrives as N'2'.
                    SQLCliente += "N'" & Replace(TipoDeCliente, "'", "''") & "',"
                End If
                If Tarifa Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Tarifa follows the same text rule as TipoDeCliente. No lookup confirms that
                    ' the tariff exists.
                    SQLCliente += "N'" & Replace(Tarifa, "'", "''") & "',"
                End If
                If RecargoEnElIva Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' RecargoEnElIva, ExentoDeIva and VentasConIvaIncluido are three separate
                    ' bits. Nothing here stops a caller from setting more than one of them at
                    ' once.
                    SQLCliente &= IIf(RecargoEnElIva, 1, 0) & ","
                End If
                If ExentoDeIva Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(ExentoDeIva, 1, 0) & ","
                End If
                If VentasConIvaIncluido Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(VentasConIvaIncluido, 1, 0) & ","
                End If
                If TipoFacturacion Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' TipoFacturacion is text, while FacturaPorAlbaran, the next value, is a flag.
                    ' The two kinds sit side by side, and both lists must keep them in this order.
                    SQLCliente += "N'" & Replace(TipoFacturacion, "'", "''") & "',"
                End If
                If FacturaPorAlbaran Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(FacturaPorAlbaran, 1, 0) & ","
                End If
                ' A missing copy count is stored as null here, unlike the flags, which fall back
                ' to 0.
                If NumeroDeCopiasFactura Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' A copy count of 0 is written as 0 and stays different from a missing count,
                    ' which is null.
                    SQLCliente += NumeroSQL(NumeroDeCopiasFactura) & ","
                End If
                If FacturacionPorCentros Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(FacturacionPorCentros, 1, 0) & ","
                End If
                If AlbaranValorado Is DBNull.Value Then

                    SQLCliente += "0,"
                Else
                    ' AlbaranValorado and SuministroTotal take the flag path. A numeric argument
                    ' such as 5 converts to True and is stored as 1.
                    SQLCliente &= IIf(AlbaranValorado, 1, 0) & ","
                End If
                If SuministroTotal Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(SuministroTotal, 1, 0) & ","
                End If
                ' Discounts are written as plain numbers in whatever scale the caller passes.
                ' NumeroSQL only normalises the decimal separator.
                If Descuento1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' A missing discount stays null rather than 0, so a missing discount and a
                    ' zero discount can still be told apart in the table.
                    SQLCliente += NumeroSQL(Descuento1) & ","
                End If
                If Descuento2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(Descuento2) & ","
                End If
                If DescuentoPp Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(DescuentoPp) & ","
                End If
                If NivelDeSolvencia Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' NivelDeSolvencia is quoted text, so a numeric level is stored as its digits
                    ' in text form.
                    SQLCliente += "N'" & Replace(NivelDeSolvencia, "'", "''") & "',"
                End If
                If Observaciones Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Observaciones is embedded whole in the statement. Its length adds directly
                    ' to the statement size and to the error text built in the Catch.
                    SQLCliente += "N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                ' The day and month columns are passed through as numbers. No range or calendar
                ' check is made here, so a day or month outside the calendar is stored as sent.
                If DiaInicioVacaciones Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The holiday period is four plain numbers with no year, not a date. A break
                    ' from day 20 of month 12 to day 10 of month 1 is stored as 20, 12, 10 and 1.
                    SQLCliente += NumeroSQL(DiaInicioVacaciones) & ","
                End If
                If MesInicioVacaciones Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(MesInicioVacaciones) & ","
                End If
                If DiaFinVacaciones Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(DiaFinVacaciones) & ","
                End If
                If MesFinVacaciones Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(MesFinVacaciones) & ","
                End If
                ' Despite the name, this column is written as a 1/0 flag here, not as text, and a
                ' missing value becomes 0.
                If CodigoArticuloSegunCliente Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(CodigoArticuloSegunCliente, 1, 0) & ","
                End If
                If CodigoProveedorSegunCliente Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' CodigoProveedorSegunCliente is quoted text, unlike
                    ' CodigoArticuloSegunCliente just before it, which is a flag. The similar
                    ' names take different paths.
                    SQLCliente += "N'" & Replace(CodigoProveedorSegunCliente, "'", "''") & "',"
                End If
                If Portes Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Portes is quoted text. TipoCalculoPortes, written much later, is a separate
                    ' text column, and neither is derived from the other here.
                    SQLCliente += "N'" & Replace(Portes, "'", "''") & "',"
                End If
                If AgenciaDeTransporte Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' AgenciaDeTransporte is stored as a quoted code with no lookup, and
                    ' FormaDePago, next, follows the same rule.
                    SQLCliente += "N'" & Replace(AgenciaDeTransporte, "'", "''") & "',"
                End If
                If FormaDePago Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                ' Payment days are written as numbers. A missing value stays null rather than 0.
                If DiaDePago1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The two payment days are stored separately. A customer with a single payment
                    ' day passes DBNull for DiaDePago2, which is stored as null.
                    SQLCliente += NumeroSQL(DiaDePago1) & ","
                End If
                If DiaDePago2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(DiaDePago2) & ","
                End If
                If EntidadParaCobro Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The collection fields from EntidadParaCobro to PoblacionCobro form a second
                    ' address. Each field is written on its own, so a partial address is stored as
                    ' given.
                    SQLCliente += "N'" & Replace(EntidadParaCobro, "'", "''") & "',"
                End If
                If DomicilioAgenciaCobro Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(DomicilioAgenciaCobro, "'", "''") & "',"
                End If
                If CodigoPostalCobro Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(CodigoPostalCobro, "'", "''") & "',"
                End If
                If PoblacionCobro Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(PoblacionCobro, "'", "''") & "',"
                End If

                If CodigoDeCuenta Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' CodigoDeCuenta is text, so an account code with leading zeros or letters is
                    ' kept intact.
                    SQLCliente += "N'" & Replace(CodigoDeCuenta, "'", "''") & "',"
                End If
                If CuentaContable Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The three ledger account fields are separate text columns. None is filled in
                    ' from another when missing.
                    SQLCliente += "N'" & Replace(CuentaContable, "'", "''") & "',"
                End If
                If CuentaContableVentas Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(CuentaContableVentas, "'", "''") & "',"
                End If
                If CuentaContableCartera Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(CuentaContableCartera, "'", "''") & "',"
                End If
                If Web Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Web and the two email addresses are stored as typed. No format check is made
                    ' here.
                    SQLCliente += "N'" & Replace(Web, "'", "''") & "',"
                End If
                If Email1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(Email1, "'", "''") & "',"
                End If
                If Email2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(Email2, "'", "''") & "',"
                End If
                ' LimiteDeRiesgo uses NumeroSQL, so a comma decimal from the caller is read as a
                ' decimal point, not as a thousands separator.
                If LimiteDeRiesgo Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' A risk limit of 0 is written as 0, which differs from a missing limit,
                    ' stored as null.
                    SQLCliente += NumeroSQL(LimiteDeRiesgo) & ","
                End If
                If Intracomunitario Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' Intracomunitario is its own bit and is set apart from Exportacion, earlier
                    ' in the list.
                    SQLCliente &= IIf(Intracomunitario, 1, 0) & ","
                End If
                If FechaAlta Is DBNull.Value Then
                    ' A missing FechaAlta is stored as null. The current date is not filled in for
                    ' it.
                    SQLCliente += "null,"
                Else
                    ' The date is parsed with CDate under the current culture, then rewritten day
                    ' first with a four-digit year and a 24-hour clock. CONVERT style 103 reads it
                    ' back day first, so the server's language setting does not swap day and
                    ' month. The "/" and ":" in the pattern are the current culture's separators,
                    ' so this depends on a culture that uses "/" and ":". A value CDate cannot
                    ' parse throws, and the error ends up in sError.
                    SQLCliente += "CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                ' Divisa is written as a quoted code, not as a number.
                If Divisa Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(Divisa, "'", "''") & "',"
                End If
                If Serie Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Serie is text, so a numeric series is stored as its digits.
                    SQLCliente += "N'" & Replace(Serie, "'", "''") & "',"
                End If
                If Financiacion Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Financiacion is numeric and goes through the same comma-to-point
                    ' normalisation as the other numbers.
                    SQLCliente += NumeroSQL(Financiacion) & ","
                End If
                If Pais Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' For Pais, unlike Provincia below, an empty string is kept as an empty string
                    ' and not turned into null.
                    SQLCliente += "N'" & Replace(Pais, "'", "''") & "',"
                End If
                ' Provincia is the only text column where an empty string is also stored as null.
                ' OrElse keeps the comparison with "" from running when the value is DBNull.
                If Provincia Is DBNull.Value OrElse Provincia = "" Then
                    ' The comparison with "" is late-bound and exact. A Provincia made only of
                    ' spaces is not equal to "", so it is stored as spaces, not as null.
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(Provincia, "'", "''") & "',"
                End If
                If Zona Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Zona is quoted text and has no empty-string rule, so "" is stored as "".
                    SQLCliente += "N'" & Replace(Zona, "'", "''") & "',"
                End If
                If Grupo Is DBNull.Value Then
                    ' A missing Grupo is stored as null, not as group 0.
                    SQLCliente += "null,"
                Else
                    ' Grupo is written as a number, so it must hold a numeric value, not a group
                    ' name.
                    SQLCliente += NumeroSQL(Grupo) & ","
                End If
                If FechaBaja Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Same day-first CONVERT style 103 handling as FechaAlta. A missing FechaBaja
                    ' stays null.
                    SQLCliente += "CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Idioma Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Idioma is quoted text, with no check against a list of languages.
                    SQLCliente += "N'" & Replace(Idioma, "'", "''") & "',"
                End If


                ' The image is never turned into literal text. The statement refers to @Imagen,
                ' and the bytes are attached as a parameter just before execution. When Imagen is
                ' DBNull, a literal null is written instead and no parameter is created.
                If Imagen Is DBNull.Value Then
                    ' With a DBNull image, bImagenPresente stays False and the statement holds a
                    ' literal null, so it later runs through the call without parameters.
                    SQLCliente += "null,"
                Else
                    SQLCliente += "@Imagen,"
                    ' This must be set whenever @Imagen is written into the text, or the statement
                    ' would run with an undeclared parameter.
                    bImagenPresente = True
                End If
                ' A missing BancoHabitual is null. A value of 0 would be written as 0.
                If BancoHabitual Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' BancoHabitual is written as a number, unquoted.
                    SQLCliente += NumeroSQL(BancoHabitual) & ","
                End If
                ' A DBNull ClienteGenerico inserts the customer as not generic, with 0.
                If ClienteGenerico Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' ClienteGenerico follows the flag rule: DBNull is stored as 0.
                    SQLCliente &= IIf(ClienteGenerico, 1, 0) & ","
                End If
                If CentroCoste Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' CentroCoste and Programa, next, are quoted text with no lookup.
                    SQLCliente += "N'" & Replace(CentroCoste, "'", "''") & "',"
                End If
                If Programa Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(Programa, "'", "''") & "',"
                End If
                If Nacional Is DBNull.Value Then

                    ' Nacional is independent of Exportacion and Intracomunitario. All three can
                    ' be 1 at the same time.
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(Nacional, 1, 0) & ","
                End If
                If MostrarNotaDocumento Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(MostrarNotaDocumento, 1, 0) & ","
                End If
                If Bloqueado Is DBNull.Value Then
                    ' A DBNull Bloqueado inserts the customer unblocked, with 0.
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(Bloqueado, 1, 0) & ","
                End If


                If AgruparFacturacionSuPedido Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' AgruparFacturacionSuPedido, EsGrupo and ForzarEnFactura are separate bits.
                    ' An EsGrupo of 1 does not change how any other column is written here.
                    SQLCliente &= IIf(AgruparFacturacionSuPedido, 1, 0) & ","
                End If
                If EsGrupo Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(EsGrupo, 1, 0) & ","
                End If
                If ForzarEnFactura Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(ForzarEnFactura, 1, 0) & ","
                End If

                ' Tienda is numeric. A missing value stays null.
                If Tienda Is DBNull.Value Then
                    ' A missing Tienda stays null. Tienda is written unquoted, so it must be
                    ' numeric.
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(Tienda) & ","
                End If

                ' The three extended dates are independent, and any of them may be null while the
                ' others hold values.
                If ClientesExtendidoFecha1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The extended date fields use the same day-first text and CONVERT style 103
                    ' as FechaAlta.
                    SQLCliente += "CONVERT(Datetime,'" & CDate(Replace(ClientesExtendidoFecha1, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ClientesExtendidoFecha2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Even a Date argument passes through Replace, which turns it into text under
                    ' the current culture, and CDate then parses that text back. The output
                    ' pattern has no fractional part, so a time of 10:15:30.750 is written as
                    ' 10:15:30.
                    SQLCliente += "CONVERT(Datetime,'" & CDate(Replace(ClientesExtendidoFecha2, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ClientesExtendidoFecha3 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Day 5 of month 3 is written day first as 05/03 followed by a four-digit
                    ' year. Style 103 reads the first field as the day, so the server gets March,
                    ' not May, whatever its language setting.
                    SQLCliente += "CONVERT(Datetime,'" & CDate(Replace(ClientesExtendidoFecha3, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ClientesExtendidoObservaciones1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The extended observation and name fields are quoted Unicode text, with the
                    ' same quote doubling as Nombre.
                    SQLCliente += "N'" & Replace(ClientesExtendidoObservaciones1, "'", "''") & "',"
                End If
                If ClientesExtendidoObservaciones2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(ClientesExtendidoObservaciones2, "'", "''") & "',"
                End If
                If ClientesExtendidoObservaciones3 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(ClientesExtendidoObservaciones3, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' There are three extended Nombre fields but only two NombreEx fields. Both
                    ' lists must keep that count and order.
                    SQLCliente += "N'" & Replace(ClientesExtendidoNombre1, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(ClientesExtendidoNombre2, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre3 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(ClientesExtendidoNombre3, "'", "''") & "',"
                End If
                If ClientesExtendidoNombreEx1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(ClientesExtendidoNombreEx1, "'", "''") & "',"
                End If
                If ClientesExtendidoNombreEx2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += "N'" & Replace(ClientesExtendidoNombreEx2, "'", "''") & "',"
                End If
                ' The extended numerator and accumulator fields are written through NumeroSQL.
                ' DBNull stays null, not 0.
                If ClientesExtendidoNumerador1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' A numerator of 0 is written as 0. Only DBNull gives null.
                    SQLCliente += NumeroSQL(ClientesExtendidoNumerador1) & ","
                End If
                If ClientesExtendidoNumerador2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(ClientesExtendidoNumerador2) & ","
                End If
                If ClientesExtendidoNumerador3 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(ClientesExtendidoNumerador3) & ","
                End If
                If ClientesExtendidoAcumulado1 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The accumulator is stored as passed. Nothing here adds it to the stored
                    ' value, so an update replaces the total instead of increasing it.
                    SQLCliente += NumeroSQL(ClientesExtendidoAcumulado1) & ","
                End If
                If ClientesExtendidoAcumulado2 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(ClientesExtendidoAcumulado2) & ","
                End If
                If ClientesExtendidoAcumulado3 Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    SQLCliente += NumeroSQL(ClientesExtendidoAcumulado3) & ","
                End If
                ' The extended boolean fields follow the flag rule: DBNull is stored as 0.
                If ClientesExtendidoBooleano1 Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' A nonzero number or "True" stores 1 here, and text that cannot convert to
                    ' Boolean ends the call in the Catch.
                    SQLCliente &= IIf(ClientesExtendidoBooleano1, 1, 0) & ","
                End If
                If ClientesExtendidoBooleano2 Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(ClientesExtendidoBooleano2, 1, 0) & ","
                End If
                If ClientesExtendidoBooleano3 Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(ClientesExtendidoBooleano3, 1, 0) & ","
                End If
                If VgeComunicacion Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' VgeComunicacion is a flag, so DBNull inserts it as 0.
                    SQLCliente &= IIf(VgeComunicacion, 1, 0) & ","
                End If
                If TarjetaFidelizacion Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' A loyalty card number is quoted text, so its leading zeros and any letters
                    ' are kept.
                    SQLCliente += "N'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                End If
                If GenerarChequeRegalo Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' GenerarChequeRegalo is a separate bit and does not depend on
                    ' TarjetaFidelizacion being present.
                    SQLCliente &= IIf(GenerarChequeRegalo, 1, 0) & ","
                End If
                If MultiplicadorPuntos Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' MultiplicadorPuntos is written through NumeroSQL. A missing value stays
                    ' null, so nothing here assumes a multiplier of 1.
                    SQLCliente += NumeroSQL(MultiplicadorPuntos) & ","
                End If
                'Factura Eletronica
                If FacturaElectronica Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' FacturaElectronica is a flag and does not depend on DocumentosElectronicos,
                    ' written later.
                    SQLCliente &= IIf(FacturaElectronica, 1, 0) & ","
                End If

                If TipoCalculoPortes Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' TipoCalculoPortes is quoted text and is not checked against Portes.
                    SQLCliente += "N'" & Replace(TipoCalculoPortes, "'", "''") & "',"
                End If
                If NumeroDeCopiasAlbaran Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' NumeroDeCopiasAlbaran is its own column, separate from
                    ' NumeroDeCopiasFactura. Both stay null when missing.
                    SQLCliente += NumeroSQL(NumeroDeCopiasAlbaran) & ","
                End If

                'V 7 Datos extra
                If AEAT_NIFRepresentanteLegal Is DBNull.Value Then
                    ' The tax representative identifier is text and gets the Unicode prefix. The
                    ' next two tax fields are numeric.
                    SQLCliente += "null,"
                Else
                    ' The identifier is stored as text with its letters and leading zeros intact.
                    SQLCliente += "N'" & Replace(AEAT_NIFRepresentanteLegal, "'", "''") & "',"
                End If
                If AEAT_TipoDocIdentificativo Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' AEAT_TipoDocIdentificativo is written as a number, so it must hold a numeric
                    ' value.
                    SQLCliente += NumeroSQL(AEAT_TipoDocIdentificativo) & ","
                End If
                If AEAT_ClaveOperacion Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' AEAT_ClaveOperacion is written unquoted, so a code containing letters cannot
                    ' be stored through this path.
                    SQLCliente += NumeroSQL(AEAT_ClaveOperacion) & ","
                End If
                If DocumentosElectronicos Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' DocumentosElectronicos is a flag written apart from FacturaElectronica. Both
                    ' may be 1.
                    SQLCliente &= IIf(DocumentosElectronicos, 1, 0) & ","
                End If

                ' UsarIBAN and the four Activacion flags follow the flag rule: DBNull is stored as
                ' 0.
                If UsarIBAN Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(UsarIBAN, 1, 0) & ","
                End If
                If Activacion60 Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' Activacion60, Activacion75, Activacion85 and ActivacionADiasPago are four
                    ' separate bits. Nothing here requires exactly one of them to be set.
                    SQLCliente &= IIf(Activacion60, 1, 0) & ","
                End If
                If Activacion75 Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(Activacion75, 1, 0) & ","
                End If
                If Activacion85 Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(Activacion85, 1, 0) & ","
                End If
                If ActivacionADiasPago Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    SQLCliente &= IIf(ActivacionADiasPago, 1, 0) & ","
                End If

                If BIC Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' BIC, IBAN and Mandato are quoted without the N prefix, so they are sent as
                    ' non-Unicode literals. Quotes are still doubled.
                    SQLCliente += "'" & Replace(BIC, "'", "''") & "',"
                End If
                If IBAN Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' The IBAN is stored as given. Spaces inside it are neither removed nor
                    ' checked here.
                    SQLCliente += "'" & Replace(IBAN, "'", "''") & "',"
                End If
                If Juridica Is DBNull.Value Then
                    SQLCliente += "0,"
                Else
                    ' Juridica is a flag, so DBNull inserts it as 0.
                    SQLCliente &= IIf(Juridica, 1, 0) & ","
                End If
                If Mandato Is DBNull.Value Then
                    SQLCliente += "null,"
                Else
                    ' Mandato is stored as non-Unicode text, like BIC and IBAN.
                    SQLCliente += "'" & Replace(Mandato, "'", "''") & "',"
                End If
                If FechaMandato Is DBNull.Value Then
                    ' Last value of the VALUES list: it closes the bracket instead of adding a
                    ' comma. Any column appended after this one must move the bracket.
                    SQLCliente += "null)"
                Else
                    ' Same day-first CONVERT style 103 handling as FechaAlta, also followed by the
                    ' closing bracket.
                    SQLCliente += "CONVERT(Datetime,'" & CDate(Replace(FechaMandato, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103))"
                End If

            Else

                ' Every column is assigned, whatever was passed. A DBNull argument clears the
                ' column to null, or to 0 for flags, instead of leaving the stored value alone.
                ' The caller must therefore pass the full record, not just the changed fields.
                ' CodigoDeCliente is not in the SET list, so the key itself never changes here.
                SQLCliente = " UPDATE Clientes SET "

                ' Each assignment ends with a comma, except the last one before WHERE.
                If Nombre Is DBNull.Value Then
                    ' The SET list follows the insert column order. The server does not need any
                    ' order here, but keeping the same order makes the two branches easy to
                    ' compare when a column changes.
                    SQLCliente += "Nombre=null,"
                Else
                    ' Nombre is replaced outright. Passing the old name again is the only way to
                    ' keep it.
                    SQLCliente += "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If RazonSocial Is DBNull.Value Then
                    SQLCliente += "RazonSocial=null,"
                Else
                    ' RazonSocial, like every text column here, is overwritten with the argument
                    ' or cleared by DBNull.
                    SQLCliente += "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Domicilio Is DBNull.Value Then
                    SQLCliente += "Domicilio=null,"
                Else
                    SQLCliente += "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If CodigoPostal Is DBNull.Value Then
                    SQLCliente += "CodigoPostal=null,"
                Else
                    SQLCliente += "CodigoPostal=N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                If Poblacion Is DBNull.Value Then
                    SQLCliente += "Poblacion=null,"
                Else
                    SQLCliente += "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If CIF Is DBNull.Value Then
                    SQLCliente += "CIF=null,"
                Else
                    SQLCliente += "CIF=N'" & Replace(CIF, "'", "''") & "',"
                End If
                ' Flags in the update follow the same rule as in the insert: DBNull becomes 0.
                If Exportacion Is DBNull.Value Then
                    SQLCliente += "Exportacion=0,"
                Else
                    ' Concatenating a Boolean directly would give the text True, which is not a
                    ' valid SQL literal. IIf turns the value into 1 or 0 first.
                    SQLCliente &= "Exportacion=" & IIf(Exportacion, 1, 0) & ","
                End If
                If Telefono1 Is DBNull.Value Then
                    SQLCliente += "Telefono1=null,"
                Else
                    SQLCliente += "Telefono1=N'" & Replace(Telefono1, "'", "''") & "',"
                End If
                If Telefono2 Is DBNull.Value Then
                    SQLCliente += "Telefono2=null,"
                Else
                    SQLCliente += "Telefono2=N'" & Replace(Telefono2, "'", "''") & "',"
                End If
                If Fax Is DBNull.Value Then
                    SQLCliente += "Fax=null,"
                Else
                    SQLCliente += "Fax=N'" & Replace(Fax, "'", "''") & "',"
                End If
                If Vendedor Is DBNull.Value Then
                    SQLCliente += "Vendedor=null,"
                Else
                    ' A DBNull Vendedor in an update removes the seller from the customer.
                    SQLCliente += "Vendedor=" & NumeroSQL(Vendedor) & ","
                End If
                If Ruta Is DBNull.Value Then
                    SQLCliente += "Ruta=null,"
                Else
                    SQLCliente += "Ruta=N'" & Replace(Ruta, "'", "''") & "',"
                End If
                If ClienteObsoleto Is DBNull.Value Then
                    ' A DBNull ClienteObsoleto in an update turns an obsolete customer back to 0.
                    SQLCliente += "ClienteObsoleto=0,"
                Else
                    SQLCliente &= "ClienteObsoleto=" & IIf(ClienteObsoleto, 1, 0) & ","
                End If
                If TipoDeCliente Is DBNull.Value Then
                    SQLCliente += "TipoDeCliente=null,"
                Else
                    SQLCliente += "TipoDeCliente=N'" & Replace(TipoDeCliente, "'", "''") & "',"
                End If
                If Tarifa Is DBNull.Value Then
                    SQLCliente += "Tarifa=null,"
                Else
                    SQLCliente += "Tarifa=N'" & Replace(Tarifa, "'", "''") & "',"
                End If
                If RecargoEnElIva Is DBNull.Value Then
                    SQLCliente += "RecargoEnElIva=0,"
                Else
                    ' The three VAT bits are each rewritten on every update, so all three must be
                    ' passed with their current values.
                    SQLCliente &= "RecargoEnElIva=" & IIf(RecargoEnElIva, 1, 0) & ","
                End If
                If ExentoDeIva Is DBNull.Value Then
                    SQLCliente += "ExentoDeIva=0,"
                Else
                    SQLCliente &= "ExentoDeIva=" & IIf(ExentoDeIva, 1, 0) & ","
                End If
                If VentasConIvaIncluido Is DBNull.Value Then
                    SQLCliente += "VentasConIvaIncluido=0,"
                Else
                    SQLCliente &= "VentasConIvaIncluido=" & IIf(VentasConIvaIncluido, 1, 0) & ","
                End If
                If TipoFacturacion Is DBNull.Value Then
                    SQLCliente += "TipoFacturacion=null,"
                Else
                    SQLCliente += "TipoFacturacion=N'" & Replace(TipoFacturacion, "'", "''") & "',"
                End If
                If FacturaPorAlbaran Is DBNull.Value Then
                    SQLCliente += "FacturaPorAlbaran=0,"
                Else
                    SQLCliente &= "FacturaPorAlbaran=" & IIf(FacturaPorAlbaran, 1, 0) & ","
                End If
                ' Numeric assignments use NumeroSQL and keep null for DBNull, as in the insert.
                If NumeroDeCopiasFactura Is DBNull.Value Then
                    SQLCliente += "NumeroDeCopiasFactura=null,"
                Else
                    ' A DBNull copy count in an update clears the stored count to null.
                    SQLCliente += "NumeroDeCopiasFactura=" & NumeroSQL(NumeroDeCopiasFactura) & ","
                End If
                If FacturacionPorCentros Is DBNull.Value Then
                    SQLCliente += "FacturacionPorCentros=0,"
                Else
                    SQLCliente &= "FacturacionPorCentros=" & IIf(FacturacionPorCentros, 1, 0) & ","
                End If
                If AlbaranValorado Is DBNull.Value Then
                    SQLCliente += "AlbaranValorado=0,"
                Else
                    SQLCliente &= "AlbaranValorado=" & IIf(AlbaranValorado, 1, 0) & ","
                End If
                If SuministroTotal Is DBNull.Value Then
                    SQLCliente += "SuministroTotal=0,"
                Else
                    SQLCliente &= "SuministroTotal=" & IIf(SuministroTotal, 1, 0) & ","
                End If
                If Descuento1 Is DBNull.Value Then
                    SQLCliente += "Descuento1=null,"
                Else
                    ' A DBNull discount in an update clears the stored discount, which then reads
                    ' as null, not as 0.
                    SQLCliente += "Descuento1=" & NumeroSQL(Descuento1) & ","
                End If
                If Descuento2 Is DBNull.Value Then
                    SQLCliente += "Descuento2=null,"
                Else
                    SQLCliente += "Descuento2=" & NumeroSQL(Descuento2) & ","
                End If
                If DescuentoPp Is DBNull.Value Then
                    SQLCliente += "DescuentoPp=null,"
                Else
                    SQLCliente += "DescuentoPp=" & NumeroSQL(DescuentoPp) & ","
                End If
                If NivelDeSolvencia Is DBNull.Value Then
                    SQLCliente += "NivelDeSolvencia=null,"
                Else
                    SQLCliente += "NivelDeSolvencia=N'" & Replace(NivelDeSolvencia, "'", "''") & "',"
                End If
                If Observaciones Is DBNull.Value Then
                    SQLCliente += "Observaciones=null,"
                Else
                    SQLCliente += "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                End If
                If DiaInicioVacaciones Is DBNull.Value Then
                    SQLCliente += "DiaInicioVacaciones=null,"
                Else
                    ' The four holiday columns are rewritten together. Passing only the start day
                    ' and month leaves the end day and month null.
                    SQLCliente += "DiaInicioVacaciones=" & NumeroSQL(DiaInicioVacaciones) & ","
                End If
                If MesInicioVacaciones Is DBNull.Value Then
                    SQLCliente += "MesInicioVacaciones=null,"
                Else
                    SQLCliente += "MesInicioVacaciones=" & NumeroSQL(MesInicioVacaciones) & ","
                End If
                If DiaFinVacaciones Is DBNull.Value Then
                    SQLCliente += "DiaFinVacaciones=null,"
                Else
                    SQLCliente += "DiaFinVacaciones=" & NumeroSQL(DiaFinVacaciones) & ","
                End If
                If MesFinVacaciones Is DBNull.Value Then
                    SQLCliente += "MesFinVacaciones=null,"
                Else
                    SQLCliente += "MesFinVacaciones=" & NumeroSQL(MesFinVacaciones) & ","
                End If
                If CodigoArticuloSegunCliente Is DBNull.Value Then
                    SQLCliente += "CodigoArticuloSegunCliente=0,"
                Else
                    ' CodigoArticuloSegunCliente is rewritten as a 1/0 flag in the update, the
                    ' same as in the insert.
                    SQLCliente &= "CodigoArticuloSegunCliente=" & IIf(CodigoArticuloSegunCliente, 1, 0) & ","
                End If
                If CodigoProveedorSegunCliente Is DBNull.Value Then
                    SQLCliente += "CodigoProveedorSegunCliente=null,"
                Else
                    SQLCliente += "CodigoProveedorSegunCliente=N'" & Replace(CodigoProveedorSegunCliente, "'", "''") & "',"
                End If
                If Portes Is DBNull.Value Then
                    SQLCliente += "Portes=null,"
                Else
                    SQLCliente += "Portes=N'" & Replace(Portes, "'", "''") & "',"
                End If
                If AgenciaDeTransporte Is DBNull.Value Then
                    SQLCliente += "AgenciaDeTransporte=null,"
                Else
                    SQLCliente += "AgenciaDeTransporte=N'" & Replace(AgenciaDeTransporte, "'", "''") & "',"
                End If
                If FormaDePago Is DBNull.Value Then
                    SQLCliente += "FormaDePago=null,"
                Else
                    SQLCliente += "FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                If DiaDePago1 Is DBNull.Value Then
                    SQLCliente += "DiaDePago1=null,"
                Else
                    ' Each update rewrites both payment days, so keeping one needs passing its
                    ' current value.
                    SQLCliente += "DiaDePago1=" & NumeroSQL(DiaDePago1) & ","
                End If
                If DiaDePago2 Is DBNull.Value Then
                    SQLCliente += "DiaDePago2=null,"
                Else
                    SQLCliente += "DiaDePago2=" & NumeroSQL(DiaDePago2) & ","
                End If
                If EntidadParaCobro Is DBNull.Value Then
                    SQLCliente += "EntidadParaCobro=null,"
                Else
                    SQLCliente += "EntidadParaCobro=N'" & Replace(EntidadParaCobro, "'", "''") & "',"
                End If
                If DomicilioAgenciaCobro Is DBNull.Value Then
                    SQLCliente += "DomicilioAgenciaCobro=null,"
                Else
                    SQLCliente += "DomicilioAgenciaCobro=N'" & Replace(DomicilioAgenciaCobro, "'", "''") & "',"
                End If
                If CodigoPostalCobro Is DBNull.Value Then
                    SQLCliente += "CodigoPostalCobro=null,"
                Else
                    SQLCliente += "CodigoPostalCobro=N'" & Replace(CodigoPostalCobro, "'", "''") & "',"
                End If
                If PoblacionCobro Is DBNull.Value Then
                    SQLCliente += "PoblacionCobro=null,"
                Else
                    SQLCliente += "PoblacionCobro=N'" & Replace(PoblacionCobro, "'", "''") & "',"
                End If
                If CodigoDeCuenta Is DBNull.Value Then
                    SQLCliente += "CodigoDeCuenta=null,"
                Else
                    ' CodigoDeCuenta is overwritten as quoted text, or cleared by DBNull.
                    SQLCliente += "CodigoDeCuenta=N'" & Replace(CodigoDeCuenta, "'", "''") & "',"
                End If
                If CuentaContable Is DBNull.Value Then
                    SQLCliente += "CuentaContable=null,"
                Else
                    SQLCliente += "CuentaContable=N'" & Replace(CuentaContable, "'", "''") & "',"
                End If
                If CuentaContableVentas Is DBNull.Value Then
                    SQLCliente += "CuentaContableVentas=null,"
                Else
                    SQLCliente += "CuentaContableVentas=N'" & Replace(CuentaContableVentas, "'", "''") & "',"
                End If
                If CuentaContableCartera Is DBNull.Value Then
                    SQLCliente += "CuentaContableCartera=null,"
                Else
                    SQLCliente += "CuentaContableCartera=N'" & Replace(CuentaContableCartera, "'", "''") & "',"
                End If
                If Web Is DBNull.Value Then
                    SQLCliente += "Web=null,"
                Else
                    SQLCliente += "Web=N'" & Replace(Web, "'", "''") & "',"
                End If
                If Email1 Is DBNull.Value Then
                    SQLCliente += "Email1=null,"
                Else
                    SQLCliente += "Email1=N'" & Replace(Email1, "'", "''") & "',"
                End If
                If Email2 Is DBNull.Value Then
                    SQLCliente += "Email2=null,"
                Else
                    SQLCliente += "Email2=N'" & Replace(Email2, "'", "''") & "',"
                End If
                If LimiteDeRiesgo Is DBNull.Value Then
                    SQLCliente += "LimiteDeRiesgo=null,"
                Else
                    ' A DBNull LimiteDeRiesgo in an update removes the stored limit rather than
                    ' setting it to 0.
                    SQLCliente += "LimiteDeRiesgo=" & NumeroSQL(LimiteDeRiesgo) & ","
                End If
                If Intracomunitario Is DBNull.Value Then
                    SQLCliente += "Intracomunitario=0,"
                Else
                    ' Intracomunitario is reset to 0 by DBNull in an update.
                    SQLCliente &= "Intracomunitario=" & IIf(Intracomunitario, 1, 0) & ","
                End If
                If FechaAlta Is DBNull.Value Then
                    SQLCliente += "FechaAlta=null,"
                Else
                    ' Same day-first text and CONVERT style 103 as in the insert branch. The two
                    ' branches must use the same format and style.
                    SQLCliente += "FechaAlta=CONVERT(Datetime,'" & CDate(Replace(FechaAlta, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Divisa Is DBNull.Value Then
                    SQLCliente += "Divisa=null,"
                Else
                    ' Divisa is rewritten as a quoted code.
                    SQLCliente += "Divisa=N'" & Replace(Divisa, "'", "''") & "',"
                End If
                If Serie Is DBNull.Value Then
                    SQLCliente += "Serie=null,"
                Else
                    SQLCliente += "Serie=N'" & Replace(Serie, "'", "''") & "',"
                End If
                If Financiacion Is DBNull.Value Then
                    SQLCliente += "Financiacion=null,"
                Else
                    ' A DBNull Financiacion clears the stored value to null.
                    SQLCliente += "Financiacion=" & NumeroSQL(Financiacion) & ","
                End If
                If Pais Is DBNull.Value Then
                    SQLCliente += "Pais=null,"
                Else
                    SQLCliente += "Pais=N'" & Replace(Pais, "'", "''") & "',"
                End If
                ' Same empty-string-to-null rule for Provincia as in the insert.
                If Provincia Is DBNull.Value OrElse Provincia = "" Then
                    ' An empty Provincia in an update clears the stored province to null.
                    SQLCliente += "Provincia=null,"
                Else
                    SQLCliente += "Provincia=N'" & Replace(Provincia, "'", "''") & "',"
                End If
                If Zona Is DBNull.Value Then
                    SQLCliente += "Zona=null,"
                Else
                    SQLCliente += "Zona=N'" & Replace(Zona, "'", "''") & "',"
                End If
                If Grupo Is DBNull.Value Then
                    SQLCliente += "Grupo=null,"
                Else
                    ' A DBNull Grupo in an update detaches the customer from its group value,
                    ' leaving null.
                    SQLCliente += "Grupo=" & NumeroSQL(Grupo) & ","
                End If
                If FechaBaja Is DBNull.Value Then
                    SQLCliente += "FechaBaja=null,"
                Else
                    ' A DBNull FechaBaja in an update clears any stored leaving date. A value is
                    ' written day first with style 103, as FechaAlta is.
                    SQLCliente += "FechaBaja=CONVERT(Datetime,'" & CDate(Replace(FechaBaja, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Idioma Is DBNull.Value Then
                    SQLCliente += "Idioma=null,"
                Else
                    SQLCliente += "Idioma=N'" & Replace(Idioma, "'", "''") & "',"
                End If

                ' A DBNull image clears the stored image. It does not keep the old one.
                If Imagen Is DBNull.Value Then
                    SQLCliente += "Imagen=null,"
                Else
                    ' The parameter name here must match the one created before execution.
                    SQLCliente += "Imagen=@Imagen,"
                    ' Set in this branch too, so the image parameter is attached whichever
                    ' statement is built.
                    bImagenPresente = True
                End If
                If BancoHabitual Is DBNull.Value Then
                    SQLCliente += "BancoHabitual=null,"
                Else
                    ' BancoHabitual is rewritten unquoted, or cleared by DBNull.
                    SQLCliente += "BancoHabitual=" & NumeroSQL(BancoHabitual) & ","
                End If
                If ClienteGenerico Is DBNull.Value Then
                    SQLCliente += "ClienteGenerico=0,"
                Else
                    SQLCliente &= "ClienteGenerico=" & IIf(ClienteGenerico, 1, 0) & ","
                End If
                If CentroCoste Is DBNull.Value Then
                    SQLCliente += "CentroCoste=null,"
                Else
                    SQLCliente += "CentroCoste=N'" & Replace(CentroCoste, "'", "''") & "',"
                End If
                If Programa Is DBNull.Value Then
                    SQLCliente += "Programa=null,"
                Else
                    SQLCliente += "Programa=N'" & Replace(Programa, "'", "''") & "',"
                End If


                If Nacional Is DBNull.Value Then
                    ' A DBNull Nacional resets the column to 0 in an update.
                    SQLCliente += "Nacional=0,"
                Else
                    SQLCliente &= "Nacional=" & IIf(Nacional, 1, 0) & ","
                End If
                If MostrarNotaDocumento Is DBNull.Value Then
                    SQLCliente += "MostrarNotaDocumento=0,"
                Else
                    SQLCliente &= "MostrarNotaDocumento=" & IIf(MostrarNotaDocumento, 1, 0) & ","
                End If

                If Bloqueado Is DBNull.Value Then
                    ' A DBNull Bloqueado in an update unblocks a customer that was blocked.
                    SQLCliente += "Bloqueado=0,"
                Else
                    SQLCliente &= "Bloqueado=" & IIf(Bloqueado, 1, 0) & ","
                End If

                If AgruparFacturacionSuPedido Is DBNull.Value Then
                    SQLCliente += "AgruparFacturacionSuPedido=0,"
                Else
                    SQLCliente &= "AgruparFacturacionSuPedido=" & IIf(AgruparFacturacionSuPedido, 1, 0) & ","
                End If
                If EsGrupo Is DBNull.Value Then
                    SQLCliente += "EsGrupo=0,"
                Else
                    ' EsGrupo is rewritten each time, so a group record must be updated with
                    ' EsGrupo set to True to stay a group.
                    SQLCliente &= "EsGrupo=" & IIf(EsGrupo, 1, 0) & ","
                End If
                If ForzarEnFactura Is DBNull.Value Then
                    SQLCliente += "ForzarEnFactura=0,"
                Else
                    SQLCliente &= "ForzarEnFactura=" & IIf(ForzarEnFactura, 1, 0) & ","
                End If

                If Tienda Is DBNull.Value Then
                    SQLCliente += "Tienda=null,"
                Else
                    ' A DBNull Tienda in an update clears the stored value to null.
                    SQLCliente += "Tienda=" & NumeroSQL(Tienda) & ","
                End If

                If ClientesExtendidoFecha1 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoFecha1=null,"
                Else
                    ' Each extended date is rewritten, so DBNull clears a stored date.
                    SQLCliente += "ClientesExtendidoFecha1=CONVERT(Datetime,'" & CDate(Replace(ClientesExtendidoFecha1, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ClientesExtendidoFecha2 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoFecha2=null,"
                Else
                    SQLCliente += "ClientesExtendidoFecha2=CONVERT(Datetime,'" & CDate(Replace(ClientesExtendidoFecha2, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ClientesExtendidoFecha3 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoFecha3=null,"
                Else
                    SQLCliente += "ClientesExtendidoFecha3=CONVERT(Datetime,'" & CDate(Replace(ClientesExtendidoFecha3, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If ClientesExtendidoObservaciones1 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoObservaciones1=null,"
                Else
                    SQLCliente += "ClientesExtendidoObservaciones1=N'" & Replace(ClientesExtendidoObservaciones1, "'", "''") & "',"
                End If
                If ClientesExtendidoObservaciones2 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoObservaciones2=null,"
                Else
                    SQLCliente += "ClientesExtendidoObservaciones2=N'" & Replace(ClientesExtendidoObservaciones2, "'", "''") & "',"
                End If
                If ClientesExtendidoObservaciones3 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoObservaciones3=null,"
                Else
                    SQLCliente += "ClientesExtendidoObservaciones3=N'" & Replace(ClientesExtendidoObservaciones3, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre1 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoNombre1=null,"
                Else
                    SQLCliente += "ClientesExtendidoNombre1=N'" & Replace(ClientesExtendidoNombre1, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre2 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoNombre2=null,"
                Else
                    SQLCliente += "ClientesExtendidoNombre2=N'" & Replace(ClientesExtendidoNombre2, "'", "''") & "',"
                End If
                If ClientesExtendidoNombre3 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoNombre3=null,"
                Else
                    SQLCliente += "ClientesExtendidoNombre3=N'" & Replace(ClientesExtendidoNombre3, "'", "''") & "',"
                End If
                If ClientesExtendidoNombreEx1 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoNombreEx1=null,"
                Else
                    SQLCliente += "ClientesExtendidoNombreEx1=N'" & Replace(ClientesExtendidoNombreEx1, "'", "''") & "',"
                End If
                If ClientesExtendidoNombreEx2 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoNombreEx2=null,"
                Else
                    SQLCliente += "ClientesExtendidoNombreEx2=N'" & Replace(ClientesExtendidoNombreEx2, "'", "''") & "',"
                End If
                If ClientesExtendidoNumerador1 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoNumerador1=null,"
                Else
                    ' The numerator is set to the value passed. Nothing here increments it.
                    SQLCliente += "ClientesExtendidoNumerador1=" & NumeroSQL(ClientesExtendidoNumerador1) & ","
                End If
                If ClientesExtendidoNumerador2 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoNumerador2=null,"
                Else
                    SQLCliente += "ClientesExtendidoNumerador2=" & NumeroSQL(ClientesExtendidoNumerador2) & ","
                End If
                If ClientesExtendidoNumerador3 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoNumerador3=null,"
                Else
                    SQLCliente += "ClientesExtendidoNumerador3=" & NumeroSQL(ClientesExtendidoNumerador3) & ","
                End If
                If ClientesExtendidoAcumulado1 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoAcumulado1=null,"
                Else
                    ' The accumulated value is replaced, not added to. A caller that wants a
                    ' running total must pass the new total.
                    SQLCliente += "ClientesExtendidoAcumulado1=" & NumeroSQL(ClientesExtendidoAcumulado1) & ","
                End If
                If ClientesExtendidoAcumulado2 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoAcumulado2=null,"
                Else
                    SQLCliente += "ClientesExtendidoAcumulado2=" & NumeroSQL(ClientesExtendidoAcumulado2) & ","
                End If
                If ClientesExtendidoAcumulado3 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoAcumulado3=null,"
                Else
                    SQLCliente += "ClientesExtendidoAcumulado3=" & NumeroSQL(ClientesExtendidoAcumulado3) & ","
                End If
                If ClientesExtendidoBooleano1 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoBooleano1=0,"
                Else
                    ' The extended booleans go back to 0 when DBNull is passed in an update.
                    SQLCliente &= "ClientesExtendidoBooleano1=" & IIf(ClientesExtendidoBooleano1, 1, 0) & ","
                End If
                If ClientesExtendidoBooleano2 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoBooleano2=0,"
                Else
                    SQLCliente &= "ClientesExtendidoBooleano2=" & IIf(ClientesExtendidoBooleano2, 1, 0) & ","
                End If
                If ClientesExtendidoBooleano3 Is DBNull.Value Then
                    SQLCliente += "ClientesExtendidoBooleano3=0,"
                Else
                    SQLCliente &= "ClientesExtendidoBooleano3=" & IIf(ClientesExtendidoBooleano3, 1, 0) & ","
                End If
                If VgeComunicacion Is DBNull.Value Then
                    SQLCliente += "VgeComunicacion=0,"
                Else
                    SQLCliente &= "VgeComunicacion=" & IIf(VgeComunicacion, 1, 0) & ","
                End If
                If TarjetaFidelizacion Is DBNull.Value Then
                    SQLCliente += "TarjetaFidelizacion=null,"
                Else
                    ' A DBNull TarjetaFidelizacion in an update removes the stored card number.
                    SQLCliente += "TarjetaFidelizacion=N'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                End If
                If GenerarChequeRegalo Is DBNull.Value Then
                    SQLCliente += "GenerarChequeRegalo=0,"
                Else
                    SQLCliente &= "GenerarChequeRegalo=" & IIf(GenerarChequeRegalo, 1, 0) & ","
                End If
                If MultiplicadorPuntos Is DBNull.Value Then
                    SQLCliente += "MultiplicadorPuntos=null,"
                Else
                    ' A DBNull MultiplicadorPuntos in an update clears the stored multiplier to
                    ' null.
                    SQLCliente += "MultiplicadorPuntos=" & NumeroSQL(MultiplicadorPuntos) & ","
                End If
                'Factura Eletronica
                If FacturaElectronica Is DBNull.Value Then
                    SQLCliente += "FacturaElectronica=0,"
                Else
                    ' FacturaElectronica is rewritten as a flag on each update.
                    SQLCliente &= "FacturaElectronica=" & IIf(FacturaElectronica, 1, 0) & ","
                End If

                If TipoCalculoPortes Is DBNull.Value Then
                    SQLCliente += "TipoCalculoPortes=null,"
                Else
                    SQLCliente += "TipoCalculoPortes=N'" & Replace(TipoCalculoPortes, "'", "''") & "',"
                End If
                If NumeroDeCopiasAlbaran Is DBNull.Value Then
                    SQLCliente += "NumeroDeCopiasAlbaran=null,"
                Else
                    SQLCliente += "NumeroDeCopiasAlbaran=" & NumeroSQL(NumeroDeCopiasAlbaran) & ","
                End If

                'V 7 Datos extra
                If AEAT_NIFRepresentanteLegal Is DBNull.Value Then
                    SQLCliente += "AEAT_NIFRepresentanteLegal=null,"
                Else
                    SQLCliente += "AEAT_NIFRepresentanteLegal=N'" & Replace(AEAT_NIFRepresentanteLegal, "'", "''") & "',"
                End If
                If AEAT_TipoDocIdentificativo Is DBNull.Value Then
                    SQLCliente += "AEAT_TipoDocIdentificativo=null,"
                Else
                    ' AEAT_TipoDocIdentificativo is rewritten unquoted, so it must be numeric here
                    ' too.
                    SQLCliente += "AEAT_TipoDocIdentificativo=" & NumeroSQL(AEAT_TipoDocIdentificativo) & ","
                End If
                If AEAT_ClaveOperacion Is DBNull.Value Then
                    SQLCliente += "AEAT_ClaveOperacion=null,"
                Else
                    SQLCliente += "AEAT_ClaveOperacion=" & NumeroSQL(AEAT_ClaveOperacion) & ","
                End If
                If DocumentosElectronicos Is DBNull.Value Then
                    SQLCliente += "DocumentosElectronicos=0,"
                Else
                    SQLCliente &= "DocumentosElectronicos=" & IIf(DocumentosElectronicos, 1, 0) & ","
                End If

                If UsarIBAN Is DBNull.Value Then
                    SQLCliente += "UsarIBAN=0,"
                Else
                    ' UsarIBAN and the four Activacion bits that follow are each reset to 0 by
                    ' DBNull in an update.
                    SQLCliente &= "UsarIBAN=" & IIf(UsarIBAN, 1, 0) & ","
                End If
                If Activacion60 Is DBNull.Value Then
                    SQLCliente += "Activacion60=0,"
                Else
                    SQLCliente &= "Activacion60=" & IIf(Activacion60, 1, 0) & ","
                End If
                If Activacion75 Is DBNull.Value Then
                    SQLCliente += "Activacion75=0,"
                Else
                    SQLCliente &= "Activacion75=" & IIf(Activacion75, 1, 0) & ","
                End If
                If Activacion85 Is DBNull.Value Then
                    SQLCliente += "Activacion85=0,"
                Else
                    SQLCliente &= "Activacion85=" & IIf(Activacion85, 1, 0) & ","
                End If
                If ActivacionADiasPago Is DBNull.Value Then
                    SQLCliente += "ActivacionADiasPago=0,"
                Else
                    SQLCliente &= "ActivacionADiasPago=" & IIf(ActivacionADiasPago, 1, 0) & ","
                End If

                If BIC Is DBNull.Value Then
                    SQLCliente += "BIC=null,"
                Else
                    ' BIC, IBAN and Mandato are non-Unicode literals here too, matching the
                    ' insert.
                    SQLCliente += "BIC='" & Replace(BIC, "'", "''") & "',"
                End If
                If IBAN Is DBNull.Value Then
                    SQLCliente += "IBAN=null,"
                Else
                    ' The IBAN is rewritten as non-Unicode text. DBNull clears it.
                    SQLCliente += "IBAN='" & Replace(IBAN, "'", "''") & "',"
                End If
                If Juridica Is DBNull.Value Then
                    SQLCliente += "Juridica=0,"
                Else
                    SQLCliente &= "Juridica=" & IIf(Juridica, 1, 0) & ","
                End If
                If Mandato Is DBNull.Value Then
                    SQLCliente += "Mandato=null,"
                Else
                    ' Mandato is rewritten as non-Unicode text, or cleared by DBNull.
                    SQLCliente += "Mandato='" & Replace(Mandato, "'", "''") & "',"
                End If
                If FechaMandato Is DBNull.Value Then
                    ' Last assignment: no trailing comma, because WHERE follows directly.
                    SQLCliente += "FechaMandato=null"
                Else
                    ' The date is written the same way as the other dates. With no trailing comma,
                    ' the WHERE clause can follow at once.
                    SQLCliente += "FechaMandato=CONVERT(Datetime,'" & CDate(Replace(FechaMandato, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103)"
                End If


                ' If no row has this code, the UPDATE changes nothing and raises no error, so a
                ' missing customer is not reported through sError.
                SQLCliente &= " WHERE CodigoDeCliente=" & NumeroSQL(CodigoDeCliente)

            End If
            ' The image is the only value sent as a parameter. Without it, the statement goes
            ' through the other ExecuteSQL overload.
            If bImagenPresente Then
                ' Declared as Object because it holds either a SqlParameter or a SqlCeParameter.
                ' The Value assignment below is resolved at run time.
                Dim cSQLCmd As Object

                ' The parameter class must match the engine in use. Aplicacion.blnSQLCompac picks
                ' SQL Server Compact over full SQL Server. Both use SqlDbType.Image for the binary
                ' image column.
                If Aplicacion.blnSQLCompac = False Then
                    ' The full SQL Server provider needs its own parameter class. A SqlCeParameter
                    ' would not match that provider's command.
                    cSQLCmd = New SqlClient.SqlParameter("@Imagen", SqlDbType.Image)
                Else
                    ' SQL Server Compact needs a SqlCeParameter, declared with the same name and
                    ' type as the full-server one, so the statement text is the same for both
                    ' engines.
                    cSQLCmd = New SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)
                End If
                ' Imagen is passed as it arrives, with no conversion, so it must already be a
                ' value the provider accepts for an Image column, such as a byte array.
                cSQLCmd.Value = Imagen
                ' The parameter name @Imagen in the text and in cSQLCmd must match, or the
                ' statement runs with an unbound marker.
                Call VGSQL.ExecuteSQL(SQLCliente, cSQLCmd)
            Else
                ' Without an image the text has no parameter marker, so it is sent on its own.
                Call VGSQL.ExecuteSQL(SQLCliente, False, True)
            End If

        Catch ex As Exception
            ' The message carries the full statement text, including every customer value, after
            ' the exception text. Building failures (NumeroSQL or CDate) land here too. Those
            ' happen before anything reaches the database, so nothing is written in that case.
            sError = (ex.Message & " sSQL: " & SQLCliente)
        End Try

    End Sub

    ''' <summary>
    ''' Turns a number held as text or as a number into an invariant-culture literal for SQL. A
    ''' comma is always taken as the decimal separator: "1234,56" becomes "1234.56". A Double of 0.5
    ''' converted to text under a comma-decimal culture gives "0,5", which becomes "0.5". Because
    ''' every comma becomes a point, "1.234,56" turns into "1.234.56". Decimal.Parse then throws,
    ''' and the caller's Catch reports it. NumberStyles.Float allows a sign, surrounding spaces and
    ''' an exponent, but no thousands separators.
    ''' </summary>

#End Region

End Class
