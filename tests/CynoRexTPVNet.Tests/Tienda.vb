Imports System.IO
Imports CynoRex.TPV.Net

''' <summary>
''' A new install's rows for shop 1, till 1 in the fixture's database (Compact mode), with the
''' columns database/instalacion.sql gives and its VAT types as they are, and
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
        ' The section as a new start finds it: the start sets it (Aplicacion.CargarParametros).
        Aplicacion.Seccion = ""
        Aplicacion.strDirectorioLog = Path.Combine(oBase.Carpeta, "TPV.log")
        Aplicacion.strDirectorioDatos = oBase.Carpeta & "\"
        For Each strTabla As String In New String() {"Empresa", "Tiendas", "Cajas", "IvaEmpresa", "Clientes", "Vendedores", "TiposDeTarifa", "Articulos", "Tarifas", "SeriesDocumentos", "TPVContadores", "FormasDePago", "TPVVentasEnReposo", "TPVVentasEnReposoLin", "DiarioCaja", "MovimientosAlmacen", "Estadisticas", "TPVPerifericos"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
        oBase.Ejecutar("INSERT INTO Empresa (NumeroDeEmpresa, Nombre, Divisa, Tarifa, DecimalesImporte, DecimalesPrecio, DecimalesCantidad) VALUES (1, 'Empresa', 'EUR', '1', 2, 2, 2)")
        oBase.Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, Nombre, Serie, ModoConexion, TarifaTpvNET, SistemaEmergencia, Bloqueado) VALUES (1, 'Tienda', 'T1', 1, '1', 0, 0)")
        oBase.Ejecutar("INSERT INTO Cajas (NumeroDeTienda, NumeroDeCaja, Pda, NumeroDeTicketCliente, NumeroDeFacturaCliente, ClienteHabitual, VendedorHabitual, RegistrarActividad) VALUES (1, 1, 0, 0, 0, 0, 1, 0)")
        ' The install's VAT types (database/instalacion.sql).
        For Each strFila As String In File.ReadAllLines(Path.Combine(Path.GetDirectoryName(oBase.Esquema), "instalacion.sql"))
            If strFila.StartsWith("INSERT INTO IvaEmpresa ") Then oBase.Ejecutar(strFila)
        Next
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1) VALUES (0, 'Cliente contado', 1, 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO Vendedores (Vendedor, Nombre, Obsoleto, Tienda, RequierePassword) VALUES (1, 'Ana', 0, 1, 0)")
        oBase.Ejecutar("INSERT INTO TiposDeTarifa (Tarifa, Comentario, IvaIncluido, Divisa, Neto, AplicarPromocion) VALUES ('1', 'General', 1, 'EUR', 0, 0)")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, OcultarEnTpv, TratamientoPeso, TratarStock, EnOferta) VALUES ('A1', 'Pan', 'G', 0, 0, 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, OcultarEnTpv, TratamientoPeso, TratarStock, EnOferta) VALUES ('A2', 'Leche', 'G', 0, 0, 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('A1', '1', 1.5)")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('A2', '1', 2.25)")
        oBase.Ejecutar("INSERT INTO SeriesDocumentos (Serie, Nombre) VALUES ('T1', 'Tickets')")
        oBase.Ejecutar("INSERT INTO TPVVentasEnReposo (NumeroDeTienda, Mesa, NumeroDeCaja, Capacidad, Situacion, Observaciones, TipoDeDocumento, NumeroDeDocumento, TipoDeDocumentoOrigen, SerieDocumento, DocumentoImpreso, CodigoDeCliente, SeccionId, ClienteVentasConImpuestosIncluido, ClienteRegargoEnImpuestos, ClienteExentoDeImpuestos, Tarifa, TarifaImpuestosIncluidos, ClienteHabitual, CodigoDeVendedorUltimo, PorDescuentoUltimo, NumeroDeDocumentoOrigen, PosicionCinta, FormatoDocumento, Posicion) VALUES (1, 0, 1, 0, 0, 'Venta 0', '', 0, '', '', 0, 0, '1', 1, 0, 0, '1', 1, 0, 1, 0, '', 0, '', 0)")
        Aplicacion.CambioIdioma("ESP")
        Aplicacion.CargarDatosTienda()
        ' The parameters are loaded anew, as the sales screen's restart does (frmVentas.RefrescarPantalla).
        Parametros.[Shared].Instancia = 0
        Parametros.Impresion.Existencias.Instancia = 0
        Parametros.Impresion.Ticket.Instancia = 0
        Aplicacion.CargarParametros()
        Aplicacion.Venta = New Venta(0)
        ' The sales screen recomputes the totals on each change of the sale (frmVentas.CalculaTotales).
        AddHandler Aplicacion.Venta.CambioEnTotales, AddressOf Aplicacion.Venta.CalculaTotales
    End Sub

End Module
