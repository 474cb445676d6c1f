Imports System.Data
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The till's customers on its database (Compact mode), through the customer window's own code:
''' a new customer typed on the card is saved and then found by the search.
''' </summary>
Public Class ClientesTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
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

End Class
