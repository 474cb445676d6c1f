' Sets up a client database. It reads the client's Clientes row and its Paises row from the
' central database named by AppSettings cnsWebDB, then runs a long series of UPDATE statements
' against the client's own database, taken from Aplicacion.CadenaDeConexion. CodISO2 from Paises
' drives the language texts and payment labels, CodISO3 drives the currency symbol and formats,
' and the client's Pais code drives the IvaEmpresa rates. Every statement runs on its own with no
' transaction, so an exception stops the sequence part-way and leaves the earlier updates in
' place. The method returns the error message as a string, or an empty string.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web.Script.Services
Imports System.Web
Imports System.Data
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region " Inicializar base de datos "

    ''' <summary>
    ''' The Long client id does two jobs: it finds the Clientes row by CodigoDeCliente in the
    ''' central database, and it picks the target connection string. The method has no credential
    ''' header.
    ''' </summary>
    <WebMethod()> _
    Public Function InicializarBaseDeDatos(ByVal IdClienteSydeRel As Long) As String
        ' CnCentral holds Clientes and Paises and is only read. CnTelviza is the client database,
        ' and it receives every UPDATE.
        Dim CnCentral As String = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")
        Dim CnTelviza As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' Both connections start out as empty objects, so the Close calls after the Try still work
        ' if opening fails before they are replaced.
        Dim CnCentralSQL As New SqlClient.SqlConnection
        Dim CnTelvizaSQL As New SqlClient.SqlConnection
        Dim Msg As String = ""
        Try
            CnCentralSQL = Aplicacion.AbrirConexion(CnCentral)
            CnTelvizaSQL = Aplicacion.AbrirConexion(CnTelviza)

            ' IdClienteSydeRel is a Long, so it goes into the WHERE clause with no quoting.
            Dim DT As DataTable = Aplicacion.ExecuteSQL2DT(CnCentralSQL, "SELECT * FROM Clientes WHERE CodigoDeCliente=" & IdClienteSydeRel)

            ' Without a client row, nothing is written and an empty string is returned, the same
            ' result as a success.
            If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then
                Dim SQL As String = ""
                Dim DTCliente As DataTable = DT
                ' SQL collects the SET list without the "UPDATE Empresa SET" prefix, which is
                ' added just before running. The list always starts with WCliente, so it is never
                ' empty afterwards.
                SQL &= " WCliente=" & IdClienteSydeRel
                ' Text values are wrapped in N'...' with single quotes doubled, so accented
                ' characters are kept and a quote inside the data does not end the literal.
                If DTCliente.Rows(0).Item("Nombre") IsNot DBNull.Value Then SQL &= ", Nombre=N'" & Replace(DTCliente.Rows(0).Item("Nombre"), "'", "''") & "'"
                If DTCliente.Rows(0).Item("ClientesExtendidoNombre3") IsNot DBNull.Value Then
                    ' After the WCliente start this length check is always true, so each optional
                    ' field is preceded by exactly one comma.
                    If SQL.Length > 0 Then SQL &= ","
                    SQL &= " Divisa=N'" & Replace(DTCliente.Rows(0).Item("ClientesExtendidoNombre3"), "'", "''") & "'"
                End If
                If DTCliente.Rows(0).Item("Pais") IsNot DBNull.Value Then
                    If SQL.Length > 0 Then SQL &= ","
                    SQL &= " Pais=N'" & Replace(DTCliente.Rows(0).Item("Pais"), "'", "''") & "'"
                End If
                If SQL.Length > 0 Then SQL &= ","
                ' EjercicioActual takes its year from Ahora for this client, not from the server
                ' clock directly.
                SQL &= " EjercicioActual=" & Ahora(IdClienteSydeRel).Year
                ' UrlWS, UsuarioWS and PasswordWS are written only when
                ' ClientesExtendidoObservaciones2 has a value. The user becomes VGE_ plus the id
                ' (client 42 gets VGE_42), and the password is a fixed prefix plus the id.
                ' ComprobarCredenciales later compares these columns with the SOAP header. Without
                ' the field, the stored values stay.
                If DTCliente.Rows(0).Item("ClientesExtendidoObservaciones2") IsNot DBNull.Value Then
                    If SQL.Length > 0 Then SQL &= ","
                    SQL &= " UrlWS='" & Replace(DTCliente.Rows(0).Item("ClientesExtendidoObservaciones2"), "'", "''") & "',"
                    SQL &= " UsuarioWS='" & "VGE_" & IdClienteSydeRel.ToString & "',"
                    SQL &= " PasswordWS='" & "PASSWORD_PREFIX_" & IdClienteSydeRel.ToString & "'"
                End If
                If DTCliente.Rows(0).Item("Domicilio") IsNot DBNull.Value Then
                    If SQL.Length > 0 Then SQL &= ","
                    SQL &= " Domicilio=N'" & Replace(DTCliente.Rows(0).Item("Domicilio"), "'", "''") & "'"
                End If
                If DTCliente.Rows(0).Item("CodigoPostal") IsNot DBNull.Value Then
                    If SQL.Length > 0 Then SQL &= ","
                    SQL &= " CodigoPostal=N'" & Replace(DTCliente.Rows(0).Item("CodigoPostal"), "'", "''") & "'"
                End If
                If DTCliente.Rows(0).Item("Poblacion") IsNot DBNull.Value Then
                    If SQL.Length > 0 Then SQL &= ","
                    SQL &= " Poblacion=N'" & Replace(DTCliente.Rows(0).Item("Poblacion"), "'", "''") & "'"
                End If
                If DTCliente.Rows(0).Item("Telefono1") IsNot DBNull.Value Then
                    If SQL.Length > 0 Then SQL &= ","
                    SQL &= " Telefono1=N'" & Replace(DTCliente.Rows(0).Item("Telefono1"), "'", "''") & "'"
                End If
                If DTCliente.Rows(0).Item("Email1") IsNot DBNull.Value Then
                    If SQL.Length > 0 Then SQL &= ","
                    SQL &= " Email1=N'" & Replace(DTCliente.Rows(0).Item("Email1"), "'", "''") & "'"
                End If
                If SQL.Length > 0 Then SQL &= ","
                ' ZonaHoraria takes this server's TimeZoneInfo.Local display name and
                ' DiferenciaHoraria a fixed 60 at company level. The store-level values are set
                ' later from ClientesExtendidoNombreEx1.
                SQL &= " ZonaHoraria='" & TimeZoneInfo.Local.DisplayName & "',"
                SQL &= "DiferenciaHoraria=" & 60
                ' The country is looked up by the client's Pais code. A missing country throws
                ' before the Empresa UPDATE runs, so in that case the client database receives no
                ' writes at all.
                Dim DTPais As DataTable = Aplicacion.ExecuteSQL2DT(CnCentralSQL, "SELECT * FROM Paises WHERE Pais=N'" & Replace(DTCliente.Rows(0).Item("Pais").ToString, "'", "''") & "'")
                If DTPais Is Nothing OrElse DTPais.Rows.Count = 0 Then Throw New Exception("País no encontrado")

                ' From here on DTPais has at least one row, and only its first row is used.
                If Not DTPais Is Nothing AndAlso DTPais.Rows.Count > 0 Then
                    ' CodISO2 sets the company's Idioma and the tax label. A DBNull code skips
                    ' both, and also the comma that would precede them.
                    If DTPais.Rows(0).Item("CodISO2") IsNot DBNull.Value Then
                        If SQL.Length > 0 Then SQL &= ","
                        SQL &= " Idioma='" & DTPais.Rows(0).Item("CodISO2") & "'"
                        ' Example: CodISO2 'FR' appends
                        ' Idioma='FR',WLiteralImpuestos='TVA',LiteralModelo='Produit'. Any code
                        ' not listed gets VAT and Item.
                        Select Case DTPais.Rows(0).Item("CodISO2")
                            ' ES, PT, CA and IT set only the IVA label, so LiteralModelo keeps its
                            ' existing value for them.
                            Case "ES", "PT", "CA", "IT"
                                SQL &= ",WLiteralImpuestos='IVA'"
                            Case "FR"
                                SQL &= ",WLiteralImpuestos='TVA',LiteralModelo='Produit'"
                            Case "EN"
                                SQL &= ",WLiteralImpuestos='TAX',LiteralModelo='Item'"
                            Case "DE"
                                SQL &= ",WLiteralImpuestos='MwSt',LiteralModelo='Produkt'"
                            Case "NL"
                                SQL &= ",WLiteralImpuestos='BTW',LiteralModelo='Product'"
                            Case Else
                                SQL &= ",WLiteralImpuestos='VAT',LiteralModelo='Item'"
                        End Select
                    End If
                    ' CodISO3 picks the date format, currency symbol and symbol format. EUR alone
                    ' gets day-first dates and '0.0#'. Every other currency gets month-first dates
                    ' and '#0.0'.
                    If DTPais.Rows(0).Item("CodISO3") IsNot DBNull.Value Then
                        If SQL.Length > 0 Then SQL &= ","
                        Select Case DTPais.Rows(0).Item("CodISO3")
                            Case "EUR"
                                ' These fragments start with no leading space, which reads fine
                                ' after the comma added just above.
                                SQL &= "WFormatoFecha='dd/MM/yyyy', WSimboloMonetario='€',WFormatoSimboloMonetario='0.0#'"
                            Case "GBP", "EGP"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='£',WFormatoSimboloMonetario='#0.0'"
                            Case "JPY"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='¥',WFormatoSimboloMonetario='#0.0'"
                            Case "USD", "COP", "ARS", "CLP", "MXN", "CAD", "HKD", "AUD", "CLP", "NZD", "SGD"
                                ' Only this dollar group also sets WDiaInicioSemana, to 'D'. Every
                                ' other currency keeps the stored week start.
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='$',WDiaInicioSemana='D',WFormatoSimboloMonetario='#0.0'"
                            Case "BGN", "LEV"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='Lv',WFormatoSimboloMonetario='#0.0'"
                            Case "INR"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='₹',WFormatoSimboloMonetario='#0.0'"
                            Case "AOA"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='Kz',WFormatoSimboloMonetario='#0.0'"
                            Case "ZAR"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='R',WFormatoSimboloMonetario='#0.0'"
                            Case "PHP"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='₱',WFormatoSimboloMonetario='#0.0'"
                            Case "PKR", "LKR"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='Rs',WFormatoSimboloMonetario='#0.0'"
                            Case "IDR"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='Rp',WFormatoSimboloMonetario='#0.0'"
                            Case "NGN"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='₦',WFormatoSimboloMonetario='#0.0'"
                            Case "AED"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='د.إ',WFormatoSimboloMonetario='#0.0'"
                            Case "BDT"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='৳',WFormatoSimboloMonetario='#0.0'"
                            Case "THB"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='฿',WFormatoSimboloMonetario='#0.0'"
                            Case "MYR"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='RM',WFormatoSimboloMonetario='#0.0'"
                            Case "NAD"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='N$',WFormatoSimboloMonetario='#0.0'"
                            Case "KRW"
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='₩',WFormatoSimboloMonetario='#0.0'"
                            ' An unlisted currency gets the generic currency sign ¤ with
                            ' month-first dates.
                            Case Else
                                SQL &= "WFormatoFecha='MM/dd/yyyy', WSimboloMonetario='¤',WFormatoSimboloMonetario='#0.0'"
                        End Select
                    End If

                    ' The guard tests the client's Pais, but the choice uses Pais from Paises.
                    ' Listed countries get ',' for thousands and '.' for decimals, and all others
                    ' get the reverse, so 'US' shows 1,234.56 and 'ES' shows 1.234,56.
                    If DTCliente.Rows(0).Item("Pais") IsNot DBNull.Value Then
                        If SQL.Length > 0 Then SQL &= ","
                        Select Case DTPais.Rows(0).Item("Pais")
                            Case "AU", "BW", "CA", "CN", "KP", "KR", "SV", "US", "PR", "PH", "GT", "HN", "HK", "IN", "IE", "IL", "JP", "MY", "MX", "NI", "NG", "NZ", "PA", "PK", "GB", "DO", "SG", "TW", "TH"
                                SQL &= "WSeparadorMiles=',', WSeparadorDecimales='.'"
                            Case Else
                                SQL &= "WSeparadorMiles='.', WSeparadorDecimales=','"
                        End Select
                    End If
                End If

                ' SQL already begins with a space, so this yields "UPDATE Empresa SET
                ' WCliente=...". There is no WHERE, so every Empresa row receives these values.
                SQL = "UPDATE Empresa SET" & SQL
                ' This is the first write to the client database. Every later statement depends on
                ' this one having succeeded, because an exception here skips them all.
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                ' The Tiendas updates have no WHERE, so every store takes the country's currency
                ' and then its language. Both columns are written again further down.
                If DTPais.Rows(0).Item("CodISO3") IsNot DBNull.Value Then
                    SQL = "UPDATE Tiendas SET Divisa='" & DTPais.Rows(0).Item("CodISO3") & "'"
                    Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                End If
                If DTPais.Rows(0).Item("CodISO2") IsNot DBNull.Value Then
                    SQL = "UPDATE Tiendas SET Idioma='" & DTPais.Rows(0).Item("CodISO2") & "'"
                    Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                End If

                If DTCliente.Rows(0).Item("ClientesExtendidoNombreEx1") IsNot DBNull.Value Then
                    ' The store time zone is the client's ClientesExtendidoNombreEx1. It is quoted
                    ' with quotes doubled for the text column, but passed unchanged to
                    ' ObtenerDiferenciaHoraria to compute DiferenciaHoraria.
                    SQL = "UPDATE Tiendas SET ZonaHoraria='" & Replace(DTCliente.Rows(0).Item("ClientesExtendidoNombreEx1"), "'", "''") & "', DiferenciaHoraria=" & ObtenerDiferenciaHoraria(DTCliente.Rows(0).Item("ClientesExtendidoNombreEx1"))
                    Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                End If

                ' Payment labels are set by CodISO2 for the fixed FormaDePago codes 11 to 15. A
                ' code missing from FormasDePago simply updates zero rows.
                If DTPais.Rows(0).Item("CodISO2") IsNot DBNull.Value Then
                    Select Case DTPais.Rows(0).Item("CodISO2")
                        Case "ES"
                            ' The ES branch relabels codes 11, 12, 14 and 15 but leaves code 13 as
                            ' stored. Every other branch sets code 13 as well.
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Efectivo' WHERE FormaDePago='11'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Tarjeta' WHERE FormaDePago='12'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Emitir vale' WHERE FormaDePago='14'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Vale' WHERE FormaDePago='15'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        Case "CA"
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Efectiu' WHERE FormaDePago='11'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Targeta' WHERE FormaDePago='12'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Emitre val' WHERE FormaDePago='14'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Val' WHERE FormaDePago='15'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='A crèdit' WHERE FormaDePago='13'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        Case "PT"
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Numerário' WHERE FormaDePago='11'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Cartão' WHERE FormaDePago='12'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Emitir um vale' WHERE FormaDePago='14'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Vale' WHERE FormaDePago='15'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='A crédito' WHERE FormaDePago='13'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        Case "FR"
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Comptant' WHERE FormaDePago='11'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Carte' WHERE FormaDePago='12'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Émettre un bon' WHERE FormaDePago='14'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Bon' WHERE FormaDePago='15'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Crédit' WHERE FormaDePago='13'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        Case "IT"
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Contanti' WHERE FormaDePago='11'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Carta' WHERE FormaDePago='12'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Generare buono' WHERE FormaDePago='14'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Buono' WHERE FormaDePago='15'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='A credito' WHERE FormaDePago='13'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        Case "DE"
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Effektivbestand' WHERE FormaDePago='11'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Karte' WHERE FormaDePago='12'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Schaffen gutschein' WHERE FormaDePago='14'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Gutschein' WHERE FormaDePago='15'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Kredit' WHERE FormaDePago='13'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        Case "NL"
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Cash' WHERE FormaDePago='11'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Creditkaart' WHERE FormaDePago='12'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Uitgifte van een voucher' WHERE FormaDePago='14'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Voucher' WHERE FormaDePago='15'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Credit' WHERE FormaDePago='13'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        ' Any other language, including 'EN', gets English payment labels.
                        Case Else
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Cash' WHERE FormaDePago='11'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Card' WHERE FormaDePago='12'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Issue a voucher' WHERE FormaDePago='14'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Voucher' WHERE FormaDePago='15'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FormasDePago SET DocumentoDePago='Credit' WHERE FormaDePago='13'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    End Select
                End If

                ' Only the listed currencies re-key their DesgloseMonetario rows. Other currencies
                ' leave the breakdown as it is.
                If DTPais.Rows(0).Item("CodISO3") IsNot DBNull.Value Then
                    Select Case DTPais.Rows(0).Item("CodISO3")
                        Case "EUR", "GBP", "JPY", "USD", "COP", "ARS", "CLP", "MXN", "CAD", "BGN", "LEV", "INR", "AOA"
                            ' Example: for EUR, the rows whose FormaDePago is 'EUR' become
                            ' FormaDePago '11', the same code whose label was just set above.
                            SQL = "UPDATE DesgloseMonetario SET FormadePago='11' WHERE FormaDePago='" & DTPais.Rows(0).Item("CodISO3") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                    End Select
                End If

                ' Default records are renamed by CodISO2. Each non-ES branch touches clients 10000
                ' and 10001, supplier 1, customer type 99, article families, tills, tariff 1,
                ' ConceptosCuentas, TiposMovimientoAlmacen and finally Vendedores. A row missing
                ' from any of these simply makes that UPDATE change nothing.
                If DTPais.Rows(0).Item("CodISO2") IsNot DBNull.Value Then
                    Select Case DTPais.Rows(0).Item("CodISO2")

                        Case "ES"
                            ' ES only changes seller names and sets their Pais, and no other table
                            ' is touched in this branch. 'Vendedor 1' becomes 'Empleado  1'
                            ' because the replacement text ends with a space.
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', 'Empleado '), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                        Case "CA"
                            ' CA renames clients 10000 and 10001 but, unlike FR, ZH, NL and the
                            ' default branch, writes no Pais, Idioma or Divisa to Clientes.
                            SQL = "UPDATE Clientes SET Nombre='Client botiga' WHERE CodigoDeCliente=10000"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Clientes SET Nombre='Client 10001' WHERE CodigoDeCliente=10001"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' Supplier 1 and customer type 99 are renamed by key, so the change
                            ' depends on those keys existing in the client database.
                            SQL = "UPDATE Proveedores SET Nombre='Proveïdor 1' WHERE CodigoDeProveedor=1"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeCliente SET Descripcion='Altres' WHERE TipoDeCliente='99'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                            ' REPLACE changes only the 'Familia' substring, so 'Familia 1' becomes
                            ' 'Família 1' and descriptions without that word stay as they are.
                            SQL = "UPDATE FamiliasDeArticulos SET Descripcion = REPLACE(Descripcion, 'Familia', 'Família')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' Till names change the same way, so 'Caja 1' becomes 'Caixa 1'.
                            SQL = "UPDATE Cajas SET NombreCaja = REPLACE(NombreCaja, 'Caja', 'Caixa')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' Tariff 1 also takes the country's CodISO3 currency here. The ES
                            ' branch has no TiposDeTarifa update, so there tariff 1 keeps its
                            ' stored currency.
                            SQL = "UPDATE TiposDeTarifa SET Comentario ='Precio 1', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "' WHERE Tarifa='1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' Every non-ES branch sets the same 25 IdConcepto codes: AB, AC, AP,
                            ' CA, CD, CO, DAC, DE, ET, FC, ID, SF, ST, SU, TK, GV1-GV4, GV9, PV,
                            ' CVEOT, IE, IB, IC and T1. A new concept must therefore be added to
                            ' each branch.
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Albarà client' WHERE IdConcepto='AB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bestreta' WHERE IdConcepto='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Albarà de proveïdor' WHERE IdConcepto='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Canvi' WHERE IdConcepto='CA'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Tancament de dia' WHERE IdConcepto='CD'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Cobrament' WHERE IdConcepto='CO'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Devolució bestreta' WHERE IdConcepto='DAC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Dèficit' WHERE IdConcepto='DE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Entrada traspàs' WHERE IdConcepto='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Factura' WHERE IdConcepto='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Inici de dia' WHERE IdConcepto='ID'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Sortida de fons' WHERE IdConcepto='SF'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Sortida traspàs' WHERE IdConcepto='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Superàvit' WHERE IdConcepto='SU'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ticket' WHERE IdConcepto='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despeses 1' WHERE IdConcepto='GV1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despeses 2' WHERE IdConcepto='GV2'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despeses 3' WHERE IdConcepto='GV3'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despeses 4' WHERE IdConcepto='GV4'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despeses 9' WHERE IdConcepto='GV9'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Pagament val' WHERE IdConcepto='PV'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Val altre botiga' WHERE IdConcepto='CVEOT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ingrés efectiu' WHERE IdConcepto='IE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ingrés a bancs' WHERE IdConcepto='IB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ingrés a central' WHERE IdConcepto='IC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Targetes banc' WHERE IdConcepto='T1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' Movement type labels are set for AC, AP, DI, EI, ER, ET, FC, FP,
                            ' MRCI, SR, SRI, ST and TK. This is the same list in each non-ES
                            ' branch.
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Albarà client' WHERE TipoDeMovimiento='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Albarà de proveïdor' WHERE TipoDeMovimiento='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Diferències Inventari' WHERE TipoDeMovimiento='DI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Entrada inventari' WHERE TipoDeMovimiento='EI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Entrada regularizac.' WHERE TipoDeMovimiento='ER'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Entrada traspàs' WHERE TipoDeMovimiento='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Factura' WHERE TipoDeMovimiento='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Factura Proveïdor' WHERE TipoDeMovimiento='FP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Moviment regularització per control inventari' WHERE TipoDeMovimiento='MRCI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Sortida regularizac.' WHERE TipoDeMovimiento='SR'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Sortida Regularització Inventari' WHERE TipoDeMovimiento='SRI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Sortida traspàs' WHERE TipoDeMovimiento='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Ticket' WHERE TipoDeMovimiento='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' The seller rename runs last in every branch and also writes the
                            ' client's Pais to all Vendedores rows.
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', 'Empleat'), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                        Case "PT"
                            ' PT sets name, country and language PT on client 10000. The next
                            ' statement writes the same country and language to every client
                            ' anyway. Client 10001 keeps its name, and Divisa is not set on
                            ' Clientes.
                            SQL = "UPDATE Clientes SET Nombre='Cliente loja'," & "Pais='" & DTCliente.Rows(0).Item("Pais") & "', Idioma='" & "PT' WHERE CodigoDeCliente=10000"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' There is no WHERE, so every client row, not only the defaults, gets
                            ' Pais and Idioma 'PT'.
                            SQL = "UPDATE Clientes SET Pais='" & DTCliente.Rows(0).Item("Pais") & "', Idioma='" & "PT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeCliente SET Descripcion='Outros' WHERE TipoDeCliente='99'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Proveedores SET Nombre='Fornecedor 1' WHERE CodigoDeProveedor=1"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' PT uses the same 'Família' and 'Caixa' replacements as CA.
                            SQL = "UPDATE FamiliasDeArticulos SET Descripcion = REPLACE(Descripcion, 'Familia', 'Família')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Cajas SET NombreCaja = REPLACE(NombreCaja, 'Caja', 'Caixa')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeTarifa SET Comentario ='Preço 1', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "' WHERE Tarifa='1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Nota de entrega' WHERE IdConcepto='AB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Avançar' WHERE IdConcepto='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Fornecedor nota de entrega' WHERE IdConcepto='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Alterar' WHERE IdConcepto='CA'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Dia de encerramento' WHERE IdConcepto='CD'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Coleção' WHERE IdConcepto='CO'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Antecipação de reembolso' WHERE IdConcepto='DAC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Déficit' WHERE IdConcepto='DE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Transferência de entrada' WHERE IdConcepto='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Fatura' WHERE IdConcepto='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Início do dia' WHERE IdConcepto='ID'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Saída de fundos' WHERE IdConcepto='SF'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Transferência de Partida' WHERE IdConcepto='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Excedente' WHERE IdConcepto='SU'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ticket' WHERE IdConcepto='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despesas 1' WHERE IdConcepto='GV1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despesas 2' WHERE IdConcepto='GV2'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despesas 3' WHERE IdConcepto='GV3'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despesas 4' WHERE IdConcepto='GV4'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Despesas 9' WHERE IdConcepto='GV9'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Pagamento comprovante' WHERE IdConcepto='PV'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Comprovante outra loja' WHERE IdConcepto='CVEOT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Renda em dinheiro' WHERE IdConcepto='IE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Renda banco' WHERE IdConcepto='IB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Renda central' WHERE IdConcepto='IC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Cartões bancários' WHERE IdConcepto='T1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Nota de entrega' WHERE TipoDeMovimiento='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Fornecedor nota de entrega' WHERE TipoDeMovimiento='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Diferenças de inventário' WHERE TipoDeMovimiento='DI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventário de entrada' WHERE TipoDeMovimiento='EI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Verifique regularizac.' WHERE TipoDeMovimiento='ER'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Transferência de entrada' WHERE TipoDeMovimiento='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Fatura' WHERE TipoDeMovimiento='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Fornecedor fatura' WHERE TipoDeMovimiento='FP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventário Movimento regularização controlado' WHERE TipoDeMovimiento='MRCI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Fora regularizac.' WHERE TipoDeMovimiento='SR'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventário Ajuste de saída' WHERE TipoDeMovimiento='SRI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Transferência de Partida' WHERE TipoDeMovimiento='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Ticket' WHERE TipoDeMovimiento='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', 'Empregado'), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                        ' FR, ZH, NL and the default branch follow one pattern. They rename
                        ' clients 10000 and 10001, then stamp every client with Pais, the branch's
                        ' language code and the CodISO3 currency.
                        Case "FR"
                            SQL = "UPDATE Clientes SET Nombre='Client magasin' WHERE CodigoDeCliente=10000"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Clientes SET Nombre='Client 10001' WHERE CodigoDeCliente=10001"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' This statement has no WHERE, so every client gets Pais, Idioma 'FR'
                            ' and the currency.
                            SQL = "UPDATE Clientes SET Pais='" & DTCliente.Rows(0).Item("Pais") & "', Idioma='FR', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeCliente SET Descripcion='Autres' WHERE TipoDeCliente='99'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Proveedores SET Nombre='Fournisseur 1' WHERE CodigoDeProveedor=1"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' Example: 'Familia 2' becomes 'Catégorie 2'.
                            SQL = "UPDATE FamiliasDeArticulos SET Descripcion = REPLACE(Descripcion, 'Familia', 'Catégorie')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Cajas SET NombreCaja = REPLACE(NombreCaja, 'Caja', 'Caisse')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeTarifa SET Comentario ='Prix 1', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "' WHERE Tarifa='1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Waybill' WHERE IdConcepto='AB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Avancer' WHERE IdConcepto='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Fournisseur envoi' WHERE IdConcepto='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Change' WHERE IdConcepto='CA'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Jour de fermeture' WHERE IdConcepto='CD'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ensembre' WHERE IdConcepto='CO'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Remboursement anticipation' WHERE IdConcepto='DAC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Déficit' WHERE IdConcepto='DE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Transfert entrée' WHERE IdConcepto='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Facture' WHERE IdConcepto='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Début de la journée' WHERE IdConcepto='ID'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Sortie de fonds' WHERE IdConcepto='SF'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Transfert départ' WHERE IdConcepto='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Excédent' WHERE IdConcepto='SU'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ticket' WHERE IdConcepto='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Dépenses 1' WHERE IdConcepto='GV1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Dépenses 2' WHERE IdConcepto='GV2'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Dépenses 3' WHERE IdConcepto='GV3'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Dépenses 4' WHERE IdConcepto='GV4'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Dépenses 9' WHERE IdConcepto='GV9'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Paiement bon' WHERE IdConcepto='PV'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bon un autre magasin' WHERE IdConcepto='CVEOT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Les revenus en espèces' WHERE IdConcepto='IE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Revenus bancaires' WHERE IdConcepto='IB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Revenus centrale' WHERE IdConcepto='IC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Les cartes bancaires' WHERE IdConcepto='T1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Waybill' WHERE TipoDeMovimiento='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Fournisseur envoi' WHERE TipoDeMovimiento='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Écarts inventaire' WHERE TipoDeMovimiento='DI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventaire entrée' WHERE TipoDeMovimiento='EI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Vérifiez regularizac.' WHERE TipoDeMovimiento='ER'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Transfert entrée' WHERE TipoDeMovimiento='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Facture' WHERE TipoDeMovimiento='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Facture fournisseur' WHERE TipoDeMovimiento='FP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Mouvement de régularisation contrôlée des stocks' WHERE TipoDeMovimiento='MRCI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Sur regularizac.' WHERE TipoDeMovimiento='SR'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Sortie Adjustment Inventory' WHERE TipoDeMovimiento='SRI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Transfert départ' WHERE TipoDeMovimiento='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Ticket' WHERE TipoDeMovimiento='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', 'Employé'), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                        ' ZH runs only when Paises gives CodISO2 'ZH'. The tax-label and
                        ' payment-label blocks above have no ZH case, so for this code those
                        ' blocks took their fallback branches, which give VAT and the English
                        ' labels.
                        Case "ZH"
                            SQL = "UPDATE Clientes SET Nombre='商店客户端' WHERE CodigoDeCliente=10000"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Clientes SET Nombre='顾客 10001' WHERE CodigoDeCliente=10001"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Clientes SET Pais='" & DTCliente.Rows(0).Item("Pais") & "', Idioma='ZH', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeCliente SET Descripcion='他人' WHERE TipoDeCliente='99'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Proveedores SET Nombre='提供者 1' WHERE CodigoDeProveedor=1"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FamiliasDeArticulos SET Descripcion = REPLACE(Descripcion, 'Familia', '类别')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' ZH, NL and the default branch replace 'Caja' with 'POS', so 'Caja 1'
                            ' becomes 'POS 1'.
                            SQL = "UPDATE Cajas SET NombreCaja = REPLACE(NombreCaja, 'Caja', 'POS')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeTarifa SET Comentario ='价格 1', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "' WHERE Tarifa='1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='客户寄发' WHERE IdConcepto='AB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='前进' WHERE IdConcepto='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='寄发供应商' WHERE IdConcepto='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='改变' WHERE IdConcepto='CA'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='收一天' WHERE IdConcepto='CD'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='收藏' WHERE IdConcepto='CO'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='预期退税' WHERE IdConcepto='DAC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='亏' WHERE IdConcepto='DE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='输入转移' WHERE IdConcepto='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='发票' WHERE IdConcepto='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='一天开始' WHERE IdConcepto='ID'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='资金流出' WHERE IdConcepto='SF'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='出发转移' WHERE IdConcepto='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='盈余' WHERE IdConcepto='SU'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='票务' WHERE IdConcepto='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='费 1' WHERE IdConcepto='GV1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='费 2' WHERE IdConcepto='GV2'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='费 3' WHERE IdConcepto='GV3'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='费 4' WHERE IdConcepto='GV4'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='费 9' WHERE IdConcepto='GV9'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='付款凭证' WHERE IdConcepto='PV'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='使用另一家商店' WHERE IdConcepto='CVEOT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='现金收入' WHERE IdConcepto='IE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='银行的收入' WHERE IdConcepto='IB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='中央入口' WHERE IdConcepto='IC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='银行卡' WHERE IdConcepto='T1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='客户寄发' WHERE TipoDeMovimiento='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='寄发供应商' WHERE TipoDeMovimiento='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='库存差异' WHERE TipoDeMovimiento='DI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='输入库存' WHERE TipoDeMovimiento='EI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='检查regularizac。' WHERE TipoDeMovimiento='ER'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='输入转移' WHERE TipoDeMovimiento='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='发票' WHERE TipoDeMovimiento='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='供应商发票' WHERE TipoDeMovimiento='FP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='库存控制正规化运动' WHERE TipoDeMovimiento='MRCI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='输出转正，' WHERE TipoDeMovimiento='SR'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='输出调整库存' WHERE TipoDeMovimiento='SRI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='出发转移' WHERE TipoDeMovimiento='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='票务' WHERE TipoDeMovimiento='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', '卖家'), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                        ' IT renames the two default clients but, like CA, writes no Pais, Idioma
                        ' or Divisa to Clientes.
                        Case "IT"
                            SQL = "UPDATE Clientes SET Nombre='Cliente cassa' WHERE CodigoDeCliente=10000"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Clientes SET Nombre='Cliente 10001' WHERE CodigoDeCliente=10001"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Proveedores SET Nombre='Fornitore 1' WHERE CodigoDeProveedor=1"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeCliente SET Descripcion='Altrui' WHERE TipoDeCliente='99'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FamiliasDeArticulos SET Descripcion = REPLACE(Descripcion, 'Familia', 'Famiglia')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Cajas SET NombreCaja = REPLACE(NombreCaja, 'Caja', 'Cassa')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeTarifa SET Comentario ='Prezzo 1', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "' WHERE Tarifa='1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bolla di consegna' WHERE IdConcepto='AB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Acconto' WHERE IdConcepto='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Lettera di vettura Fornitore' WHERE IdConcepto='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Cambio' WHERE IdConcepto='CA'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Fine della giornata' WHERE IdConcepto='CD'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Collezione' WHERE IdConcepto='CO'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ritorno acconto' WHERE IdConcepto='DAC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Dèficit' WHERE IdConcepto='DE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Giroconto' WHERE IdConcepto='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Fattura' WHERE IdConcepto='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Inizio di giornata' WHERE IdConcepto='ID'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Deflusso di fondi' WHERE IdConcepto='SF'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Trasferimento in uscita' WHERE IdConcepto='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Superàvit' WHERE IdConcepto='SU'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ricevuta' WHERE IdConcepto='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Spese 1' WHERE IdConcepto='GV1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Spese 2' WHERE IdConcepto='GV2'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Spese 3' WHERE IdConcepto='GV3'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Spese 4' WHERE IdConcepto='GV4'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Spese 9' WHERE IdConcepto='GV9'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Buono pagamento' WHERE IdConcepto='PV'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Buono un altro negozio' WHERE IdConcepto='CVEOT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Reddito di cassa' WHERE IdConcepto='IE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Reddito banca' WHERE IdConcepto='IB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Reddito centrale' WHERE IdConcepto='IC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Carte bancarie' WHERE IdConcepto='T1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Bolla di consegna' WHERE TipoDeMovimiento='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Lettera di vettura Fornitore' WHERE TipoDeMovimiento='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Differenze inventariali' WHERE TipoDeMovimiento='DI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Voci di inventario' WHERE TipoDeMovimiento='EI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Voci regolarizzazione' WHERE TipoDeMovimiento='ER'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Voci trasferimento' WHERE TipoDeMovimiento='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Fattura' WHERE TipoDeMovimiento='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Fattura fornitore' WHERE TipoDeMovimiento='FP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Movimento regolarizzazione controllo del inventario' WHERE TipoDeMovimiento='MRCI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Uscita regolarizzazione' WHERE TipoDeMovimiento='SR'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Uscita regolarizzazione inventaro' WHERE TipoDeMovimiento='SRI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Trasferimento in uscita' WHERE TipoDeMovimiento='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Ricevuta' WHERE TipoDeMovimiento='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', 'Dipendente'), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                        ' DE renames clients 10000 and 10001 and likewise leaves their Pais,
                        ' Idioma and Divisa unchanged.
                        Case "DE"
                            SQL = "UPDATE Clientes SET Nombre='Kunden laden' WHERE CodigoDeCliente=10000"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Clientes SET Nombre='Kunden 10001' WHERE CodigoDeCliente=10001"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Proveedores SET Nombre='Versorger 1' WHERE CodigoDeProveedor=1"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeCliente SET Descripcion='Andere' WHERE TipoDeCliente='99'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FamiliasDeArticulos SET Descripcion = REPLACE(Descripcion, 'Familia', 'Familie')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Cajas SET NombreCaja = REPLACE(NombreCaja, 'Caja', 'Kasse')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeTarifa SET Comentario ='Preis 1', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "' WHERE Tarifa='1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Kundenfrachtbrief' WHERE IdConcepto='AB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Anzahlung' WHERE IdConcepto='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Frachtbrief Lieferant' WHERE IdConcepto='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Rückgeld' WHERE IdConcepto='CA'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ruhetag' WHERE IdConcepto='CD'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Sammlungen' WHERE IdConcepto='CO'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Die Rendite auf das Konto' WHERE IdConcepto='DAC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Defizit' WHERE IdConcepto='DE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Eintrag Transfer' WHERE IdConcepto='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Rechnung' WHERE IdConcepto='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Starttag' WHERE IdConcepto='ID'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Zeichnen gelder' WHERE IdConcepto='SF'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ausgang Überweisung' WHERE IdConcepto='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Überschuss' WHERE IdConcepto='SU'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Kassenbeleg' WHERE IdConcepto='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ausgabe 1' WHERE IdConcepto='GV1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ausgabe 2' WHERE IdConcepto='GV2'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ausgabe 3' WHERE IdConcepto='GV3'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ausgabe 4' WHERE IdConcepto='GV4'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ausgabe 9' WHERE IdConcepto='GV9'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Zahlungsbeleg' WHERE IdConcepto='PV'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bonus ein weiteres Geschäft' WHERE IdConcepto='CVEOT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Zahlungswirksame Erträge' WHERE IdConcepto='IE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bankeinkommen' WHERE IdConcepto='IB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Mittelüberschuss' WHERE IdConcepto='IC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bankkarten' WHERE IdConcepto='T1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Kundenfrachtbrief' WHERE TipoDeMovimiento='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Frachtbrief Lieferant' WHERE TipoDeMovimiento='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventurdifferenzen' WHERE TipoDeMovimiento='DI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Bestandseintrag' WHERE TipoDeMovimiento='EI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Regularisierung eingangs' WHERE TipoDeMovimiento='ER'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Eintrag Transfer' WHERE TipoDeMovimiento='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Rechnung' WHERE TipoDeMovimiento='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Lieferantenrechnung' WHERE TipoDeMovimiento='FP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Motion-Regularisierung zur Bestandskontrolle' WHERE TipoDeMovimiento='MRCI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Ausgangs Regularisierung' WHERE TipoDeMovimiento='SR'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Bestandsausgangs Regularisierung' WHERE TipoDeMovimiento='SRI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Ausgangs-Übertragungs' WHERE TipoDeMovimiento='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Kassenbeleg' WHERE TipoDeMovimiento='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', 'Mitarbeiter'), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                        ' NL follows the FR pattern, with Idioma 'NL' on every client and families
                        ' renamed to 'Categorie'.
                        Case "NL"
                            SQL = "UPDATE Clientes SET Nombre='POS klant' WHERE CodigoDeCliente=10000"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Clientes SET Nombre='Klant 10001' WHERE CodigoDeCliente=10001"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' There is no WHERE, so all clients take the NL language and the
                            ' CodISO3 currency.
                            SQL = "UPDATE Clientes SET Pais='" & DTCliente.Rows(0).Item("Pais") & "', Idioma='NL', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeCliente SET Descripcion='Anderen' WHERE TipoDeCliente='99'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Proveedores SET Nombre='Leverancier 1' WHERE CodigoDeProveedor=1"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FamiliasDeArticulos SET Descripcion = REPLACE(Descripcion, 'Familia', 'Categorie')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Cajas SET NombreCaja = REPLACE(NombreCaja, 'Caja', 'POS')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeTarifa SET Comentario ='Prijs 1', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "' WHERE Tarifa='1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Leveringsnota' WHERE IdConcepto='AB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Wegens' WHERE IdConcepto='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Leveringsnota leverancier' WHERE IdConcepto='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Verandering' WHERE IdConcepto='CA'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Slotdag' WHERE IdConcepto='CD'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Verzameling' WHERE IdConcepto='CO'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Terugbetaling' WHERE IdConcepto='DAC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Tekort' WHERE IdConcepto='DE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Input overdracht' WHERE IdConcepto='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Factuur' WHERE IdConcepto='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Begin van de dag' WHERE IdConcepto='ID'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Uitstroom van middelen' WHERE IdConcepto='SF'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Out overdracht' WHERE IdConcepto='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Overschot' WHERE IdConcepto='SU'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Ontvangst' WHERE IdConcepto='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Uitgaven 1' WHERE IdConcepto='GV1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Uitgaven 2' WHERE IdConcepto='GV2'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Uitgaven 3' WHERE IdConcepto='GV3'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Uitgaven 4' WHERE IdConcepto='GV4'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Uitgaven 9' WHERE IdConcepto='GV9'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Betaalbewijs' WHERE IdConcepto='PV'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bonus andere winkel' WHERE IdConcepto='CVEOT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Cash in' WHERE IdConcepto='IE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bank inkomen' WHERE IdConcepto='IB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Central inkomen' WHERE IdConcepto='IC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bankkaarten' WHERE IdConcepto='T1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Leveringsnota klant' WHERE TipoDeMovimiento='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Leveringsnota leverancier' WHERE TipoDeMovimiento='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventaris verschillen' WHERE TipoDeMovimiento='DI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Input inventaris' WHERE TipoDeMovimiento='EI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Binnenkomst regulari.' WHERE TipoDeMovimiento='ER'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Input overdracht' WHERE TipoDeMovimiento='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Factuur' WHERE TipoDeMovimiento='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Leverancier factuur' WHERE TipoDeMovimiento='FP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventaris gecontroleerd regularisatie beweging' WHERE TipoDeMovimiento='MRCI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Uitgang regularisatie' WHERE TipoDeMovimiento='SR'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Outputaanpassing inventaris' WHERE TipoDeMovimiento='SRI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Out overdracht' WHERE TipoDeMovimiento='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Ontvangst' WHERE TipoDeMovimiento='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', 'Werknemer'), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                        ' Any other CodISO2, 'EN' included, gets English texts, and every client
                        ' gets Idioma 'EN'.
                        Case Else
                            SQL = "UPDATE Clientes SET Nombre='POS customer' WHERE CodigoDeCliente=10000"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Clientes SET Nombre='Customer 10001' WHERE CodigoDeCliente=10001"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            ' This is the only place in the default branch where client currency
                            ' is set. It writes CodISO3 to every Clientes row.
                            SQL = "UPDATE Clientes SET Pais='" & DTCliente.Rows(0).Item("Pais") & "', Idioma='EN', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeCliente SET Descripcion='Others' WHERE TipoDeCliente='99'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Proveedores SET Nombre='Supplier 1' WHERE CodigoDeProveedor=1"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE FamiliasDeArticulos SET Descripcion = REPLACE(Descripcion, 'Familia', 'Category')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Cajas SET NombreCaja = REPLACE(NombreCaja, 'Caja', 'POS')"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposDeTarifa SET Comentario ='Price 1', Divisa='" & DTPais.Rows(0).Item("CodISO3") & "' WHERE Tarifa='1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Delivery note' WHERE IdConcepto='AB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Advance' WHERE IdConcepto='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Delivery note supplier' WHERE IdConcepto='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Change' WHERE IdConcepto='CA'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Closing day' WHERE IdConcepto='CD'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Charge' WHERE IdConcepto='CO'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Refund' WHERE IdConcepto='DAC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Deficit' WHERE IdConcepto='DE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Input transfer' WHERE IdConcepto='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Invoice' WHERE IdConcepto='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Start of day' WHERE IdConcepto='ID'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Outflow of funds' WHERE IdConcepto='SF'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Out transfer' WHERE IdConcepto='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Surplus' WHERE IdConcepto='SU'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Receipt' WHERE IdConcepto='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Expenses 1' WHERE IdConcepto='GV1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Expenses 2' WHERE IdConcepto='GV2'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Expenses 3' WHERE IdConcepto='GV3'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Expenses 4' WHERE IdConcepto='GV4'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Expenses 9' WHERE IdConcepto='GV9'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Payment voucher' WHERE IdConcepto='PV'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bonus another store' WHERE IdConcepto='CVEOT'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Cash in' WHERE IdConcepto='IE'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bank income' WHERE IdConcepto='IB'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Central income' WHERE IdConcepto='IC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE ConceptosCuentas SET Descripcion ='Bank cards' WHERE IdConcepto='T1'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Delivery note' WHERE TipoDeMovimiento='AC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Delivery note supplier' WHERE TipoDeMovimiento='AP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventory differences' WHERE TipoDeMovimiento='DI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Input inventory' WHERE TipoDeMovimiento='EI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Check regulariza.' WHERE TipoDeMovimiento='ER'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Input transfer' WHERE TipoDeMovimiento='ET'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Invoice' WHERE TipoDeMovimiento='FC'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Supplier invoice' WHERE TipoDeMovimiento='FP'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Inventory controlled regularization movement' WHERE TipoDeMovimiento='MRCI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Output regularization' WHERE TipoDeMovimiento='SR'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Output adjustment inventory' WHERE TipoDeMovimiento='SRI'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Out transfer' WHERE TipoDeMovimiento='ST'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE TiposMovimientoAlmacen SET Descripcion ='Receipt' WHERE TipoDeMovimiento='TK'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                            SQL = "UPDATE Vendedores SET Nombre = REPLACE(Nombre, 'Vendedor', 'Employee'), Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                            Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    End Select
                End If

                ' Every Tiendas row gets currency, language and country again, overwriting the
                ' Divisa and Idioma set earlier, plus whichever contact fields the client row has.
                ' These text values use plain quotes rather than N'...'.
                SQL = "UPDATE Tiendas SET  Divisa='" & DTPais.Rows(0).Item("CodISO3") & "', Idioma='" & DTPais.Rows(0).Item("CodISO2") & "', Pais='" & DTCliente.Rows(0).Item("Pais") & "'"
                ' Each optional field is added only when it is not DBNull, each with its own
                ' leading comma, because the fixed part above is never empty.
                If DTCliente.Rows(0).Item("Nombre") IsNot DBNull.Value Then SQL &= ",Nombre='" & Replace(DTCliente.Rows(0).Item("Nombre"), "'", "''") & "'"

                If DTCliente.Rows(0).Item("Domicilio") IsNot DBNull.Value Then SQL &= ",Domicilio='" & Replace(DTCliente.Rows(0).Item("Domicilio"), "'", "''") & "'"
                If DTCliente.Rows(0).Item("CodigoPostal") IsNot DBNull.Value Then SQL &= ",CodigoPostal='" & Replace(DTCliente.Rows(0).Item("CodigoPostal"), "'", "''") & "'"
                If DTCliente.Rows(0).Item("Poblacion") IsNot DBNull.Value Then SQL &= ",Poblacion='" & Replace(DTCliente.Rows(0).Item("Poblacion"), "'", "''") & "'"

                If DTCliente.Rows(0).Item("Telefono1") IsNot DBNull.Value Then SQL &= ",Telefono1='" & Replace(DTCliente.Rows(0).Item("Telefono1"), "'", "''") & "'"
                ' The client's Email1 is stored in the Tiendas column named Email.
                If DTCliente.Rows(0).Item("Email1") IsNot DBNull.Value Then SQL &= ",Email='" & Replace(DTCliente.Rows(0).Item("Email1"), "'", "''") & "'"

                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)

                ' Tax rates are chosen by the client's Pais, not by Paises. Each listed country
                ' writes Valor to the three IvaEmpresa rows Tipo 'N', 'R' and 'S' and zeroes
                ' RecargoEquivalencia. A Tipo a country does not use still gets 0 written; DK, for
                ' example, gets 25/0/0. Unlisted countries keep their stored rates.
                Select Case DTCliente.Rows(0).Item("Pais")
                    Case "AT"
                        SQL = "UPDATE IvaEmpresa SET Valor=20, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=10, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "BE"
                        SQL = "UPDATE IvaEmpresa SET Valor=21, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=12, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=6, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "BG"
                        SQL = "UPDATE IvaEmpresa SET Valor=20, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=9, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "CY"
                        SQL = "UPDATE IvaEmpresa SET Valor=18, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=8, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "CZ"
                        SQL = "UPDATE IvaEmpresa SET Valor=21, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=15, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=1, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "DK"
                        SQL = "UPDATE IvaEmpresa SET Valor=25, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "EE"
                        SQL = "UPDATE IvaEmpresa SET Valor=20, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=9, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "FI"
                        SQL = "UPDATE IvaEmpresa SET Valor=24, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=14, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=10, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "FR"
                        ' Decimal rates such as 19.6 are written as SQL numeric literals with a
                        ' dot, regardless of the display separators chosen above.
                        SQL = "UPDATE IvaEmpresa SET Valor=19.6, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=7, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=5.5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "DE"
                        SQL = "UPDATE IvaEmpresa SET Valor=19, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=7, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "GR"
                        SQL = "UPDATE IvaEmpresa SET Valor=23, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=13, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=6.5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "HU"
                        SQL = "UPDATE IvaEmpresa SET Valor=27, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=18, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "IE"
                        SQL = "UPDATE IvaEmpresa SET Valor=23, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=9, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=4.8, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "IT"
                        SQL = "UPDATE IvaEmpresa SET Valor=23, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=10, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=4, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "LV"
                        SQL = "UPDATE IvaEmpresa SET Valor=21, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=12, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "LT"
                        SQL = "UPDATE IvaEmpresa SET Valor=21, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=9, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "LU"
                        SQL = "UPDATE IvaEmpresa SET Valor=15, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=6, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=3, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "MT"
                        SQL = "UPDATE IvaEmpresa SET Valor=18, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=7, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "NL"
                        SQL = "UPDATE IvaEmpresa SET Valor=21, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=6, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "PL"
                        SQL = "UPDATE IvaEmpresa SET Valor=23, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=8, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "PT"
                        SQL = "UPDATE IvaEmpresa SET Valor=23, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=13, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=6, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "RO"
                        SQL = "UPDATE IvaEmpresa SET Valor=24, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=9, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "SK"
                        SQL = "UPDATE IvaEmpresa SET Valor=20, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=10, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "SI"
                        SQL = "UPDATE IvaEmpresa SET Valor=22, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=8.5, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "ES"
                        SQL = "UPDATE IvaEmpresa SET Valor=21, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=10, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=4, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "SE"
                        SQL = "UPDATE IvaEmpresa SET Valor=25, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=12, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=6, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "GB"
                        SQL = "UPDATE IvaEmpresa SET Valor=20, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=5, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "AU"
                        SQL = "UPDATE IvaEmpresa SET Valor=10, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "DO"
                        SQL = "UPDATE IvaEmpresa SET Valor=18, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "CO"
                        SQL = "UPDATE IvaEmpresa SET Valor=16, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=8, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=4, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "HK"
                        ' HK writes 0 to all three types, so every rate for that country is zero.
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "MX"
                        SQL = "UPDATE IvaEmpresa SET Valor=16, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=11, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "MY"
                        SQL = "UPDATE IvaEmpresa SET Valor=6, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "ID"
                        SQL = "UPDATE IvaEmpresa SET Valor=10, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "MZ"
                        SQL = "UPDATE IvaEmpresa SET Valor=17, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "SZ"
                        SQL = "UPDATE IvaEmpresa SET Valor=8, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=3.8, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=2.5, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "ZA"
                        SQL = "UPDATE IvaEmpresa SET Valor=14, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "AD"
                        SQL = "UPDATE IvaEmpresa SET Valor=4.5, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "PK"
                        SQL = "UPDATE IvaEmpresa SET Valor=17, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "CL"
                        SQL = "UPDATE IvaEmpresa SET Valor=19, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                    Case "US"
                        ' US gets 8.5 on Tipo 'N' only, and 0 on the other two.
                        SQL = "UPDATE IvaEmpresa SET Valor=8.5, RecargoEquivalencia=0 WHERE Tipo='N'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='R'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                        SQL = "UPDATE IvaEmpresa SET Valor=0, RecargoEquivalencia=0 WHERE Tipo='S'"
                        Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                End Select

                ' This receives the raw ClientesExtendidoNumerador1 field and the country's two-
                ' and three-letter codes, after every localization update above. An exception from
                ' it skips the timestamp updates below.
                ConfigurarBaseSegunEstablecimiento(DTCliente.Rows(0).Item("ClientesExtendidoNumerador1"), IdClienteSydeRel, DTPais.Rows(0).Item("CodISO2"), DTPais.Rows(0).Item("CodISO3"))

                ' Each table listed gets FechaUltimaModificacion set to this client's Ahora, with
                ' no WHERE, so every row reads as modified now. Ahora is called again for each
                ' statement, so the stamps can differ slightly.
                SQL = "UPDATE " & "Empresa SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "Tiendas SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "FormasDePago SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "DesgloseMonetario SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "Clientes SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "Proveedores SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "TiposDeCliente SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "FamiliasDeArticulos SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "Cajas SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "TiposDeTarifa SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "ConceptosCuentas SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "TiposMovimientoAlmacen SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "Vendedores SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "IvaEmpresa SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                ' TpvParametros and TpvTareas are stamped as well, even though this method does
                ' not update them itself.
                SQL = "UPDATE " & "TpvParametros SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                SQL = "UPDATE " & "TpvTareas SET FechaUltimaModificacion='" & Ahora(IdClienteSydeRel) & "'"
                Aplicacion.ExecuteSQL(CnTelvizaSQL, SQL)
                DTCliente = Nothing
            End If
        Catch ex As Exception
            ' Only the message is kept. The caller must treat any non-empty return as a failure,
            ' knowing the statements that ran before it stay applied.
            Msg = ex.Message
        End Try
        ' The connections are closed after the Catch, so this runs on both the success and failure
        ' paths.
        CnCentralSQL.Close()
        CnTelvizaSQL.Close()
        Return Msg
    End Function

#End Region

End Class
