Imports System.IO
Imports System.Text.RegularExpressions
Imports CynoRex.TPV.Net

''' <summary>
''' A new install's rows for shop 1, till 1 in the fixture's database (Compact mode), with
''' Aplicacion, Parametros and an empty sale set up as the till's start leaves them.
''' </summary>
Public Module Tienda

    Public Sub Preparar(ByVal oBase As BaseDePrueba)
        ' A Spanish till: the code writes dates as dd/MM/yyyy text for CONVERT(..., 103).
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Aplicacion.sSeparadorDecimales = ","
        Aplicacion.blnSQLCompac = True
        VGSQL.CerrarConexion()
        ConnectionParams.Database = oBase.Fichero
        ConnectionParams.Pwd = ""
        Aplicacion.intNumeroDeTienda = 1
        Aplicacion.intNumeroDeCaja = 1
        Aplicacion.Seccion = "1"
        Aplicacion.strDirectorioLog = Path.Combine(oBase.Carpeta, "TPV.log")
        Aplicacion.strDirectorioDatos = oBase.Carpeta & "\"
        For Each strTabla As String In New String() {"Empresa", "Tiendas", "Cajas", "IvaEmpresa", "Clientes", "Vendedores", "TiposDeTarifa", "Articulos", "Tarifas", "SeriesDocumentos", "TPVContadores", "FormasDePago", "TPVVentasEnReposo", "TPVVentasEnReposoLin", "DiarioCaja", "MovimientosAlmacen", "Estadisticas", "TPVPerifericos"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
        oBase.Ejecutar("INSERT INTO Empresa (NumeroDeEmpresa, Nombre, Divisa, Tarifa, DecimalesImporte, DecimalesPrecio, DecimalesCantidad) VALUES (1, 'Empresa', 'EUR', '1', 2, 2, 2)")
        oBase.Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, Nombre, Serie, ModoConexion, SincronizarConfTpv, TarifaTpvNET) VALUES (1, 'Tienda', 'T1', 1, 0, '1')")
        oBase.Ejecutar("INSERT INTO Cajas (NumeroDeTienda, NumeroDeCaja, NumeroDeTicketCliente, ClienteHabitual, VendedorHabitual) VALUES (1, 1, 0, 0, 1)")
        oBase.Ejecutar("INSERT INTO IvaEmpresa (Tipo, Valor, RecargoEquivalencia) VALUES ('1', 21, 0)")
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1) VALUES (0, 'Cliente contado', 1, 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO Vendedores (Vendedor, Nombre, Obsoleto, Tienda) VALUES (1, 'Ana', 0, 1)")
        oBase.Ejecutar("INSERT INTO TiposDeTarifa (Tarifa, Comentario, IvaIncluido, Divisa) VALUES ('1', 'General', 1, 'EUR')")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto) VALUES ('A1', 'Pan', '1', 0)")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto) VALUES ('A2', 'Leche', '1', 0)")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('A1', '1', 1.5)")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('A2', '1', 2.25)")
        oBase.Ejecutar("INSERT INTO SeriesDocumentos (Serie, Nombre) VALUES ('T1', 'Tickets')")
        oBase.Ejecutar("INSERT INTO TPVVentasEnReposo (NumeroDeTienda, Mesa, NumeroDeCaja, Capacidad, Situacion, Observaciones, TipoDeDocumento, NumeroDeDocumento, TipoDeDocumentoOrigen, SerieDocumento, DocumentoImpreso, CodigoDeCliente, SeccionId, ClienteVentasConImpuestosIncluido, ClienteRegargoEnImpuestos, ClienteExentoDeImpuestos, Tarifa, TarifaImpuestosIncluidos, ClienteHabitual, CodigoDeVendedorUltimo, PorDescuentoUltimo, NumeroDeDocumentoOrigen, PosicionCinta, FormatoDocumento, Posicion) VALUES (1, 0, 1, 0, 0, 'Venta 0', '', 0, '', '', 0, 0, '1', 1, 0, 0, '1', 1, 0, 1, 0, '', 0, '', 0)")
        ' The back office saves every flag and number of a row as 0, not null.
        For Each strTabla As String In New String() {"Empresa", "Tiendas", "Cajas", "Clientes", "Vendedores", "TiposDeTarifa", "Articulos", "Tarifas", "SeriesDocumentos", "FormasDePago", "TPVPerifericos"}
            Dim oTabla As Match = Regex.Match(File.ReadAllText(oBase.Esquema), "CREATE TABLE \[" & strTabla & "\] \((.*?)\n\)", RegexOptions.Singleline)
            For Each oColumna As Match In Regex.Matches(oTabla.Groups(1).Value, "\[(\w+)\] (bit|int|smallint|tinyint) ")
                oBase.Ejecutar("UPDATE " & strTabla & " SET " & oColumna.Groups(1).Value & "=0 WHERE " & oColumna.Groups(1).Value & " IS NULL")
            Next
        Next
        Aplicacion.CambioIdioma("ESP")
        Aplicacion.CargarDatosTienda()
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.Venta = New Venta(0)
        ' The sales screen recomputes the totals on each change of the sale (frmVentas.CalculaTotales).
        AddHandler Aplicacion.Venta.CambioEnTotales, AddressOf Aplicacion.Venta.CalculaTotales
    End Sub

End Module
