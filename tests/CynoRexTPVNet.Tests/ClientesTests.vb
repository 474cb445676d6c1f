Imports System.Data
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The till's customers on its database (Compact mode), through the customer window's own code:
''' a new customer typed on the card is saved; one found by the search is edited; a customer's
''' points pay part of a sale (frmPuntos); an SMS to a customer goes out through the SMS gateway
''' (its stand-in, stubs/SmsGateway).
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
        ' A flag the code reads as one (GuardaRegistro) that database/schema.sql types as text.
        oBase.Ejecutar("UPDATE Clientes SET CodigoArticuloSegunCliente='0' WHERE CodigoArticuloSegunCliente IS NULL")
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
    ''' A customer with 30 points (two movements) pays part of a sale of 3,75 with them, 1 point
    ''' for 0,10: the points window offers at most his 30; 40 are refused with a warning and the
    ''' box goes back to 30; 20 are taken as 2,00.
    ''' </summary>
    <Fact>
    Public Sub LosPuntosDelClientePaganParteDeLaVenta()
        oBase.Ejecutar("INSERT INTO Divisas (Divisa, NombreDivisa, BaseCambio, Cambio) VALUES ('PT', 'Puntos', 1, 0.1)")
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto, GenerarChequeRegalo) VALUES (9, 'Eva', 1, 0, 0, 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO MovimientosPuntos (CodigoCliente, Puntos, TipoDocumento) VALUES (9, 25, 'T')")
        oBase.Ejecutar("INSERT INTO MovimientosPuntos (CodigoCliente, Puntos, TipoDocumento) VALUES (9, 5, 'T')")
        ' The company's loyalty on, with its points currency; back as they were after.
        Dim sCodigo As String = Parametros.FormasDePago.Configuracion.strCodigoPuntos
        Dim blnFidelizacion As Boolean = Parametros.General.Empresa.blnFidelizacion
        Dim blnTarjeta As Boolean = Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
        Parametros.FormasDePago.Configuracion.strCodigoPuntos = "PT"
        Parametros.FormasDePago.Configuracion.strDescripcionPuntos = "Puntos"
        Parametros.LectorTarjetas.Fidelizacion.strPuntosMaximosADescontar = ""
        Parametros.General.Empresa.blnFidelizacion = True
        Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion = True
        Try
            Aplicacion.Venta.CambioDeCliente(9, Nothing)
            Using f As New frmPuntos
                ' As the collect window opens it (frmCobrar, points key).
                f.PuntosAcumulados = Helpers.DAL.Rutinas.PuntosAcumuladosCliente(9, True)
                f.ImporteVenta = 3.75
                f.Show()
                Application.DoEvents()
                Assert.Equal("30", DocumentosTests.Campo(f, "lbPuntosMax").Text)
                DocumentosTests.Campo(f, "txPuntos").Text = "40"
                DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar), f)
                Assert.Equal(DialogResult.None, f.DialogResult)
                Assert.Equal("30", DocumentosTests.Campo(f, "txPuntos").Text)
                DocumentosTests.Campo(f, "txPuntos").Text = "20"
                DocumentosTests.Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar)
                Assert.Equal(DialogResult.OK, f.DialogResult)
                Assert.Equal(20, f.Puntos)
                Assert.Equal(2.0, f.ImportePuntos, 2)
            End Using
        Finally
            Parametros.General.Empresa.blnFidelizacion = blnFidelizacion
            Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion = blnTarjeta
            Parametros.FormasDePago.Configuracion.strCodigoPuntos = sCodigo
        End Try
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

End Class
