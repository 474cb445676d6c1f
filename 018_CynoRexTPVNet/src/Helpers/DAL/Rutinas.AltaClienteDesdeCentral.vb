' Imports one customer from head office into this store's database through a single Shared routine
' on Rutinas. The customer row comes from the web service, and each of its columns becomes SQL
' text through one of a few fixed encodings: quoted text, a 0/1 flag, a bare number, a styled
' date, or a picture placeholder. The finished INSERT runs either through VGSQL.ExecuteSQL or,
' when a picture has to travel as a parameter, on a direct SQL Server or SQL Server Compact
' connection. Only after that insert does the code fetch the customer's base address from head
' office, insert it, give it the head-office id with an UPDATE, and write an audit entry, so those
' steps depend on the customer insert having run first. ValorNumericoSQL is the shared numeric
' encoder for the customer INSERT and for that id UPDATE. The SqlClient import is compiled only
' when the SqlServerCe constant equals 0.
#If SqlServerCe = 0 Then
Imports System.Data.SqlClient
#End If
Imports CynoRex.Win.Helpers
Imports System.Drawing
Imports System.Drawing.Imaging
Imports DevExpress.XtraEditors

Namespace Helpers.DAL

    Partial Public Class Rutinas


        ''' <summary>
        ''' Copies one customer, with its picture, from head office into the store database, then
        ''' copies its main address. Returns True once the customer row is inserted. Returns False
        ''' when head office has no such customer or when any step fails, and every failure is also
        ''' shown to the user in a message box.
        ''' </summary>
        Public Shared Function AltaClienteDesdeCentral(ByVal iCliente As Integer) As Boolean
            ' Every later step sits inside this Try: the web service calls, the conversions of row
            ' values and the SQL runs. An unexpected failure therefore ends as a message and a
            ' False result instead of reaching the caller as an exception.
            Try
                ' Head office is asked for customer iCliente, using the office customer id held in
                ' Aplicacion.iOfficeClienteID. If the call fails, or returns Nothing, the first
                ' use of ds below throws and the general catch returns False. Nothing has been
                ' written to the store at that point.
                Dim ds As DataSet = Aplicacion.WS.CargarCliente(iCliente, Aplicacion.iOfficeClienteID)
                ' Only Rows(0) is used and any further rows are ignored. An empty table falls
                ' through to the "not found" message at the end. A DataSet with no tables at all
                ' throws here and ends in the general catch.
                If Not ds.Tables(0) Is Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                    ' sSQL first collects the customer INSERT. Once that statement has run, it is
                    ' overwritten with the address INSERT, so the two statements never share the
                    ' variable.
                    Dim sSQL As String
                    ' Stays False unless the Imagen block finds a picture. After the statement is
                    ' complete, its value alone chooses between the parameterised connection path
                    ' and the plain helper path.
                    Dim blnImagen As Boolean = False
                    ' The column list and the value blocks below must stay in the same order and
                    ' count. Each block appends exactly one value followed by a comma, and only
                    ' the last one closes the parenthesis. Adding or moving a column means
                    ' changing both places together.
                    sSQL = " INSERT INTO Clientes (CodigoDeCliente,Nombre,RazonSocial,Domicilio,CodigoPostal,Poblacion,CIF,Exportacion,Telefono1,Telefono2,Fax,"
                    ' The column list holds 112 names. CodigoDeCliente comes first and takes
                    ' iCliente, and each of the other 111 gets one value block below, in the same
                    ' order. For example, Vendedor is the 12th name, and its block is the 11th one
                    ' after iCliente.
                    sSQL = sSQL & "Vendedor,Ruta,ClienteObsoleto,TipoDeCliente,Tarifa,RecargoEnElIva,ExentoDeIva,VentasConIvaIncluido,TipoFacturacion,FacturaPorAlbaran,"
                    sSQL = sSQL & "NumeroDeCopiasFactura,FacturacionPorCentros,AlbaranValorado,SuministroTotal,Descuento1,Descuento2,DescuentoPp,NivelDeSolvencia,"
                    sSQL = sSQL & "Observaciones,DiaInicioVacaciones,MesInicioVacaciones,DiaFinVacaciones,MesFinVacaciones,CodigoArticuloSegunCliente,"
                    sSQL = sSQL & "CodigoProveedorSegunCliente,Portes,AgenciaDeTransporte,FormaDePago,DiaDePago1,DiaDePago2,EntidadParaCobro,DomicilioAgenciaCobro,"
                    sSQL = sSQL & "CodigoPostalCobro,PoblacionCobro,CodigoDeCuenta,CuentaContable,CuentaContableVentas,CuentaContableCartera,Web,Email1,Email2,"
                    ' Imagen sits between Idioma and BancoHabitual in this list, and its value
                    ' block sits at the same position below. Moving only one of the two would put
                    ' the @Imagen placeholder under the wrong column.
                    sSQL = sSQL & "LimiteDeRiesgo,Intracomunitario,FechaAlta,Divisa,Serie,Financiacion,Pais,Provincia,Zona,Grupo,FechaBaja,Idioma,Imagen,BancoHabitual,"
                    sSQL = sSQL & "ClienteGenerico,CentroCoste,Programa,Nacional,MostrarNotaDocumento,Bloqueado,AgruparFacturacionSuPedido,EsGrupo,ForzarEnFactura,"
                    sSQL = sSQL & "Tienda,ClientesExtendidoFecha1,ClientesExtendidoFecha2,ClientesExtendidoFecha3,ClientesExtendidoObservaciones1,"
                    sSQL = sSQL & "ClientesExtendidoObservaciones2,ClientesExtendidoObservaciones3,ClientesExtendidoNombre1,ClientesExtendidoNombre2,"
                    sSQL = sSQL & "ClientesExtendidoNombre3,ClientesExtendidoNombreEx1,ClientesExtendidoNombreEx2,ClientesExtendidoNumerador1,ClientesExtendidoNumerador2,"
                    sSQL = sSQL & "ClientesExtendidoNumerador3,ClientesExtendidoAcumulado1,ClientesExtendidoAcumulado2,ClientesExtendidoAcumulado3,ClientesExtendidoBooleano1,"
                    sSQL = sSQL & "ClientesExtendidoBooleano2,ClientesExtendidoBooleano3,VgeComunicacion,TarjetaFidelizacion,GenerarChequeRegalo,MultiplicadorPuntos,"
                    sSQL = sSQL & "FacturaElectronica,TipoCalculoPortes,NumeroDeCopiasAlbaran,AEAT_NIFRepresentanteLegal,AEAT_TipoDocIdentificativo,AEAT_ClaveOperacion,"
                    ' The parenthesis here closes the column list only. The VALUES list is closed
                    ' by the ActivacionADiasPago block at the very end.
                    sSQL = sSQL & "DocumentosElectronicos,UsarIBAN,Activacion60,Activacion75,Activacion85,ActivacionADiasPago)"
                    ' The store's customer code is the requested head-office id, so both sides
                    ' share the same code. The address copy and the audit entry below rely on that
                    ' same number.
                    sSQL = sSQL & " VALUES ( " & iCliente & ","

                    ' Text columns all follow one pattern. DBNull becomes SQL null. Anything else
                    ' becomes an N'' literal with each single quote doubled, and the N prefix
                    ' keeps non-Latin characters intact.
                    If ds.Tables(0).Rows(0)("Nombre") Is DBNull.Value Then
                        ' A null Nombre stays SQL NULL in the store. It is not turned into an
                        ' empty string.
                        sSQL = sSQL & "null,"
                    Else
                        ' Replace receives the row value as an Object and turns it into text
                        ' before doubling the quotes. Example: O'Brien becomes N'O''Brien', so the
                        ' apostrophe stays inside the literal and does not end it.
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Nombre"), "'", "''") & "',"
                    End If


                    ' RazonSocial follows the same text rule. An empty string from head office is
                    ' not DBNull, so it arrives as N'' rather than null.
                    If ds.Tables(0).Rows(0)("RazonSocial") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("RazonSocial"), "'", "''") & "',"
                    End If


                    ' This is the address column of the customer row itself. The base address
                    ' record in DireccionesVarias is copied later from its own head-office query,
                    ' and the two are never compared.
                    If ds.Tables(0).Rows(0)("Domicilio") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Domicilio"), "'", "''") & "',"
                    End If

                    ' Postal codes go through the text rule, so a code with leading zeros such as
                    ' 08001 keeps every digit, because the value travels as a quoted literal.
                    If ds.Tables(0).Rows(0)("CodigoPostal") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CodigoPostal"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Poblacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Poblacion"), "'", "''") & "',"
                    End If

                    ' The tax id is copied exactly as head office holds it, apart from the quote
                    ' doubling. No format check is made here.
                    If ds.Tables(0).Rows(0)("CIF") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CIF"), "'", "''") & "',"
                    End If
                    ' Flag columns never receive null. DBNull becomes 0, and any other value goes
                    ' through CBool and is written as 1 or 0.
                    If ds.Tables(0).Rows(0)("Exportacion") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        ' CBool follows Visual Basic conversion rules. True or any nonzero number
                        ' gives 1, and False or 0 gives 0. Text that is neither a boolean word nor
                        ' a number throws InvalidCastException, which ends the whole import in the
                        ' general catch.
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("Exportacion")) = True, 1, 0) & ","
                    End If
                    ' Phone numbers stay text, so prefixes such as +34, spaces and dashes reach
                    ' the store unchanged.
                    If ds.Tables(0).Rows(0)("Telefono1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Telefono1"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Telefono2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Telefono2"), "'", "''") & "',"
                    End If
                    ' Fax is the 11th column. The next block, Vendedor, is the first one written
                    ' as a bare number.
                    If ds.Tables(0).Rows(0)("Fax") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Fax"), "'", "''") & "',"
                    End If

                    ' Numeric columns are written unquoted through ValorNumericoSQL, so a value
                    ' that is not a finite number aborts the whole import here.
                    If ds.Tables(0).Rows(0)("Vendedor") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' Example: a Vendedor of 7 appends 7, with no quotes. A value that
                        ' ValorNumericoSQL cannot parse, such as the text abc, throws there before
                        ' anything is executed.
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("Vendedor")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("Ruta") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' Ruta is quoted, although the Vendedor value just before it is written as
                        ' a number. The encoding for each column is fixed in this code and not
                        ' read from the data, so a change of column type at either end has to be
                        ' matched here by hand.
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Ruta"), "'", "''") & "',"
                    End If

                    ' A customer marked obsolete is still imported. The flag is only copied, and
                    ' nothing here acts on it.
                    If ds.Tables(0).Rows(0)("ClienteObsoleto") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("ClienteObsoleto")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("TipoDeCliente") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("TipoDeCliente"), "'", "''") & "',"
                    End If

                    ' Tarifa is copied as text. Nothing here checks that a rate with that value
                    ' exists in the store.
                    If ds.Tables(0).Rows(0)("Tarifa") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Tarifa"), "'", "''") & "',"
                    End If

                    ' RecargoEnElIva, ExentoDeIva and VentasConIvaIncluido are copied
                    ' independently of each other. No combination of them is checked or adjusted
                    ' here.
                    If ds.Tables(0).Rows(0)("RecargoEnElIva") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("RecargoEnElIva")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ExentoDeIva") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("ExentoDeIva")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("VentasConIvaIncluido") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("VentasConIvaIncluido")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("TipoFacturacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("TipoFacturacion"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("FacturaPorAlbaran") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("FacturaPorAlbaran")) = True, 1, 0) & ","
                    End If

                    ' A copy count of 2 appends 2,. A null count stays null and is not given a
                    ' default number, which differs from the flag columns, where DBNull becomes 0.
                    If ds.Tables(0).Rows(0)("NumeroDeCopiasFactura") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("NumeroDeCopiasFactura")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("FacturacionPorCentros") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("FacturacionPorCentros")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("AlbaranValorado") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("AlbaranValorado")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("SuministroTotal") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("SuministroTotal")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("Descuento1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' Example, with a comma as the application's decimal separator: a discount
                        ' of 7,25 comes out of CStr as 7,25, ValorNumericoSQL turns it into 7.25,
                        ' and the statement receives 7.25 unquoted.
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("Descuento1")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("Descuento2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("Descuento2")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("DescuentoPp") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("DescuentoPp")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("NivelDeSolvencia") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("NivelDeSolvencia"), "'", "''") & "',"
                    End If

                    ' Free text may contain line breaks and quotes. Only single quotes are
                    ' changed, so line breaks are written into the literal as they are.
                    If ds.Tables(0).Rows(0)("Observaciones") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Observaciones"), "'", "''") & "',"
                    End If

                    ' The four holiday fields are copied as separate numbers. Nothing here checks
                    ' that a day and a month form a real date, so day 31 with month 2 is written
                    ' as given.
                    If ds.Tables(0).Rows(0)("DiaInicioVacaciones") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("DiaInicioVacaciones")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("MesInicioVacaciones") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("MesInicioVacaciones")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("DiaFinVacaciones") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("DiaFinVacaciones")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("MesFinVacaciones") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("MesFinVacaciones")) & ","
                    End If

                    ' Although its name sits among code-like fields, this column follows the flag
                    ' rule. A DBNull becomes 0, not null, and any value goes through CBool.
                    If ds.Tables(0).Rows(0)("CodigoArticuloSegunCliente") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("CodigoArticuloSegunCliente")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("CodigoProveedorSegunCliente") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CodigoProveedorSegunCliente"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Portes") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Portes"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("AgenciaDeTransporte") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("AgenciaDeTransporte"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("FormaDePago") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("FormaDePago"), "'", "''") & "',"
                    End If

                    ' Payment days are numeric. A value of 30 appends 30,, and a null leaves the
                    ' column empty, which is different from day 0.
                    If ds.Tables(0).Rows(0)("DiaDePago1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("DiaDePago1")) & ","
                    End If
                    If ds.Tables(0).Rows(0)("DiaDePago2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("DiaDePago2")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("EntidadParaCobro") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("EntidadParaCobro"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("DomicilioAgenciaCobro") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("DomicilioAgenciaCobro"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("CodigoPostalCobro") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CodigoPostalCobro"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("PoblacionCobro") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("PoblacionCobro"), "'", "''") & "',"
                    End If

                    ' Account codes stay text, so leading zeros and any embedded letters are kept
                    ' exactly.
                    If ds.Tables(0).Rows(0)("CodigoDeCuenta") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CodigoDeCuenta"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("CuentaContable") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CuentaContable"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("CuentaContableVentas") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CuentaContableVentas"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("CuentaContableCartera") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CuentaContableCartera"), "'", "''") & "',"
                    End If

                    ' The row is read as "web" while the column list says Web. DataRow lookup by
                    ' name falls back to a case-insensitive match, so both refer to the same
                    ' column as long as no two columns differ only in case.
                    If ds.Tables(0).Rows(0)("web") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("web"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Email1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Email1"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Email2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Email2"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("LimiteDeRiesgo") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' A limit of 1500000 comes back from ValorNumericoSQL as the same text. If
                        ' CStr produces exponent form, as it can for a large Double such as 1E+20,
                        ' the text still parses and is written as 1E+20, which SQL reads as a
                        ' float literal.
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("LimiteDeRiesgo")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("Intracomunitario") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("Intracomunitario")) = True, 1, 0) & ","
                    End If

                    ' CDate keeps a Date value as it is and parses text under the current culture.
                    ' A value that cannot be read as a date throws and ends the import in the
                    ' general catch.
                    If ds.Tables(0).Rows(0)("FechaAlta") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' Style 103 reads day/month/year, so FechaAlta is written out with the
                        ' day first.
                        sSQL = sSQL & "CONVERT(Datetime,'" & FechaEstilo103(CDate(ds.Tables(0).Rows(0)("FechaAlta"))) & "',103),"
                    End If

                    If ds.Tables(0).Rows(0)("Divisa") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Divisa"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Serie") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Serie"), "'", "''") & "',"
                    End If


                    If ds.Tables(0).Rows(0)("Financiacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("Financiacion")) & ","
                    End If

                    ' Pais, Provincia and Zona are copied as text without being checked against
                    ' any table in the store.
                    If ds.Tables(0).Rows(0)("Pais") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Pais"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Provincia") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Provincia"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Zona") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Zona"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Grupo") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("Grupo")) & ","
                    End If

                    ' A customer with a leaving date is still imported. The date is only copied.
                    If ds.Tables(0).Rows(0)("FechaBaja") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' Same day/month/year rule as FechaAlta.
                        sSQL = sSQL & "CONVERT(Datetime,'" & FechaEstilo103(CDate(ds.Tables(0).Rows(0)("FechaBaja"))) & "',103),"
                    End If


                    If ds.Tables(0).Rows(0)("Idioma") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Idioma"), "'", "''") & "',"
                    End If

                    ' The picture is binary and cannot be written into the statement text. Only a
                    ' placeholder is added here, and blnImagen sends the statement down the
                    ' parameterised path below.
                    If ds.Tables(0).Rows(0)("Imagen") Is DBNull.Value Then
                        ' Writing null here leaves blnImagen False, so a customer without a
                        ' picture takes the VGSQL.ExecuteSQL path.
                        sSQL = sSQL & "null,"
                    Else
                        ' This placeholder name must match the parameter created in both branches
                        ' further down.
                        sSQL = sSQL & "@Imagen,"
                        ' The flag is set only here, right after the placeholder is added. The two
                        ' therefore always agree: @Imagen appears in the text exactly when a
                        ' parameter will be supplied for it.
                        blnImagen = True
                    End If

                    If ds.Tables(0).Rows(0)("BancoHabitual") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("BancoHabitual")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ClienteGenerico") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("ClienteGenerico")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("CentroCoste") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("CentroCoste"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Programa") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("Programa"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("Nacional") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("Nacional")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("MostrarNotaDocumento") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("MostrarNotaDocumento")) = True, 1, 0) & ","
                    End If

                    ' A blocked customer is still imported. The flag is written as 1, and nothing
                    ' in this routine refuses the customer because of it.
                    If ds.Tables(0).Rows(0)("Bloqueado") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("Bloqueado")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("AgruparFacturacionSuPedido") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("AgruparFacturacionSuPedido")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("EsGrupo") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("EsGrupo")) = True, 1, 0) & ","
                    End If


                    If ds.Tables(0).Rows(0)("ForzarEnFactura") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("ForzarEnFactura")) = True, 1, 0) & ","
                    End If


                    ' Tienda is copied from head office as a number. It is not replaced with any
                    ' value that belongs to the current store.
                    If ds.Tables(0).Rows(0)("Tienda") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("Tienda")) & ","
                    End If

                    ' Unlike FechaAlta and FechaBaja, these extended dates go in as plain N'' text
                    ' with no style number. The database's own string-to-date rules decide how
                    ' they are read.
                    If ds.Tables(0).Rows(0)("ClientesExtendidoFecha1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' If head office returns these values as Date values, Replace turns them
                        ' into text using the current culture first. The text that reaches SQL
                        ' therefore depends on the local date format.
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoFecha1"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoFecha2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoFecha2"), "'", "''") & "',"
                    End If


                    If ds.Tables(0).Rows(0)("ClientesExtendidoFecha3") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoFecha3"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoObservaciones1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoObservaciones1"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoObservaciones2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoObservaciones2"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoObservaciones3") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoObservaciones3"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoNombre1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoNombre1"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoNombre2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoNombre2"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoNombre3") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoNombre3"), "'", "''") & "',"
                    End If


                    If ds.Tables(0).Rows(0)("ClientesExtendidoNombreEx1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoNombreEx1"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoNombreEx2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("ClientesExtendidoNombreEx2"), "'", "''") & "',"
                    End If

                    ' The three numerators and three accumulators all go through ValorNumericoSQL.
                    ' One value that cannot be parsed in any of them aborts the whole customer,
                    ' not just that column.
                    If ds.Tables(0).Rows(0)("ClientesExtendidoNumerador1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("ClientesExtendidoNumerador1")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoNumerador2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("ClientesExtendidoNumerador2")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoNumerador3") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("ClientesExtendidoNumerador3")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoAcumulado1") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("ClientesExtendidoAcumulado1")) & ","
                    End If


                    If ds.Tables(0).Rows(0)("ClientesExtendidoAcumulado2") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("ClientesExtendidoAcumulado2")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoAcumulado3") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("ClientesExtendidoAcumulado3")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoBooleano1") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("ClientesExtendidoBooleano1")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoBooleano2") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("ClientesExtendidoBooleano2")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("ClientesExtendidoBooleano3") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("ClientesExtendidoBooleano3")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("VgeComunicacion") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("VgeComunicacion")) = True, 1, 0) & ","
                    End If

                    ' The loyalty card number is text, so a long card number keeps every digit and
                    ' is not limited by numeric precision.
                    If ds.Tables(0).Rows(0)("TarjetaFidelizacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("TarjetaFidelizacion"), "'", "''") & "',"
                    End If

                    If ds.Tables(0).Rows(0)("GenerarChequeRegalo") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("GenerarChequeRegalo")) = True, 1, 0) & ","
                    End If


                    If ds.Tables(0).Rows(0)("MultiplicadorPuntos") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' Example: a multiplier of 1,5 with a comma as separator is written as
                        ' 1.5. With a dot as separator, the value passes through unchanged.
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("MultiplicadorPuntos")) & ","
                    End If


                    If ds.Tables(0).Rows(0)("FacturaElectronica") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("FacturaElectronica")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("TipoCalculoPortes") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("TipoCalculoPortes"), "'", "''") & "',"
                    End If


                    If ds.Tables(0).Rows(0)("NumeroDeCopiasAlbaran") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("NumeroDeCopiasAlbaran")) & ","
                    End If


                    If ds.Tables(0).Rows(0)("AEAT_NIFRepresentanteLegal") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(ds.Tables(0).Rows(0)("AEAT_NIFRepresentanteLegal"), "'", "''") & "',"
                    End If

                    ' AEAT_TipoDocIdentificativo and AEAT_ClaveOperacion are written as bare
                    ' numbers, while the representative's tax id just before them is written as
                    ' quoted text.
                    If ds.Tables(0).Rows(0)("AEAT_TipoDocIdentificativo") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("AEAT_TipoDocIdentificativo")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("AEAT_ClaveOperacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & ValorNumericoSQL(ds.Tables(0).Rows(0)("AEAT_ClaveOperacion")) & ","
                    End If

                    If ds.Tables(0).Rows(0)("DocumentosElectronicos") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("DocumentosElectronicos")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("UsarIBAN") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("UsarIBAN")) = True, 1, 0) & ","
                    End If

                    ' The three Activacion flags and ActivacionADiasPago are independent 0/1
                    ' values. Nothing here limits how many of them may be set at once.
                    If ds.Tables(0).Rows(0)("Activacion60") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("Activacion60")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("Activacion75") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("Activacion75")) = True, 1, 0) & ","
                    End If

                    If ds.Tables(0).Rows(0)("Activacion85") Is DBNull.Value Then
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("Activacion85")) = True, 1, 0) & ","
                    End If

                    ' Last value: it closes the VALUES list instead of adding a comma.
                    If ds.Tables(0).Rows(0)("ActivacionADiasPago") Is DBNull.Value Then
                        ' A DBNull last flag ends the statement with 0), which completes the list
                        ' of 112 values.
                        sSQL = sSQL & "0)"
                    Else
                        sSQL = sSQL & IIf(CBool(ds.Tables(0).Rows(0)("ActivacionADiasPago")) = True, 1, 0) & ")"
                    End If

                    ' With a picture the statement needs a parameter, so it runs on its own
                    ' connection instead of through VGSQL.ExecuteSQL. A failure there shows a
                    ' message and returns False before any address is copied.
                    If blnImagen = True Then
                        ' blnSQLCompac chooses between SQL Server and SQL Server Compact. The two
                        ' providers need different connection strings and command types but take
                        ' the same statement text.
                        If Aplicacion.blnSQLCompac = False Then

                            ' Built from ConnectionParams with SQL authentication and a 120-second
                            ' connect timeout.
                            Dim ConnectionString As String = "Initial Catalog= " & ConnectionParams.Database & ";Data Source=" & ConnectionParams.Server & ";User Id=" & ConnectionParams.User & ";Pwd=" & ConnectionParams.Pwd & " ;Connect Timeout=120"

                            ' The connection object is created before the inner Try. A malformed
                            ' connection string therefore throws straight to the general catch and
                            ' shows the message without the word imagen.
                            Dim MyConnexionObject As New SqlConnection(ConnectionString)
                            Try
                                ' Opening inside the inner Try means a server that cannot be
                                ' reached is reported with the picture-specific message, and the
                                ' function returns False.
                                MyConnexionObject.Open()
                                ' The Using disposes the command as soon as the statement has run.
                                ' The connection is released separately, in the Finally.
                                Using cmdimagen As New SqlCommand(sSQL, MyConnexionObject)
                                ' Sent as SqlDbType.Image so the picture bytes are stored in the
                                ' Imagen column as they arrived.
                                Dim Param As New SqlParameter("@Imagen", SqlDbType.Image)
                                ' The value is passed exactly as the web service returned it in
                                ' the row.
                                Param.Value = ds.Tables(0).Rows(0)("Imagen")
                                cmdimagen.Parameters.Add(Param)
                                ' This runs the whole INSERT with only @Imagen bound. Every other
                                ' value is already literal text inside sSQL.
                                cmdimagen.ExecuteNonQuery()
                                End Using

                            Catch exc As Exception
                                MsgBox("Error dando de alta el cliente en la tienda imagen: " & exc.Message)
                                ' The Finally still runs before this Return completes, so the
                                ' connection is disposed on the failure path as well.
                                Return False
                            Finally
                                ' Runs on success and on failure. After a success, control
                                ' continues to the address copy.
                                MyConnexionObject.Dispose()
                            End Try

                        Else

                            ' For SQL Server Compact, ConnectionParams.Database is used as the
                            ' data source, with the same password. There is no server or user in
                            ' this string.
                            Dim ConnectionStringCE As String = "Data Source=" & ConnectionParams.Database & "; Password =" & ConnectionParams.Pwd
                            ' Created before the inner Try, as on the SQL Server path, so a
                            ' failure in the constructor ends in the general catch.
                            Dim MyConnexionObjectCE As New SqlServerCe.SqlCeConnection(ConnectionStringCE)
                            Try
                                ' For this provider, Data Source names the database file, so
                                ' opening it reaches that file rather than a server.
                                MyConnexionObjectCE.Open()
                                Dim cmdimagen As New SqlServerCe.SqlCeCommand(sSQL, MyConnexionObjectCE)
                                ' The Compact parameter uses the same SqlDbType.Image and the same
                                ' @Imagen name, so both providers bind the picture in the same
                                ' way.
                                Dim Param As New SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)
                                Param.Value = ds.Tables(0).Rows(0)("Imagen")
                                cmdimagen.Parameters.Add(Param)
                                cmdimagen.ExecuteNonQuery()

                            Catch exc As Exception
                                MsgBox("Error dando de alta el cliente en la tienda imagen: " & exc.Message)
                                ' The customer row was not inserted on this path, and the address
                                ' step is skipped because the function returns here.
                                Return False
                            Finally
                                MyConnexionObjectCE.Dispose()
                            End Try

                        End If

                    Else
                        ' Without a picture the statement has no parameters, so it goes through
                        ' the shared helper.
                        VGSQL.ExecuteSQL(sSQL, False, True)
                    End If

                    'Alta de la direccion base del cliente
                    Dim dt As DataTable = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM DireccionesVarias WHERE Tipo='Cliente' AND ValorTipo=" & iCliente & " AND EsBase=1").Tables(0)
                    ' The main address is read from head office, not from the store. It is the row
                    ' of type 'Cliente' whose ValorTipo is this customer code and whose EsBase is
                    ' 1, and only the first such row is copied. With no such row, the customer
                    ' stays without an address and no audit entry is written, yet the method still
                    ' returns True.
                    If Not dt Is Nothing Then
                        ' An empty table skips the whole address step. A result with no tables
                        ' would instead throw at .Tables(0) above and end in the general catch,
                        ' after the customer row has already been inserted.
                        If dt.Rows.Count > 0 Then
                            'miro si la direccion esta en la central
                            sSQL = "INSERT INTO DireccionesVarias (Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Movil,Fax,Empresa,Email,Pais,Tipo,ValorTipo,EsBase)"
                            ' ID is left out of the column list. It gets its value from the UPDATE
                            ' that follows the insert.
                            sSQL = sSQL & " VALUES ( "

                            ' Address values are read from dt, not from ds, and follow the same
                            ' text rule as the customer columns. All ten copied address columns
                            ' are text, and only the last three values are fixed.
                            If dt.Rows(0)("Nombre") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Nombre"), "'", "''") & "',"
                            End If

                            If dt.Rows(0)("Domicilio") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Domicilio"), "'", "''") & "',"
                            End If

                            If dt.Rows(0)("CodigoPostal") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("CodigoPostal"), "'", "''") & "',"
                            End If

                            If dt.Rows(0)("Poblacion") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Poblacion"), "'", "''") & "',"
                            End If

                            If dt.Rows(0)("Telefono1") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Telefono1"), "'", "''") & "',"
                            End If

                            ' Movil exists only in the address column list. The customer insert
                            ' above has no column of that name.
                            If dt.Rows(0)("Movil") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Movil"), "'", "''") & "',"
                            End If

                            If dt.Rows(0)("Fax") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Fax"), "'", "''") & "',"
                            End If

                            If dt.Rows(0)("Empresa") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Empresa"), "'", "''") & "',"
                            End If

                            ' The address has a single Email column, separate from the Email1 and
                            ' Email2 columns copied for the customer.
                            If dt.Rows(0)("Email") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Email"), "'", "''") & "',"
                            End If

                            ' Pais is the last value copied from the address row. After it come
                            ' the three fixed values for Tipo, ValorTipo and EsBase.
                            If dt.Rows(0)("Pais") Is DBNull.Value Then
                                sSQL = sSQL & "null,"
                            Else
                                sSQL = sSQL & "N'" & Replace(dt.Rows(0)("Pais"), "'", "''") & "',"
                            End If

                            ' These fixed values are exactly what the following UPDATE filters on.
                            ' Changing one here means changing that WHERE clause too.
                            sSQL = sSQL & "'Cliente'," & iCliente & ",1)"
                            ' After this insert, the UPDATE below copies the head-office Id onto
                            ' the row, so every store uses the same address id. Its WHERE clause
                            ' matches only by customer and EsBase, so it assumes the store holds
                            ' no other base address for this customer.
                            VGSQL.ExecuteSQL(sSQL, False, True)


                            'Actualizo el ID de la direccion para que sea el mismo en todas las tiendas
                            VGSQL.ExecuteSQL("UPDATE DireccionesVarias SET ID=" & ValorNumericoSQL(dt.Rows(0)("Id")) & " WHERE Tipo='Cliente' AND ValorTipo=" & iCliente & " AND EsBase=1", False, True)
                            ' Writes an "A" audit entry keyed by "ID" and the customer code, under
                            ' the translated, upper-cased list caption from frmSeleccionClientes.
                            ' This runs only when a base address was copied.
                            Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmSeleccionClientes", "Lista_lblLista", False).ToUpper, "ID", iCliente, "A")
                        End If
                    End If
                    ' Reached once the customer row is inserted, whether or not an address was
                    ' found.
                    Return True
                Else
                    ' Shown when head office returns no row for this customer.
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " Cliente no encontrado en la central.", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' No write has happened on this path, so returning False leaves the store
                    ' exactly as it was.
                    Return False
                End If
            Catch ex As Exception
                ' Catches any failure, from the web service, from ValorNumericoSQL or from the
                ' address copy. A failure after the customer insert leaves that row in place,
                ' since nothing here removes it. A later retry therefore starts with that customer
                ' already present in the store.
                MsgBox("Error dando de alta el cliente en la tienda: " & ex.Message)
                ' From False alone, a caller cannot tell which step failed. Only the message text
                ' differs: it has the imagen wording for the picture path and this general wording
                ' otherwise.
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Turns a value from head office into a bare SQL numeric literal. The application's
        ''' decimal separator becomes a dot, and the result must parse as an invariant-culture
        ''' number. Otherwise a FormatException reaches the caller's catch and the whole import
        ''' returns False. Example: with "," as the separator, 12,5 becomes "12.5". But 1.234,5
        ''' becomes "1.234.5", which fails to parse because NumberStyles.Float allows no group
        ''' separators.
        ''' </summary>
        Private Shared Function ValorNumericoSQL(ByVal valor As Object) As String
            ' CStr follows the current culture, which is why the application's own decimal
            ' separator, not a fixed comma, is the one swapped out.
            Dim texto As String = Replace(CStr(valor), Aplicacion.sSeparadorDecimales, ".")
            ' NumberStyles.Float allows leading and trailing spaces, a leading sign, one decimal
            ' point and an exponent, but no thousands separator or currency symbol. Examples:
            ' -3.75 passes, 1E+20 passes, and 1,000 fails whenever the comma is not the
            ' application's decimal separator.
            Dim numero As Double = Double.Parse(texto, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
            ' Invariant parsing accepts "NaN" and "Infinity" as text. Neither is a valid SQL
            ' number, so both are refused here as well.
            If Double.IsNaN(numero) OrElse Double.IsInfinity(numero) Then
                ' The exception message is the rejected text itself. The general catch in
                ' AltaClienteDesdeCentral shows it after its own prefix, so for "Infinity" the
                ' user sees that word at the end of the error message.
                Throw New FormatException(texto)
            End If
            ' The checked text is returned rather than the parsed Double, so decimal digits reach
            ' SQL exactly as written and never pass through binary floating point.
            Return texto.Trim()
        End Function

    End Class

End Namespace
