Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The till's customers on its database (Compact mode), through the customer window's own code:
''' a new customer typed on the card is saved; one found by the search is edited; a customer's
''' points pay part of a sale (frmPuntos); an SMS to a customer goes out through the SMS gateway
''' (its stand-in, stubs/SmsGateway); the CRM survey after a sale (frmCrm); a customer's receipts
''' (frmSeleccionRecibos); the tariff chosen for a customer (frmSeleccionTarifas); the customer's
''' last purchases (frmUltimasCompras).
''' </summary>
Public Class ClientesTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        ' The company's account on the SMS gateway: columns that database/schema.sql does not have yet.
        For Each sColumna As String In New String() {"SmsUsuario", "SmsContraseña", "SmsRemite"}
            Try
                oBase.Ejecutar("ALTER TABLE Empresa ADD " & sColumna & " nvarchar(50) NULL")
            Catch ex As Exception
            End Try
        Next
        Tienda.Preparar(oBase)
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(IO.Path.Combine(oBase.Carpeta, "VGETpvNet.ini"))
        Aplicacion.strFicheroErrores = IO.Path.Combine(oBase.Carpeta, "Errores.log")
        ' The shop gives its new customers codes with its prefix.
        oBase.Ejecutar("UPDATE Tiendas SET PrefijoClientes='1'")
        oBase.Ejecutar("UPDATE Empresa SET LongitudMaxTienda=6")
        Parametros.General.Empresa.dttEmpresa.Rows(0)("LongitudMaxTienda") = 6
        ' Its new customers are retail customers.
        oBase.Ejecutar("DELETE FROM TiposDeCliente")
        oBase.Ejecutar("INSERT INTO TiposDeCliente (TipoDeCliente, Descripcion) VALUES ('1', 'Minorista')")
        oBase.Ejecutar("UPDATE Empresa SET TipoCliente='1', Pais='ES'")
        Parametros.General.Empresa.dttEmpresa.Rows(0)("TipoCliente") = "1"
        Parametros.General.Empresa.dttEmpresa.Rows(0)("Pais") = "ES"
        Aplicacion.CargarDatosTienda()
        Aplicacion.CargaClientesEnTablaAplicacion()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
    End Sub

    Private Shared Function Valor(ByVal strSQL As String) As Object
        Return VGSQL.ExecuteSQLScalar(strSQL, True)
    End Function

    ''' <summary>
    ''' New (F7) on the customer window, the cashier types a name and a phone and accepts: the
    ''' customer is in Clientes under the code the window gave it.
    ''' </summary>
    <Fact>
    Public Sub UnClienteNuevoQuedaGuardado()
        Dim sCodigo As String
        Using f As New frmSeleccionClientes
            f.Buffer = "0"
            f.Show()
            Application.DoEvents()
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyInsertar), f)
            sCodigo = DocumentosTests.Campo(f, "txtCodigoDeClienteFicha").Text
            DocumentosTests.Campo(f, "txtNombreFicha").Text = "Marta Ruiz"
            DocumentosTests.Campo(f, "txtTelefono1Ficha").Text = "600111222"
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar), f)
        End Using
        Assert.NotEqual("", sCodigo)
        Dim dttCliente As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(sCodigo), False, True)
        Assert.Equal(1, dttCliente.Rows.Count)
        Assert.Equal("Marta Ruiz", dttCliente.Rows(0)("Nombre"))
        Assert.Equal("600111222", dttCliente.Rows(0)("Telefono1"))
    End Sub

    ''' <summary>
    ''' New (F7), the cashier types surnames and a first name that together pass the 50 characters
    ''' of the name: the customer is saved under the first 50 characters of "surnames, name".
    ''' </summary>
    <Fact>
    Public Sub UnNombreLargoSeGuardaPorSuPrincipio()
        Dim sCodigo As String
        Using f As New frmSeleccionClientes
            f.Buffer = "0"
            f.Show()
            Application.DoEvents()
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyInsertar), f)
            sCodigo = DocumentosTests.Campo(f, "txtCodigoDeClienteFicha").Text
            DocumentosTests.Campo(f, "txtApellidos").Text = "Fernández de la Concepción y Martínez"
            DocumentosTests.Campo(f, "txtNombreFicha").Text = "María de los Ángeles"
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar), f)
        End Using
        Assert.Equal("Fernández de la Concepción y Martínez, María de lo", Valor("SELECT Nombre FROM Clientes WHERE CodigoDeCliente=" & CLng(sCodigo)))
    End Sub

    ''' <summary>
    ''' Two customers hold loyalty cards 9 and 10; on a new customer's card the cashier asks for a
    ''' card number: 11, the one after the highest, not 10, which is already held.
    ''' </summary>
    <Fact>
    Public Sub LaTarjetaPropuestaSigueALaMasAlta()
        For Each sCliente As String In New String() {"21, 'Rosa Gil', '9'", "22, 'Luis Paz', '10'"}
            oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, TarjetaFidelizacion, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto) VALUES (" & sCliente & ", 1, 0, 0, 0, 0)")
        Next
        Dim sTarjeta As String
        Using f As New frmSeleccionClientes
            f.Buffer = "0"
            f.Show()
            Application.DoEvents()
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyInsertar), f)
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "btGenerarTarjeta_Click", DocumentosTests.Campo(f, "btGenerarTarjeta"), EventArgs.Empty), f)
            sTarjeta = DocumentosTests.Campo(f, "txtTarjeta").Text
        End Using
        Assert.Equal("11", sTarjeta)
    End Sub

    ''' <summary>
    ''' Search by part of the name lists only the customers that match; Edit on the one found, a
    ''' new phone typed and accepted: its row in Clientes has the new phone and keeps its name.
    ''' </summary>
    <Fact>
    Public Sub UnClienteBuscadoSeEditaYQuedaGuardado()
        For Each sCliente As String In New String() {"11, 'Pedro Gil', '911000000'", "12, 'Lucía Mar', '922000000'"}
            oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, Telefono1, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto) VALUES (" & sCliente & ", 1, 0, 0, 0, 0)")
        Next
        ' The back office saves a customer's flags and numbers as 0, not null (as Tienda.Preparar does).
        Dim oClientes As Match = Regex.Match(IO.File.ReadAllText(oBase.Esquema), "CREATE TABLE \[Clientes\] \((.*?)\n\)", RegexOptions.Singleline)
        For Each oColumna As Match In Regex.Matches(oClientes.Groups(1).Value, "\[(\w+)\] (bit|int|smallint|tinyint) ")
            oBase.Ejecutar("UPDATE Clientes SET " & oColumna.Groups(1).Value & "=0 WHERE " & oColumna.Groups(1).Value & " IS NULL")
        Next
        Aplicacion.CargaClientesEnTablaAplicacion()
        Using f As New frmSeleccionClientes
            f.Buffer = "0"
            f.Show()
            Application.DoEvents()
            DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyBuscar)
            DocumentosTests.Campo(f, "txtNombreBusqueda").Text = "Pedro"
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar), f)
            Dim oVista As Object = DocumentosTests.Campo(f, "GridView")
            Assert.Equal(1, oVista.DataRowCount)
            Assert.Equal(11, CInt(oVista.GetRowCellValue(0, "CodigoDeCliente")))
            oVista.FocusedRowHandle = 0
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyEditar), f)
            DocumentosTests.Campo(f, "txtTelefono1Ficha").Text = "600999888"
            DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar), f)
        End Using
        Dim dttCliente As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=11", False, True)
        Assert.Equal("600999888", dttCliente.Rows(0)("Telefono1"))
        Assert.Equal("Pedro Gil", dttCliente.Rows(0)("Nombre"))
    End Sub

    ''' <summary>
    ''' With the company's loyalty scheme and the till's loyalty cards on, a customer with a card
    ''' and 30 points (two movements) pays part of a sale of 3,75 with them, 1 point for 0,10: the
    ''' points key of the collect window offers at most his 30; he uses 20 (2,00) and cash pays the
    ''' rest. The cash journal has both, his points the 20 spent.
    ''' </summary>
    <Fact>
    Public Sub LosPuntosDelClientePaganParteDeLaVenta()
        Dim sCodigo As String = Parametros.FormasDePago.Configuracion.strCodigoPuntos
        Dim blnFidelizacion As Boolean = Parametros.General.Empresa.blnFidelizacion
        Dim blnTarjeta As Boolean = Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
        Dim strParametro As String = "INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES "
        Cobro.PrepararCaja(oBase, "UPDATE Empresa SET Fidelizacion=1",
                           strParametro & "('LectorTarjetas', 'Fidelizacion', 'ActivadaTarjetaFidelizacion', '1')",
                           strParametro & "('FormasDePago', 'Configuracion', 'CodigoPuntos', 'PT')",
                           "INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsMoneda) VALUES ('PT', 'Puntos', 1, 0)")
        ' The company and loyalty-card settings read as the start reads them, with these rows.
        Parametros.General.Empresa.Instancia = 0
        Parametros.LectorTarjetas.Fidelizacion.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        oBase.Ejecutar("DELETE FROM Divisas WHERE Divisa='PT'")
        oBase.Ejecutar("INSERT INTO Divisas (Divisa, NombreDivisa, BaseCambio, Cambio) VALUES ('PT', 'Puntos', 1, 0.1)")
        oBase.Ejecutar("DELETE FROM MovimientosPuntos")
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto, GenerarChequeRegalo, TarjetaFidelizacion) VALUES (9, 'Eva', 1, 0, 0, 0, 0, 0, '900009')")
        oBase.Ejecutar("INSERT INTO MovimientosPuntos (CodigoCliente, Puntos, TipoDocumento) VALUES (9, 25, 'T')")
        oBase.Ejecutar("INSERT INTO MovimientosPuntos (CodigoCliente, Puntos, TipoDocumento) VALUES (9, 5, 'T')")
        Aplicacion.Venta.CambioDeCliente(9, Nothing)
        Dim strMaximo As String = Nothing
        Dim lstAvisos As List(Of String)
        Try
            lstAvisos = EnLaVenta("OcultoCobrar", New Dictionary(Of Type, Action(Of Form)) From {
                {GetType(frmCobrar), Sub(f)
                                         DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyPuntos, "")
                                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                     End Sub},
                {GetType(frmPuntos), Sub(f)
                                         strMaximo = DocumentosTests.Campo(f, "lbPuntosMax").Text
                                         DocumentosTests.Campo(f, "txPuntos").Text = "20"
                                         DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar)
                                     End Sub}})
        Finally
            Parametros.General.Empresa.Instancia = 0
            Parametros.LectorTarjetas.Fidelizacion.Instancia = 0
            Parametros.General.Empresa.blnFidelizacion = blnFidelizacion
            Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion = blnTarjeta
            Parametros.FormasDePago.Configuracion.strCodigoPuntos = sCodigo
        End Try
        Assert.True(lstAvisos.Count = 0, String.Join(" | ", lstAvisos))
        Assert.Equal("30", strMaximo)
        Assert.Equal(2.0, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE FormaDePago='PT'")), 2)
        Assert.Equal(1.75, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE FormaDePago='EFECTIVO'")), 2)
        Assert.Equal(-20.0, CDbl(Valor("SELECT SUM(Puntos) FROM MovimientosPuntos WHERE CodigoCliente=9 AND Puntos<0")), 2)
    End Sub

    ''' <summary>
    ''' The SMS window of a customer (F4 sends): it shows the account's credit, and the typed
    ''' message goes to the customer's mobile, landing in the gateway's outbox.
    ''' </summary>
    <Fact>
    Public Sub UnSMSLlegaAlMovilDelCliente()
        oBase.Ejecutar("UPDATE Empresa SET SmsUsuario='tienda', SmsContraseña='clave', SmsRemite='TPV'")
        Parametros.General.Empresa.dttEmpresa = VGSQL.ExecuteSQL2DT("SELECT * FROM Empresa", False, True)
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, Telefono2) VALUES (8, 'Luis', '612 345 678')")
        Dim sBuzon As String = IO.Path.Combine(oBase.Carpeta, "sms.txt")
        ' The gateway's address setting (UrlPasarelaSMS), as the till's VgeTpvNet.exe.config sets it.
        CType(GetType(Aplicacion).Assembly.GetType("CynoRex.TPV.Net.My.MySettings").GetProperty("Default").GetValue(Nothing), Global.System.Configuration.ApplicationSettingsBase)("UrlPasarelaSMS") = "http://127.0.0.1:8095/xmlapi/smsgw.cgi?xml="
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmsGateway.exe") & """ 8095 tienda clave 10 """ & sBuzon & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Dim oPasarela As Process = Process.Start(psi)
        Try
            Assert.Contains("8095", oPasarela.StandardOutput.ReadLine())
            Using f As New frmEnviarSMS
                f.Cliente = 8
                f.Tipo = "VR"
                f.Show()
                Application.DoEvents()
                Assert.EndsWith(": 10", DocumentosTests.Campo(f, "lblSaldo").Text)
                DocumentosTests.Campo(f, "txtMensaje").Text = "Su encargo está listo"
                DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyEnviarSMS, "")
                Assert.False(DocumentosTests.Campo(f, "BtEnviar").Enabled)
            End Using
        Finally
            If Not oPasarela.HasExited Then oPasarela.Kill()
        End Try
        Dim aSMS() As String = IO.File.ReadAllText(sBuzon).TrimEnd().Split(ControlChars.Tab)
        Assert.Equal({"TPV", "+34612345678", "Su encargo está listo"}, {aSMS(1), aSMS(2), aSMS(4)})
    End Sub

    ''' <summary>
    ''' Runs the action on a sales screen with no table chosen (MesasTests.EnLaVenta).
    ''' </summary>
    Private Shared Function EnLaVenta(ByVal strAccion As String, ByVal oPasos As Dictionary(Of Type, Action(Of Form))) As List(Of String)
        Return MesasTests.EnLaVenta(0, strAccion, oPasos)
    End Function

    ''' <summary>
    ''' With the CRM on in the till, the survey comes up after a sale is collected: the cashier
    ''' ticks one of the answers and accepts; TpvCrmEstadistica holds it with the ticket and its total.
    ''' </summary>
    <Fact>
    Public Sub LaEncuestaCRMTrasElCobroQuedaGuardada()
        Cobro.PrepararCaja(oBase)
        oBase.Ejecutar("DELETE FROM TpvCrm")
        oBase.Ejecutar("DELETE FROM TpvCrmEstadistica")
        For Each sRespuesta As String In New String() {"Radio", "Prensa"}
            oBase.Ejecutar("INSERT INTO TpvCrm (Pregunta, Respuesta, TipoRespuesta, Desactivado) VALUES ('¿Cómo nos conoció?', '" & sRespuesta & "', '1', 0)")
        Next
        ' The CRM shown at the till (General/Configuracion ActivarCrm, MostrarCrmEn); off again after.
        Parametros.General.Configuracion.blnActivarCrm = True
        Parametros.General.Configuracion.intMostrarCrmEn = Constantes.CrmVisible.TPV
        Dim lstAvisos As List(Of String)
        Try
            lstAvisos = EnLaVenta("OcultoCobrar", New Dictionary(Of Type, Action(Of Form)) From {
                {GetType(frmCobrar), Sub(f)
                                         Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                     End Sub},
                {GetType(frmCrm), Sub(f)
                                      CType(f.Controls.Cast(Of Control).First(Function(c) c.Text = "Prensa"), DevExpress.XtraEditors.CheckEdit).Checked = True
                                      Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                  End Sub}})
        Finally
            Parametros.General.Configuracion.blnActivarCrm = False
        End Try
        Assert.True(lstAvisos.Count = 0, String.Join(" | ", lstAvisos))
        Dim dttEncuesta As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvCrmEstadistica", False, True)
        Assert.Equal(1, dttEncuesta.Rows.Count)
        Assert.Equal({"¿Cómo nos conoció?", "Prensa"}, {dttEncuesta.Rows(0)("Pregunta"), dttEncuesta.Rows(0)("Respuesta")})
        Assert.Equal(1, CInt(dttEncuesta.Rows(0)("NumeroDocumento")))
        Assert.Equal(3.75, CDbl(dttEncuesta.Rows(0)("ImporteVenta")), 2)
        Assert.Equal(Date.Today, CDate(dttEncuesta.Rows(0)("Fecha")).Date)
    End Sub

    ''' <summary>
    ''' A survey question with two radio answers and a check answer: the window shows one group
    ''' of the two radio answers and the one check box; the cashier picks one of each and accepts.
    ''' </summary>
    <Fact>
    Public Sub UnaPreguntaCRMConRespuestasDeDosTipos()
        Cobro.PrepararCaja(oBase)
        oBase.Ejecutar("DELETE FROM TpvCrm")
        oBase.Ejecutar("DELETE FROM TpvCrmEstadistica")
        For Each aRespuesta() As String In New String()() {New String() {"Bien", "2"}, New String() {"Mal", "2"}, New String() {"Quiero ofertas", "1"}}
            oBase.Ejecutar("INSERT INTO TpvCrm (Pregunta, Respuesta, TipoRespuesta, Desactivado) VALUES ('¿Qué le pareció?', '" & aRespuesta(0) & "', '" & aRespuesta(1) & "', 0)")
        Next
        Parametros.General.Configuracion.blnActivarCrm = True
        Parametros.General.Configuracion.intMostrarCrmEn = Constantes.CrmVisible.TPV
        Dim lstOpciones As New List(Of String)
        Dim iCasillas As Integer = -1
        Dim lstAvisos As List(Of String)
        Try
            lstAvisos = EnLaVenta("OcultoCobrar", New Dictionary(Of Type, Action(Of Form)) From {
                {GetType(frmCobrar), Sub(f)
                                         Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                     End Sub},
                {GetType(frmCrm), Sub(f)
                                      For Each oGrupo As DevExpress.XtraEditors.RadioGroup In f.Controls.OfType(Of DevExpress.XtraEditors.RadioGroup)()
                                          For Each oOpcion As DevExpress.XtraEditors.Controls.RadioGroupItem In oGrupo.Properties.Items
                                              lstOpciones.Add(oOpcion.Description)
                                          Next
                                          oGrupo.SelectedIndex = 0
                                      Next
                                      iCasillas = 0
                                      For Each oCasilla As DevExpress.XtraEditors.CheckEdit In f.Controls.OfType(Of DevExpress.XtraEditors.CheckEdit)()
                                          iCasillas += 1
                                          oCasilla.Checked = True
                                      Next
                                      Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                  End Sub}})
        Finally
            Parametros.General.Configuracion.blnActivarCrm = False
        End Try
        Assert.True(lstAvisos.Count = 0, String.Join(" | ", lstAvisos))
        Assert.Equal({"Bien", "Mal"}, lstOpciones.ToArray())
        Assert.Equal(1, iCasillas)
        Dim dttEncuesta As DataTable = VGSQL.ExecuteSQL2DT("SELECT Respuesta FROM TpvCrmEstadistica ORDER BY Respuesta", False, True)
        Assert.Equal({"Bien", "Quiero ofertas"}, dttEncuesta.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Respuesta"))).ToArray())
    End Sub

    ''' <summary>
    ''' Customers (action ArchivoClientes): a customer allowed to change tariffs is picked, the
    ''' tariff window offers the tariffs in force (not one that has ended) on the customer's own,
    ''' the cashier picks the wholesale one: the sale's lines take its prices.
    ''' </summary>
    <Fact>
    Public Sub LaTarifaElegidaParaElClienteCambiaLosPrecios()
        Cobro.PrepararCaja(oBase)
        oBase.Ejecutar("INSERT INTO TiposDeTarifa (Tarifa, Comentario, IvaIncluido, Divisa, AplicarPromocion, EsEspecial, Neto) VALUES ('2', 'Mayorista', 1, 'EUR', 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO TiposDeTarifa (Tarifa, Comentario, IvaIncluido, Divisa, AplicarPromocion, EsEspecial, Neto, FechaFin) VALUES ('3', 'Navidad', 1, 'EUR', 0, 0, 0, CONVERT(Datetime, '06/01/2000', 103))")
        For Each sPrecio As String In New String() {"'A1', '2', 1.2", "'A2', '2', 2", "'A1', '3', 1"}
            oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES (" & sPrecio & ")")
        Next
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, Tarifa, ClientesExtendidoBooleano2, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto) VALUES (15, 'Bar Sol', '1', 1, 1, 0, 0, 0, 0)")
        Aplicacion.CargaClientesEnTablaAplicacion()
        Dim lstTarifas As New List(Of String)
        Parametros.Especiales.Clientes.blnPermitirCambiarTarifas = True
        Dim lstAvisos As List(Of String)
        Try
            lstAvisos = EnLaVenta("ArchivoClientes", New Dictionary(Of Type, Action(Of Form)) From {
                {GetType(frmSeleccionClientes), Sub(f)
                                                    Dim oVista As Object = DocumentosTests.Campo(f, "GridView")
                                                    For i As Integer = 0 To oVista.DataRowCount - 1
                                                        If CInt(oVista.GetRowCellValue(i, "CodigoDeCliente")) = 15 Then oVista.FocusedRowHandle = i
                                                    Next
                                                    DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar)
                                                End Sub},
                {GetType(frmSeleccionTarifas), Sub(f)
                                                   Dim oVista As Object = DocumentosTests.Campo(f, "GridView")
                                                   For i As Integer = 0 To oVista.RowCount - 1
                                                       lstTarifas.Add(oVista.GetRowCellValue(i, "Tarifa") & If(i = oVista.FocusedRowHandle, "*", ""))
                                                   Next
                                                   oVista.FocusedRowHandle = lstTarifas.IndexOf("2")
                                                   DocumentosTests.Llamar(f, "frmSeleccionTarifas_KeyDown", f, New KeyEventArgs(Keys.Enter))
                                               End Sub}})
        Finally
            Parametros.Especiales.Clientes.blnPermitirCambiarTarifas = False
        End Try
        Assert.True(lstAvisos.Count = 0, String.Join(" | ", lstAvisos))
        Assert.Equal({"1*", "2"}, lstTarifas)
        Assert.Equal(15, CInt(Venta.Cabecera.Rows(0)("CodigoDeCliente")))
        Assert.Equal("2", Venta.Cabecera.Rows(0)("Tarifa"))
        Assert.Equal({1.2, 2.0}, Venta.Lineas.Rows.Cast(Of DataRow).Select(Function(r) Math.Round(CDbl(r("PrecioVenta")), 2)))
    End Sub

    ''' <summary>
    ''' A customer pays part of a sale of 3,75 with a voucher he was given (an open receipt, AN):
    ''' the receipts key of the collect window lists his open receipts (not one already used), he
    ''' picks it, cash pays the rest. The receipt is cancelled (CA), his account gets its debit and
    ''' the cash journal the voucher and the cash.
    ''' </summary>
    <Fact>
    Public Sub UnValeDelClientePagaParteDeLaVenta()
        Cobro.PrepararCaja(oBase, "INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsMoneda) VALUES ('VE', 'Vale emitido', 0, 0)",
                           "INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsMoneda) VALUES ('VR', 'Vale', 0, 0)",
                           "INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('FormasDePago', 'Configuracion', 'CodigoValeEmitido', 'VE')",
                           "INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('FormasDePago', 'Configuracion', 'CodigoValeRecibido', 'VR')")
        oBase.Ejecutar("DELETE FROM Recibos")
        oBase.Ejecutar("DELETE FROM MovimientosCliente")
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto, GenerarChequeRegalo) VALUES (9, 'Eva', 1, 0, 0, 0, 0, 0)")
        For Each sRecibo As String In New String() {"101, -3, 'AN'", "102, -4, 'CO'"}
            oBase.Ejecutar("INSERT INTO Recibos (NumeroRecibo, Importe, Situacion, CodigoDeCliente, FormaDePago, TipoDocumento, Serie, NumeroDocumento, FechaDocumento) VALUES (" & sRecibo & ", 9, 'VE', 58, 'T1', 7, CONVERT(Datetime, '01/12/2026', 103))")
        Next
        Aplicacion.Venta.CambioDeCliente(9, Nothing)
        Dim lstRecibos As New List(Of String)
        Dim lstAvisos As List(Of String)
        Try
            lstAvisos = EnLaVenta("OcultoCobrar", New Dictionary(Of Type, Action(Of Form)) From {
                {GetType(frmCobrar), Sub(f)
                                         Cobro.Pulsar(f, "BtRecibos_Click", Nothing)
                                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                     End Sub},
                {GetType(frmSeleccionRecibos), Sub(f)
                                                   Dim oVista As Object = DocumentosTests.Campo(f, "GridView")
                                                   For i As Integer = 0 To oVista.DataRowCount - 1
                                                       lstRecibos.Add(oVista.GetRowCellValue(i, "NumeroRecibo") & ": " & oVista.GetRowCellValue(i, "Importe"))
                                                   Next
                                                   oVista.SetRowCellValue(0, "Seleccionar", True)
                                                   Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                               End Sub}})
        Finally
            ' No vouchers for the tests that follow.
            Parametros.FormasDePago.Configuracion.strCodigoValeEmitido = ""
            Parametros.FormasDePago.Configuracion.strCodigoValeRecibido = ""
        End Try
        Assert.True(lstAvisos.Count = 0, String.Join(" | ", lstAvisos))
        Assert.Equal({"101: 3"}, lstRecibos)
        Assert.Equal("CA", Valor("SELECT Situacion FROM Recibos WHERE NumeroRecibo=101"))
        Assert.Equal("CO", Valor("SELECT Situacion FROM Recibos WHERE NumeroRecibo=102"))
        Assert.Equal(3.0, CDbl(Valor("SELECT Importe FROM MovimientosCliente WHERE CodigoCliente=9 AND DH='D'")), 2)
        Assert.Equal(3.0, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE FormaDePago='VR'")), 2)
        Assert.Equal(0.75, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE FormaDePago='EFECTIVO'")), 2)
    End Sub

    ''' <summary>
    ''' A sale of Pan and Leche collected for a customer; then, on his card in the customer window
    ''' (action ArchivoClientes), Last purchases lists that ticket with its total and its lines.
    ''' </summary>
    <Fact>
    Public Sub LasUltimasComprasDelClienteMuestranSuTicket()
        Cobro.PrepararCaja(oBase)
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto, GenerarChequeRegalo) VALUES (9, 'Eva', 1, 0, 0, 0, 0, 0)")
        Aplicacion.CargaClientesEnTablaAplicacion()
        Aplicacion.Venta.CambioDeCliente(9, Nothing)
        Dim lstAvisos As List(Of String) = EnLaVenta("OcultoCobrar", New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(frmCobrar), Sub(f)
                                     Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                                     Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                 End Sub}})
        Dim lstCompras As New List(Of String)
        lstAvisos.AddRange(EnLaVenta("ArchivoClientes", New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(frmSeleccionClientes), Sub(f)
                                                Dim oVista As Object = DocumentosTests.Campo(f, "GridView")
                                                For i As Integer = 0 To oVista.DataRowCount - 1
                                                    If CInt(oVista.GetRowCellValue(i, "CodigoDeCliente")) = 9 Then oVista.FocusedRowHandle = i
                                                Next
                                                DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyFicha)
                                                Cobro.Pulsar(f, "BtUltimasCompras_Click", Nothing)
                                                DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keySalir)
                                            End Sub},
            {GetType(frmUltimasCompras), Sub(f)
                                             For Each oCompra As DataRowView In CType(DocumentosTests.Campo(f, "GridCompras").DataSource, DataView)
                                                 lstCompras.Add(oCompra("Numero") & " " & oCompra("Importe"))
                                                 For Each oLinea As DataRow In oCompra.Row.GetChildRows("Detalles")
                                                     lstCompras.Add(oLinea("Articulo") & " " & oLinea("Importe"))
                                                 Next
                                             Next
                                             Cobro.Pulsar(f, "BtSalir_Click1", Nothing)
                                         End Sub}}))
        Assert.True(lstAvisos.Count = 0, String.Join(" | ", lstAvisos))
        Assert.Equal({"1 3,75", "A1 1,5", "A2 2,25"}, lstCompras)
    End Sub

End Class
