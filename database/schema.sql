-- Schema of the database the parts read and write (central database and, through
-- MdfToSdf, the till's .sdf). Made from the code's SQL texts and row reads; plain
-- CREATE TABLE / CREATE VIEW / INSERT statements separated by GO.
-- Usage (see README): run its batches (split at the GO lines) in an empty database,
-- through the SQL Server stand-in's create-from-script or any T-SQL client.
-- Vge_Tablas lists the tables in load order (nivel) with the tables each depends on.
-- The portal tables that 001 reads through appSettings cnsWebDB are in portal.sql.
-- Tables the code creates itself (tmpTarifas, tmpPromo, tmp_EliminacionDatos,
-- zEnlaceSABECO) are left to the code.
GO

CREATE TABLE [AgenciasDeTransporte] (
    [AgenciaDeTransporte] nvarchar(50) NOT NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [Domicilio] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [Fax] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [NombreDeLaAgencia] nvarchar(255) NULL,
    [Poblacion] nvarchar(255) NULL,
    [RazonSocial] nvarchar(255) NULL,
    [Telefono1] nvarchar(50) NULL,
    [Telefono2] nvarchar(50) NULL,
    [Web] nvarchar(255) NULL,
    PRIMARY KEY ([AgenciaDeTransporte])
)
GO

CREATE TABLE [AlbaranCliente] (
    [Año] int NOT NULL,
    [Numero] int NOT NULL,
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Serie] nvarchar(50) NOT NULL,
    [AgenciaDeTransporte] nvarchar(255) NULL,
    [AlbaranTienda] nvarchar(255) NULL,
    [BaseImponible1] money NULL,
    [BaseImponible1a] nvarchar(255) NULL,
    [BaseImponible2] money NULL,
    [BaseImponible2a] nvarchar(255) NULL,
    [BaseImponible3] money NULL,
    [BaseImponible3a] nvarchar(255) NULL,
    [BloquearEntregaACuenta] bit NULL,
    [BloquearStocks] bit NULL,
    [ClienteConRecargoDeEquivalencia] bit NULL,
    [ClienteConVentasIvaIncluido] bit NULL,
    [ClienteExentoDeIva] bit NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeCliente] int NULL,
    [CodigoDeCuenta] nvarchar(50) NULL,
    [CodigoPostalCliente] nvarchar(50) NULL,
    [CodigoPostalCobro] nvarchar(50) NULL,
    [CodigoPostalEnvio] nvarchar(50) NULL,
    [Condicional] nvarchar(255) NULL,
    [CuotaIva1] money NULL,
    [CuotaIva1a] money NULL,
    [CuotaIva2] money NULL,
    [CuotaIva2a] money NULL,
    [CuotaIva3] money NULL,
    [CuotaIva3a] money NULL,
    [CuotaRecargo1] money NULL,
    [CuotaRecargo1a] money NULL,
    [CuotaRecargo2] money NULL,
    [CuotaRecargo2a] money NULL,
    [CuotaRecargo3] money NULL,
    [CuotaRecargo3a] money NULL,
    [Descuento1] decimal(18, 4) NULL,
    [Descuento2] decimal(18, 4) NULL,
    [DescuentoPp] decimal(18, 4) NULL,
    [Divisa] nvarchar(50) NULL,
    [Divisa1] nvarchar(50) NULL,
    [DomicilioAgenciaCobro] nvarchar(255) NULL,
    [DomicilioCliente] nvarchar(255) NULL,
    [DomicilioEnvio] nvarchar(255) NULL,
    [EntregaACuenta] money NULL,
    [EntregaACuentaA] money NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [EnvioElectronico] nvarchar(255) NULL,
    [Estado] nvarchar(255) NULL,
    [FactorCambio] decimal(18, 4) NULL,
    [Facturar] nvarchar(255) NULL,
    [FechaDocumento] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Financ] nvarchar(255) NULL,
    [FormaDePago] nvarchar(255) NULL,
    [Franquicia] bit NULL,
    [ImporteDto1] money NULL,
    [ImporteDto1a] money NULL,
    [ImporteDto2] money NULL,
    [ImporteDto2a] money NULL,
    [ImporteDtoPp] money NULL,
    [ImporteDtoPpa] money NULL,
    [ImporteFinanc] money NULL,
    [ImporteFinancA] money NULL,
    [ImportePortes] money NULL,
    [ImportePortesA] money NULL,
    [Nombre] nvarchar(255) NULL,
    [NombreCobro] nvarchar(255) NULL,
    [NombreEnvio] nvarchar(255) NULL,
    [NumeroDeEmpresa] int NULL,
    [NumImpresiones] int NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [PaisCliente] nvarchar(50) NULL,
    [PaisEnvio] nvarchar(50) NULL,
    [PoblacionCliente] nvarchar(255) NULL,
    [PoblacionCobro] nvarchar(255) NULL,
    [PoblacionEnvio] nvarchar(255) NULL,
    [PorIva1] decimal(18, 4) NULL,
    [PorIva2] decimal(18, 4) NULL,
    [PorIva3] decimal(18, 4) NULL,
    [PorIvaPorDefecto] decimal(18, 4) NULL,
    [PorRecargo1] decimal(18, 4) NULL,
    [PorRecargo2] decimal(18, 4) NULL,
    [PorRecargo3] decimal(18, 4) NULL,
    [PorRecargoPorDefecto] decimal(18, 4) NULL,
    [Portes] nvarchar(255) NULL,
    [PortesCalculados] nvarchar(255) NULL,
    [Provincia] nvarchar(255) NULL,
    [ProvinciaCliente] nvarchar(255) NULL,
    [Situacion] nvarchar(255) NULL,
    [Tienda] int NULL,
    [TipoDeFacturacion] nvarchar(50) NULL,
    [TipoDeIvaPorDefecto] nvarchar(50) NULL,
    [Total] money NULL,
    [TotalA] money NULL,
    [Vendedor] int NULL,
    PRIMARY KEY ([Año], [Serie], [Numero])
)
GO

CREATE TABLE [AlbaranProveedor] (
    [Año] int NOT NULL,
    [NumeroOrden] int NOT NULL,
    [Serie] nvarchar(50) NOT NULL,
    [AgenciaDeTransporte] nvarchar(255) NULL,
    [BaseImponible1] money NULL,
    [BaseImponible1a] nvarchar(255) NULL,
    [BaseImponible2] money NULL,
    [BaseImponible2a] nvarchar(255) NULL,
    [BaseImponible3] money NULL,
    [BaseImponible3a] nvarchar(255) NULL,
    [CifProveedor] nvarchar(50) NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeProveedor] int NULL,
    [CodigoPostalProveedor] nvarchar(50) NULL,
    [CuotaIva1] money NULL,
    [CuotaIva1a] money NULL,
    [CuotaIva2] money NULL,
    [CuotaIva2a] money NULL,
    [CuotaIva3] money NULL,
    [CuotaIva3a] money NULL,
    [CuotaRecargo1] money NULL,
    [CuotaRecargo1a] money NULL,
    [CuotaRecargo2] money NULL,
    [CuotaRecargo2a] money NULL,
    [CuotaRecargo3] money NULL,
    [CuotaRecargo3a] money NULL,
    [Descuento1] decimal(18, 4) NULL,
    [Descuento2] decimal(18, 4) NULL,
    [DescuentoPp] decimal(18, 4) NULL,
    [Divisa] nvarchar(50) NULL,
    [Divisa1] nvarchar(50) NULL,
    [DomicilioProveedor] nvarchar(255) NULL,
    [EntregaACuenta] money NULL,
    [Estado] nvarchar(255) NULL,
    [FactorCambio] decimal(18, 4) NULL,
    [FechaDocumento] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaValor] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [ImporteDto1] money NULL,
    [ImporteDto1a] money NULL,
    [ImporteDto2] money NULL,
    [ImporteDtoPp] money NULL,
    [ImporteDtoPpa] money NULL,
    [ImportePortes] money NULL,
    [ImportePortesA] money NULL,
    [ImputarPortesEnTotalDocumento] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [NumeroAlbaran] nvarchar(255) NULL,
    [Observaciones] nvarchar(4000) NULL,
    [PaisProveedor] nvarchar(50) NULL,
    [PoblacionProveedor] nvarchar(255) NULL,
    [PorIva1] decimal(18, 4) NULL,
    [PorIva2] decimal(18, 4) NULL,
    [PorIva3] decimal(18, 4) NULL,
    [PorRecargo1] decimal(18, 4) NULL,
    [PorRecargo2] decimal(18, 4) NULL,
    [PorRecargo3] decimal(18, 4) NULL,
    [Portes] nvarchar(255) NULL,
    [ProvinciaProveedor] nvarchar(255) NULL,
    [Retenido] nvarchar(255) NULL,
    [Situacion] nvarchar(255) NULL,
    [SuPedido] nvarchar(255) NULL,
    [Total] money NULL,
    [TotalA] money NULL,
    PRIMARY KEY ([Año], [Serie], [NumeroOrden])
)
GO

CREATE TABLE [AlbaranTraspaso] (
    [Año] int NOT NULL,
    [Numero] int NOT NULL,
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Serie] nvarchar(50) NOT NULL,
    [AgenciaDeTransporte] nvarchar(255) NULL,
    [AlbaranCliente] int NULL,
    [AlbaranCliSerie] nvarchar(255) NULL,
    [BaseImponible1] money NULL,
    [BaseImponible1a] nvarchar(255) NULL,
    [BaseImponible2] money NULL,
    [BaseImponible2a] nvarchar(255) NULL,
    [BaseImponible3] money NULL,
    [BaseImponible3a] nvarchar(255) NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeAlmacenDestino] int NULL,
    [CodigoDeCliente] int NULL,
    [CodigoDeCuenta] nvarchar(50) NULL,
    [CodigoPostalEnvio] nvarchar(50) NULL,
    [CuotaIva1] money NULL,
    [CuotaIva1a] money NULL,
    [CuotaIva2] money NULL,
    [CuotaIva2a] money NULL,
    [CuotaIva3] money NULL,
    [CuotaIva3a] money NULL,
    [CuotaRecargo1] money NULL,
    [CuotaRecargo1a] money NULL,
    [CuotaRecargo2] money NULL,
    [CuotaRecargo2a] money NULL,
    [CuotaRecargo3] money NULL,
    [CuotaRecargo3a] money NULL,
    [DevolucionTienda] bit NULL,
    [Divisa] nvarchar(50) NULL,
    [Divisa1] nvarchar(50) NULL,
    [DomicilioEnvio] nvarchar(255) NULL,
    [EntregaACuentaA] money NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [EsAlbaranOrigen] bit NULL,
    [Estado] nvarchar(255) NULL,
    [FactorCambio] decimal(18, 4) NULL,
    [FechaDocumento] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Franquicia] bit NULL,
    [NombreEnvio] nvarchar(255) NULL,
    [NumDocOrigen] nvarchar(255) NULL,
    [NumeroAlbaranEnTienda] int NULL,
    [NumImpresiones] int NULL,
    [Pais] nvarchar(50) NULL,
    [PoblacionEnvio] nvarchar(255) NULL,
    [PorIva1] decimal(18, 4) NULL,
    [PorIva2] decimal(18, 4) NULL,
    [PorIva3] decimal(18, 4) NULL,
    [PorIvaPorDefecto] decimal(18, 4) NULL,
    [PorRecargo1] decimal(18, 4) NULL,
    [PorRecargo2] decimal(18, 4) NULL,
    [PorRecargo3] decimal(18, 4) NULL,
    [PorRecargoPorDefecto] decimal(18, 4) NULL,
    [Recepcionado] int NULL,
    [Retenido] int NULL,
    [SuPedido] nvarchar(255) NULL,
    [TipoDeAlbaran] int NULL,
    [TipoDeIvaPorDefecto] nvarchar(50) NULL,
    [Total] money NULL,
    [TotalA] money NULL,
    [Vendedor] int NULL,
    PRIMARY KEY ([Año], [Serie], [Numero])
)
GO

CREATE TABLE [Almacenes] (
    [CodigoDeAlmacen] int NOT NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [Domicilio] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [EsTienda] bit NULL,
    [Fax] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [NombreDelAlmacen] nvarchar(255) NULL,
    [Poblacion] nvarchar(255) NULL,
    [Telefono1] nvarchar(50) NULL,
    [Telefono2] nvarchar(50) NULL,
    [TratarTransito] bit NULL,
    PRIMARY KEY ([CodigoDeAlmacen])
)
GO

CREATE TABLE [Articulos] (
    [CodigoDeArticulo] nvarchar(50) NOT NULL,
    [AlmacenReposicion] int NULL,
    [ArticulosExtendidoAcumulado1] int NULL,
    [ArticulosExtendidoAcumulado2] int NULL,
    [ArticulosExtendidoAcumulado3] int NULL,
    [ArticulosExtendidoBooleano1] int NULL,
    [ArticulosExtendidoBooleano2] int NULL,
    [ArticulosExtendidoBooleano3] int NULL,
    [ArticulosExtendidoFecha1] datetime NULL,
    [ArticulosExtendidoFecha2] datetime NULL,
    [ArticulosExtendidoFecha3] datetime NULL,
    [ArticulosExtendidoHtml1] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml10] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml11] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml12] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml13] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml14] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml15] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml16] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml17] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml18] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml2] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml3] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml4] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml5] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml6] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml7] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml8] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml9] nvarchar(4000) NULL,
    [ArticulosExtendidoNombre1] nvarchar(255) NULL,
    [ArticulosExtendidoNombre2] nvarchar(255) NULL,
    [ArticulosExtendidoNombre3] nvarchar(255) NULL,
    [ArticulosExtendidoNombreEx1] nvarchar(255) NULL,
    [ArticulosExtendidoNombreEx2] nvarchar(255) NULL,
    [ArticulosExtendidoNumerador1] int NULL,
    [ArticulosExtendidoNumerador2] int NULL,
    [ArticulosExtendidoNumerador3] int NULL,
    [ArticulosExtendidoObservaciones1] nvarchar(4000) NULL,
    [ArticulosExtendidoObservaciones2] nvarchar(4000) NULL,
    [ArticulosExtendidoObservaciones3] nvarchar(4000) NULL,
    [CantidadBaseDeFabricacion] decimal(18, 4) NULL,
    [CantidadMinimaCompras] decimal(18, 4) NULL,
    [CantidadMinimaComprasTiendas] decimal(18, 4) NULL,
    [CantidadPorCaja] decimal(18, 4) NULL,
    [CantidadPorCajaCompras] decimal(18, 4) NULL,
    [CantidadPorCajaDistribucion] decimal(18, 4) NULL,
    [CantidadPorPalet] decimal(18, 4) NULL,
    [CantidadPteRecibir] decimal(18, 4) NULL,
    [CantidadPteServir] decimal(18, 4) NULL,
    [CodigDeArticulo] nvarchar(255) NULL,
    [CodigoArticuloDelProveedor] nvarchar(50) NULL,
    [CodigoBarras_ean13] nvarchar(50) NULL,
    [CodigoBarras_ean13_Secundario] nvarchar(50) NULL,
    [CodigoPromocion] nvarchar(50) NULL,
    [CodigoReparto] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [ControlParlotserie] int NULL,
    [CosteCalculado] money NULL,
    [Descatalogado] int NULL DEFAULT 0,
    [Descripcion] nvarchar(255) NULL,
    [DescripcionAbreviada] nvarchar(255) NULL,
    [DescripcionTecnica] nvarchar(255) NULL,
    [DevolucionACentral] int NULL,
    [EnEscaparate] int NULL,
    [EnInternet] int NULL,
    [EnOferta] bit NULL DEFAULT 0,
    [Fabricante] nvarchar(255) NULL,
    [Familia] nvarchar(255) NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaCalculoDelCoste] datetime NULL,
    [FechaDescatalogado] datetime NULL,
    [FechaNovedad] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaUltimaModificacionImagen1] datetime NULL,
    [FechaUltimaModificacionImagen2] datetime NULL,
    [FechaUltimaModificacionImagen3] datetime NULL,
    [Garantia] int NULL,
    [IdMatriz] nvarchar(255) NULL,
    [IdOfertaProveedorHabitual] int NULL,
    [Imagen] image NULL,
    [Imagen1] image NULL,
    [Imagen2] image NULL,
    [Marca] nvarchar(255) NULL,
    [Margen] decimal(18, 4) NULL,
    [Modelo] nvarchar(255) NULL,
    [NoEtiqueta] int NULL DEFAULT 0,
    [Novedad] int NULL,
    [Obsoleto] bit NULL,
    [OcultarEnCompras] bit NULL,
    [OcultarEnTpv] bit NULL,
    [OcultarEnVentas] bit NULL,
    [Peso] decimal(18, 4) NULL,
    [PrecioCosteMedio] money NULL,
    [PrecioCosteReal] money NULL,
    [PrecioCosteStandard] money NULL,
    [ProveedorHabitual] int NULL,
    [Redondeo] int NULL,
    [StockMinimo] decimal(18, 4) NULL,
    [Subfamilia] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    [Temporada] nvarchar(255) NULL,
    [TipoEtiqueta] nvarchar(50) NULL,
    [TipoIva] nvarchar(50) NULL,
    [TipoIvaTienda] nvarchar(50) NULL,
    [TipoMargen] nvarchar(50) NULL,
    [TipoPromocion] nvarchar(50) NULL,
    [TipoReparto] nvarchar(50) NULL,
    [TipoTienda] nvarchar(50) NULL,
    [TratamientoPeso] int NULL,
    [TratarStock] int NULL,
    [Ubicacion] nvarchar(255) NULL,
    [UnidadDeMedida] nvarchar(255) NULL,
    PRIMARY KEY ([CodigoDeArticulo])
)
GO

CREATE TABLE [ArticulosAlternativos] (
    [Alternativo] nvarchar(255) NULL,
    [Codi] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [ID] int NULL
)
GO

CREATE TABLE [ArticulosComplementarios] (
    [Codi] nvarchar(255) NULL,
    [Complementario] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [ID] int NULL
)
GO

CREATE TABLE [ArticulosModelo] (
    [CodigoDeArticulo] nvarchar(50) NOT NULL,
    [AlmacenReposicion] int NULL,
    [ArticulosExtendidoAcumulado1] int NULL,
    [ArticulosExtendidoAcumulado2] int NULL,
    [ArticulosExtendidoAcumulado3] int NULL,
    [ArticulosExtendidoBooleano1] int NULL,
    [ArticulosExtendidoBooleano2] int NULL,
    [ArticulosExtendidoBooleano3] int NULL,
    [ArticulosExtendidoFecha1] datetime NULL,
    [ArticulosExtendidoFecha2] datetime NULL,
    [ArticulosExtendidoFecha3] datetime NULL,
    [ArticulosExtendidoHtml1] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml10] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml11] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml12] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml13] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml14] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml15] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml16] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml17] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml18] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml2] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml3] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml4] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml5] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml6] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml7] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml8] nvarchar(4000) NULL,
    [ArticulosExtendidoHtml9] nvarchar(4000) NULL,
    [ArticulosExtendidoNombre1] nvarchar(255) NULL,
    [ArticulosExtendidoNombre2] nvarchar(255) NULL,
    [ArticulosExtendidoNombre3] nvarchar(255) NULL,
    [ArticulosExtendidoNombreEx1] nvarchar(255) NULL,
    [ArticulosExtendidoNombreEx2] nvarchar(255) NULL,
    [ArticulosExtendidoNumerador1] int NULL,
    [ArticulosExtendidoNumerador2] int NULL,
    [ArticulosExtendidoNumerador3] int NULL,
    [ArticulosExtendidoObservaciones1] nvarchar(4000) NULL,
    [ArticulosExtendidoObservaciones2] nvarchar(4000) NULL,
    [ArticulosExtendidoObservaciones3] nvarchar(4000) NULL,
    [CantidadBaseDeFabricacion] decimal(18, 4) NULL,
    [CantidadMinimaCompras] decimal(18, 4) NULL,
    [CantidadMinimaComprasTiendas] decimal(18, 4) NULL,
    [CantidadPorCaja] decimal(18, 4) NULL,
    [CantidadPorCajaCompras] decimal(18, 4) NULL,
    [CantidadPorCajaDistribucion] decimal(18, 4) NULL,
    [CantidadPorPalet] decimal(18, 4) NULL,
    [CantidadPteRecibir] decimal(18, 4) NULL,
    [CantidadPteServir] decimal(18, 4) NULL,
    [CodigoArticuloDelProveedor] nvarchar(50) NULL,
    [CodigoBarras_ean13] nvarchar(50) NULL,
    [CodigoBarras_ean13_Secundario] nvarchar(50) NULL,
    [CodigoPromocion] nvarchar(50) NULL,
    [CodigoReparto] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [ControlParlotserie] int NULL,
    [CosteCalculado] money NULL,
    [Descatalogado] int NULL,
    [Descripcion] nvarchar(255) NULL,
    [DescripcionAbreviada] nvarchar(255) NULL,
    [DescripcionTecnica] nvarchar(255) NULL,
    [DevolucionACentral] int NULL,
    [EnEscaparate] int NULL,
    [EnInternet] int NULL,
    [EnOferta] bit NULL,
    [Fabricante] nvarchar(255) NULL,
    [Familia] nvarchar(255) NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaCalculoDelCoste] datetime NULL,
    [FechaDescatalogado] datetime NULL,
    [FechaNovedad] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaUltimaModificacionImagen1] datetime NULL,
    [FechaUltimaModificacionImagen2] datetime NULL,
    [FechaUltimaModificacionImagen3] datetime NULL,
    [Garantia] int NULL,
    [IdMatriz] nvarchar(255) NULL,
    [IdOfertaProveedorHabitual] int NULL,
    [Imagen] image NULL,
    [Imagen1] image NULL,
    [Imagen2] image NULL,
    [Marca] nvarchar(255) NULL,
    [Margen] decimal(18, 4) NULL,
    [Modelo] nvarchar(255) NULL,
    [NoEtiqueta] int NULL,
    [Novedad] int NULL,
    [Obsoleto] bit NULL,
    [OcultarEnCompras] bit NULL,
    [OcultarEnTpv] bit NULL,
    [OcultarEnVentas] bit NULL,
    [Peso] decimal(18, 4) NULL,
    [PrecioCosteMedio] money NULL,
    [PrecioCosteReal] money NULL,
    [PrecioCosteStandard] money NULL,
    [ProveedorHabitual] int NULL,
    [Redondeo] int NULL,
    [StockMinimo] decimal(18, 4) NULL,
    [Subfamilia] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    [Temporada] nvarchar(255) NULL,
    [TipoEtiqueta] nvarchar(50) NULL,
    [TipoIva] nvarchar(50) NULL,
    [TipoIvaTienda] nvarchar(50) NULL,
    [TipoMargen] nvarchar(50) NULL,
    [TipoPromocion] nvarchar(50) NULL,
    [TipoReparto] nvarchar(50) NULL,
    [TipoTienda] nvarchar(50) NULL,
    [TratamientoPeso] int NULL,
    [TratarStock] int NULL,
    [Ubicacion] nvarchar(255) NULL,
    [UnidadDeMedida] nvarchar(255) NULL,
    PRIMARY KEY ([CodigoDeArticulo])
)
GO

CREATE TABLE [ArticulosModeloAlternativos] (
    [Alternativo] nvarchar(255) NULL,
    [Codi] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Id] int NULL
)
GO

CREATE TABLE [ArticulosModeloComplementarios] (
    [Codi] nvarchar(255) NULL,
    [Complementario] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Id] int NULL
)
GO

CREATE TABLE [ArticulosTienda] (
    [CodigoDeArticulo] nvarchar(50) NOT NULL,
    [NumeroDeTienda] int NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    PRIMARY KEY ([NumeroDeTienda], [CodigoDeArticulo])
)
GO

CREATE TABLE [Auditoria] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Accion] nvarchar(4000) NULL,
    [CampoClave] nvarchar(255) NULL,
    [Codigo] nvarchar(50) NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [Fecha] datetime NULL,
    [lUnico] uniqueidentifier NULL,
    [PC] nvarchar(255) NULL,
    [Tabla] nvarchar(255) NULL,
    [UsuarioRed] nvarchar(50) NULL,
    [UsuarioTelviZa] nvarchar(50) NULL,
    [Version] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [Bancos] (
    [CodigoDeBanco] int NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    PRIMARY KEY ([CodigoDeBanco])
)
GO

CREATE TABLE [Cajas] (
    [NumeroDeCaja] smallint NOT NULL,
    [NumeroDeTienda] int NOT NULL,
    [ClaveBackoffice] nvarchar(50) NULL,
    [ClienteHabitual] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FENVOBEXTerminalId] nvarchar(255) NULL,
    [FENVOBEXId] nvarchar(255) NULL,
    [IDPinPad] nvarchar(255) NULL,
    [IP] nvarchar(255) NULL,
    [IPFecha] datetime NULL,
    [IPServidor] nvarchar(255) NULL,
    [NombreCaja] nvarchar(255) NULL,
    [NumeroDeFacturaCliente] int NULL,
    [NumeroDeTicketCliente] int NULL,
    [Pda] bit NULL,
    [Perfil] nvarchar(50) NULL,
    [RegistrarActividad] bit NULL,
    [SydeRelActiva] int NULL,
    [TipoTerminal] nvarchar(50) NULL,
    [VendedorHabitual] int NULL,
    [VentasEnReposo] int NULL,
    PRIMARY KEY ([NumeroDeTienda], [NumeroDeCaja])
)
GO

CREATE TABLE [Clientes] (
    [CodigoDeCliente] int NOT NULL,
    [Activacion60] bit NULL,
    [Activacion75] bit NULL,
    [Activacion85] bit NULL,
    [ActivacionADiasPago] bit NULL,
    [AEAT_ClaveOperacion] int NULL,
    [AEAT_NIFRepresentanteLegal] nvarchar(255) NULL,
    [AEAT_TipoDocIdentificativo] int NULL,
    [AgenciaDeTransporte] nvarchar(255) NULL,
    [AgruparFacturacionSuPedido] int NULL,
    [AlbaranValorado] int NULL,
    [BancoHabitual] int NULL,
    [BIC] nvarchar(255) NULL,
    [Bloqueado] bit NULL,
    [CentroCoste] nvarchar(255) NULL,
    [CIF] nvarchar(50) NULL,
    [ClienteGenerico] int NULL,
    [ClienteObsoleto] int NULL,
    [ClientesExtendidoAcumulado1] int NULL,
    [ClientesExtendidoAcumulado2] int NULL,
    [ClientesExtendidoAcumulado3] int NULL,
    [ClientesExtendidoBooleano1] int NULL,
    [ClientesExtendidoBooleano2] int NULL,
    [ClientesExtendidoBooleano3] int NULL,
    [ClientesExtendidoFecha1] datetime NULL,
    [ClientesExtendidoFecha2] datetime NULL,
    [ClientesExtendidoFecha3] datetime NULL,
    [ClientesExtendidoNombre1] nvarchar(255) NULL,
    [ClientesExtendidoNombre2] nvarchar(255) NULL,
    [ClientesExtendidoNombre3] nvarchar(255) NULL,
    [ClientesExtendidoNombreEx1] nvarchar(255) NULL,
    [ClientesExtendidoNombreEx2] nvarchar(255) NULL,
    [ClientesExtendidoNumerador1] int NULL,
    [ClientesExtendidoNumerador2] int NULL,
    [ClientesExtendidoNumerador3] int NULL,
    [ClientesExtendidoObservaciones1] nvarchar(4000) NULL,
    [ClientesExtendidoObservaciones2] nvarchar(4000) NULL,
    [ClientesExtendidoObservaciones3] nvarchar(4000) NULL,
    [ClientesExtendidoRelacionado1] nvarchar(255) NULL,
    [ClientesExtendidoRelacionado2] nvarchar(255) NULL,
    [CodigoArticuloSegunCliente] bit NULL DEFAULT 0,
    [CodigoDeCuenta] nvarchar(50) NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [CodigoPostalCobro] nvarchar(50) NULL,
    [CodigoProveedorSegunCliente] nvarchar(50) NULL,
    [CuentaContable] nvarchar(255) NULL,
    [CuentaContableCartera] nvarchar(255) NULL,
    [CuentaContableVentas] nvarchar(255) NULL,
    [Descuento1] decimal(18, 4) NULL,
    [Descuento2] decimal(18, 4) NULL,
    [DescuentoPp] decimal(18, 4) NULL,
    [DiaDePago1] int NULL,
    [DiaDePago2] int NULL,
    [DiaFinVacaciones] int NULL,
    [DiaInicioVacaciones] int NULL,
    [Divisa] nvarchar(50) NULL,
    [DocumentosElectronicos] int NULL,
    [Domicilio] nvarchar(255) NULL,
    [DomicilioAgenciaCobro] nvarchar(255) NULL,
    [Email1] nvarchar(255) NULL,
    [Email2] nvarchar(255) NULL,
    [EntidadParaCobro] nvarchar(255) NULL,
    [EsGrupo] bit NULL,
    [ExentoDeIva] bit NULL,
    [Exportacion] int NULL,
    [FacturacionPorCentros] int NULL,
    [FacturaElectronica] int NULL,
    [FacturaPorAlbaran] int NULL,
    [Fax] nvarchar(255) NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaMandato] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Financiacion] int NULL,
    [FormaDePago] nvarchar(255) NULL,
    [ForzarEnFactura] bit NULL,
    [GenerarChequeRegalo] bit NULL,
    [Grupo] int NULL,
    [IBAN] nvarchar(255) NULL,
    [Idioma] nvarchar(50) NULL,
    [Imagen] image NULL,
    [Intracomunitario] int NULL,
    [Juridica] int NULL,
    [LimiteDeRiesgo] money NULL,
    [Mandato] nvarchar(255) NULL,
    [MesFinVacaciones] int NULL,
    [MesInicioVacaciones] int NULL,
    [MostrarNotaDocumento] bit NULL,
    [MultiplicadorPuntos] int NULL,
    [Nacional] int NULL,
    [NivelDeSolvencia] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [NumeroDeCopiasAlbaran] int NULL,
    [NumeroDeCopiasFactura] int NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [Poblacion] nvarchar(255) NULL,
    [PoblacionCobro] nvarchar(255) NULL,
    [Portes] nvarchar(255) NULL,
    [Programa] nvarchar(255) NULL,
    [Provincia] nvarchar(255) NULL,
    [RazonSocial] nvarchar(255) NULL,
    [RecargoEnElIva] decimal(18, 4) NULL,
    [Ruta] nvarchar(255) NULL,
    [Serie] nvarchar(50) NULL,
    [SuministroTotal] int NULL,
    [Tarifa] nvarchar(50) NULL,
    [TarjetaFidelizacion] nvarchar(255) NULL,
    [Telefono1] nvarchar(50) NULL,
    [Telefono2] nvarchar(50) NULL,
    [Tienda] int NULL,
    [TipoCalculoPortes] nvarchar(50) NULL,
    [TipoDeCliente] nvarchar(50) NULL,
    [TipoFacturacion] nvarchar(50) NULL,
    [UsarIban] bit NULL,
    [Vendedor] int NULL,
    [VentasConIvaIncluido] bit NULL,
    [VgeComunicacion] int NULL,
    [Web] nvarchar(255) NULL,
    [Zona] nvarchar(50) NULL,
    PRIMARY KEY ([CodigoDeCliente])
)
GO

CREATE TABLE [ClientesPreciosEscalado] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Activa] bit NULL,
    [CantidadRegalo] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoDeArticuloRegalo] nvarchar(50) NULL,
    [CodigoDeCliente] int NULL,
    [DesdeCantidad] int NULL,
    [DesdeImporteVenta] int NULL,
    [DtoLinealPrecio] decimal(18, 4) NULL,
    [Fabricante] nvarchar(255) NULL,
    [Familia] nvarchar(255) NULL,
    [FechaFin] datetime NULL,
    [FechaInicio] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Id] int NULL,
    [IdPromo] nvarchar(255) NULL,
    [IvaIncluidoEnPrecioNeto] int NULL,
    [Marca] nvarchar(255) NULL,
    [Modelo] nvarchar(255) NULL,
    [PorDto] decimal(18, 4) NULL,
    [PrecioNeto] money NULL,
    [Subfamilia] nvarchar(255) NULL,
    [Temporada] nvarchar(255) NULL,
    [Tienda] int NULL,
    [TipoDeCliente] nvarchar(50) NULL,
    [TipoPromocion] nvarchar(50) NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [CodigosDeBarras] (
    [CodigoBarras] nvarchar(50) NOT NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [lUnico] uniqueidentifier NULL,
    [Modelo] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    [Unidades] decimal(18, 4) NULL,
    PRIMARY KEY ([CodigoBarras])
)
GO

CREATE TABLE [Colores] (
    [IdColor] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    PRIMARY KEY ([IdColor])
)
GO

CREATE TABLE [ColoresDesglose] (
    [IdColor] nvarchar(50) NOT NULL,
    [IdMatriz] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Orden] int NULL,
    PRIMARY KEY ([IdMatriz], [IdColor])
)
GO

CREATE TABLE [Conceptos] (
    [CodigoConcepto] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [Pedido] nvarchar(255) NULL,
    PRIMARY KEY ([CodigoConcepto])
)
GO

CREATE TABLE [ConceptosCuentas] (
    [IdConcepto] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [CuentaDebe] nvarchar(255) NULL,
    [CuentaHaber] nvarchar(255) NULL,
    [Tabla] nvarchar(255) NULL,
    [Campo] nvarchar(255) NULL,
    [Valor] nvarchar(4000) NULL,
    [Asiento] int NULL,
    [Apunte] int NULL,
    [Cobros] int NULL,
    [Pagos] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Modificable] int NULL,
    [CodigoConcepto] nvarchar(50) NULL,
    [DescripcionAbreviada] nvarchar(255) NULL,
    [lUnico] uniqueidentifier NULL,
    PRIMARY KEY ([IdConcepto])
)
GO

CREATE TABLE [ConceptosCuentasAlternativas] (
    [CodigoDeAlmacen] int NOT NULL,
    [IdConcepto] nvarchar(50) NOT NULL,
    [Contador] int NULL,
    [CuentaDebe] nvarchar(255) NULL,
    [CuentaHaber] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [Valor] nvarchar(4000) NULL,
    PRIMARY KEY ([CodigoDeAlmacen], [IdConcepto])
)
GO

CREATE TABLE [CuentasVarias] (
    [Cuenta] nvarchar(255) NULL,
    [Descripcion] nvarchar(255) NULL,
    [IdEmpresa] int NULL
)
GO

CREATE TABLE [Departamentos] (
    [Descripcion] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    PRIMARY KEY ([Descripcion])
)
GO

CREATE TABLE [DescripcionArticulosIdioma] (
    [CodigoDeArticulo] nvarchar(50) NOT NULL,
    [Idioma] nvarchar(50) NOT NULL,
    [Color] nvarchar(255) NULL,
    [DescripcionAbreviadaIdioma] nvarchar(255) NULL,
    [DescripcionIdioma] nvarchar(255) NULL,
    [DescripcionTecnicaIdioma] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Modelo] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    PRIMARY KEY ([CodigoDeArticulo], [Idioma])
)
GO

CREATE TABLE [DescripcionFamiliasIdiomas] (
    [Familia] nvarchar(50) NOT NULL,
    [Idioma] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    PRIMARY KEY ([Familia], [Idioma])
)
GO

CREATE TABLE [DescripcionSubFamiliasIdiomas] (
    [Idioma] nvarchar(50) NOT NULL,
    [SubFamilia] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    PRIMARY KEY ([SubFamilia], [Idioma])
)
GO

CREATE TABLE [DesgloseMonetario] (
    [Base] money NULL,
    [Divisa] nvarchar(50) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [Imagen] image NULL,
    [Moneda] nvarchar(255) NULL,
    [Ocultar] bit NULL,
    [UnidadMonetaria] int NULL
)
GO

CREATE TABLE [DetalleAlbaranCliente] (
    [Contador] int IDENTITY(1,1) NOT NULL,
    [Almacen] int NULL,
    [Año] int NULL,
    [AñoDePedido] int NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Comentario] nvarchar(4000) NULL,
    [ComentarioImpreso] nvarchar(4000) NULL,
    [Descripcion] nvarchar(255) NULL,
    [DetallePedido] nvarchar(255) NULL,
    [FechaPedido] datetime NULL,
    [ForzarEnFactura] bit NULL,
    [Importe] money NULL,
    [Importe1] money NULL,
    [Modelo] nvarchar(255) NULL,
    [Numero] int NULL,
    [NumeroDePedido] int NULL,
    [NumLinea] int NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [PorIva] decimal(18, 4) NULL,
    [PorRecargoDeEquivalencia] decimal(18, 4) NULL,
    [Precio1] money NULL,
    [PrecioVenta] money NULL,
    [Serie] nvarchar(50) NULL,
    [SerieNumeroDePedido] nvarchar(50) NULL,
    [Talla] nvarchar(255) NULL,
    [TipoDeIva] nvarchar(50) NULL,
    PRIMARY KEY ([Contador])
)
GO

CREATE TABLE [DetalleAlbaranProveedor] (
    [Almacen] int NULL,
    [Año] int NULL,
    [AñoDePedido] int NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Comentario] nvarchar(4000) NULL,
    [ComentarioImpreso] nvarchar(4000) NULL,
    [Descripcion] nvarchar(255) NULL,
    [DetallePedido] nvarchar(255) NULL,
    [EstadoLin] nvarchar(255) NULL,
    [FechaPedido] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Importe] money NULL,
    [Importe1] money NULL,
    [Modelo] nvarchar(255) NULL,
    [NumeroDePedido] int NULL,
    [NumeroOrden] int NULL,
    [NumLinea] int NULL,
    [OrigenPromocion] nvarchar(255) NULL,
    [PendienteRecalculoCostes] money NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [PorIva] decimal(18, 4) NULL,
    [PorRecargoDeEquivalencia] decimal(18, 4) NULL,
    [Precio] money NULL,
    [Precio1] money NULL,
    [Serie] nvarchar(50) NULL,
    [SerieNumeroDePedido] nvarchar(50) NULL,
    [SuPedido] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    [TipoDeIva] nvarchar(50) NULL,
    [TipoPromocion] nvarchar(50) NULL
)
GO

CREATE TABLE [DetalleAlbaranTraspaso] (
    [Contador] int IDENTITY(1,1) NOT NULL,
    [Almacen] int NULL,
    [Año] int NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CantidadRecepcionada] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Comentario] nvarchar(4000) NULL,
    [ComentarioImpreso] nvarchar(4000) NULL,
    [Descripcion] nvarchar(255) NULL,
    [Importe] money NULL,
    [Importe1] money NULL,
    [Modelo] nvarchar(255) NULL,
    [Numero] int NULL,
    [NumLinea] int NULL,
    [NumLineaPadre] int NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [PorIva] decimal(18, 4) NULL,
    [PorRecargoDeEquivalencia] decimal(18, 4) NULL,
    [Precio1] money NULL,
    [PrecioVenta] money NULL,
    [Serie] nvarchar(50) NULL,
    [Talla] nvarchar(255) NULL,
    [TipoDeIva] nvarchar(50) NULL,
    [TipoPromocion] nvarchar(50) NULL,
    [TratadoEnvio] nvarchar(255) NULL,
    [TratadoRecepcion] bit NULL,
    PRIMARY KEY ([Contador])
)
GO

CREATE TABLE [DetalleFacturaCliente] (
    [Contador] int IDENTITY(1,1) NOT NULL,
    [Almacen] int NULL,
    [Año] int NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Comentario] nvarchar(4000) NULL,
    [ComentarioImpreso] nvarchar(4000) NULL,
    [Descripcion] nvarchar(255) NULL,
    [Importe] money NULL,
    [Importe1] money NULL,
    [Modelo] nvarchar(255) NULL,
    [Numero] int NULL,
    [NumLinea] int NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [PorIva] decimal(18, 4) NULL,
    [PorRecargoDeEquivalencia] decimal(18, 4) NULL,
    [Precio1] money NULL,
    [PrecioVenta] money NULL,
    [Serie] nvarchar(50) NULL,
    [Talla] nvarchar(255) NULL,
    [TipoDeIva] nvarchar(50) NULL,
    PRIMARY KEY ([Contador])
)
GO

CREATE TABLE [DetallePedidosCliente] (
    [Contador] int IDENTITY(1,1) NOT NULL,
    [Almacen] int NULL,
    [Año] int NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CantidadPteServir] decimal(18, 4) NULL,
    [CantidadReservada] decimal(18, 4) NULL,
    [CantidadServida] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Comentario] nvarchar(4000) NULL,
    [ComentarioImpreso] nvarchar(4000) NULL,
    [Descripcion] nvarchar(255) NULL,
    [DetallePresupuesto] nvarchar(255) NULL,
    [EstadoLin] nvarchar(255) NULL,
    [FechaPresupuesto] datetime NULL,
    [Importe] money NULL,
    [Importe1] money NULL,
    [ImportePte] money NULL,
    [ImportePte1] money NULL,
    [Modelo] nvarchar(255) NULL,
    [Numero] int NULL,
    [NumeroDePresupuesto] int NULL,
    [NumLinea] int NULL,
    [OrigenPromocion] nvarchar(255) NULL,
    [PedidoProveedorAño] int NULL,
    [PedidoProveedorDetalle] int NULL,
    [PedidoProveedorNumero] int NULL,
    [PedidoProveedorSerie] nvarchar(255) NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [PorIva] decimal(18, 4) NULL,
    [PorRecargoDeEquivalencia] decimal(18, 4) NULL,
    [Precio1] money NULL,
    [PrecioVenta] money NULL,
    [Serie] nvarchar(50) NULL,
    [Talla] nvarchar(255) NULL,
    [TipoDeIva] nvarchar(50) NULL,
    [TipoPromocion] nvarchar(50) NULL,
    PRIMARY KEY ([Contador])
)
GO

CREATE TABLE [DetallePedidosProveedor] (
    [Contador] int IDENTITY(1,1) NOT NULL,
    [Almacen] int NULL,
    [Año] int NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CantidadPteRecibir] decimal(18, 4) NULL,
    [CantidadRecibida] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Comentario] nvarchar(4000) NULL,
    [ComentarioImpreso] nvarchar(4000) NULL,
    [Descripcion] nvarchar(255) NULL,
    [EstadoLin] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Importe] money NULL,
    [Importe1] money NULL,
    [Modelo] nvarchar(255) NULL,
    [NumeroOrden] int NULL,
    [NumLinea] int NULL,
    [NumLineaPadre] int NULL,
    [OrigenPromocion] nvarchar(255) NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [PorIva] decimal(18, 4) NULL,
    [PorRecargoDeEquivalencia] decimal(18, 4) NULL,
    [Precio] money NULL,
    [Precio1] money NULL,
    [Serie] nvarchar(50) NULL,
    [Talla] nvarchar(255) NULL,
    [TipoDeIva] nvarchar(50) NULL,
    [TipoPromocion] nvarchar(50) NULL,
    PRIMARY KEY ([Contador])
)
GO

CREATE TABLE [DetallePresupuestos] (
    [Contador] int IDENTITY(1,1) NOT NULL,
    [Almacen] int NULL,
    [Año] int NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Comentario] nvarchar(4000) NULL,
    [ComentarioImpreso] nvarchar(4000) NULL,
    [Descripcion] nvarchar(255) NULL,
    [EstadoLin] nvarchar(255) NULL,
    [Importe] money NULL,
    [Importe1] money NULL,
    [Modelo] nvarchar(255) NULL,
    [Numero] int NULL,
    [NumLinea] int NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [PorIva] decimal(18, 4) NULL,
    [PorRecargoDeEquivalencia] decimal(18, 4) NULL,
    [Precio1] money NULL,
    [PrecioVenta] money NULL,
    [Serie] nvarchar(50) NULL,
    [Talla] nvarchar(255) NULL,
    [TipoDeIva] nvarchar(50) NULL,
    PRIMARY KEY ([Contador])
)
GO

CREATE TABLE [DiarioCaja] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Caja] int NULL,
    [Campo] nvarchar(255) NULL,
    [Cancelado] int NULL,
    [Cliente] int NULL,
    [CobradoACredito] money NULL,
    [CobroOPago] nvarchar(255) NULL,
    [CodigoDeCliente] int NULL,
    [CodigoZ] int NULL,
    [Concepto] nvarchar(255) NULL,
    [ConceptoId] nvarchar(255) NULL,
    [Contador] int NULL,
    [Divisa] nvarchar(50) NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [Fecha] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [FormatoDocumento] nvarchar(255) NULL,
    [IdMovimientoCliente] nvarchar(255) NULL,
    [Importe] money NULL,
    [ImporteZ] money NULL,
    [Impreso] int NULL,
    [lUnico] uniqueidentifier NULL,
    [PosicionCinta] int NULL,
    [Serie] nvarchar(50) NULL,
    [Situacion] nvarchar(255) NULL,
    [Ticket] int NULL,
    [Tienda] int NULL,
    [Vendedor] int NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [DireccionesEnvioCliente] (
    [Centro] nvarchar(50) NOT NULL,
    [Cliente] int NOT NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [Direccion] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [Fax] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Habitual] bit NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [Poblacion] nvarchar(255) NULL,
    [Telefono1] nvarchar(50) NULL,
    [Telefono2] nvarchar(50) NULL,
    PRIMARY KEY ([Cliente], [Centro])
)
GO

CREATE TABLE [DireccionesVarias] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [Departamento] nvarchar(255) NULL,
    [Domicilio] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [Empresa] nvarchar(255) NULL,
    [EsBase] bit NULL,
    [Fax] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Id] nvarchar(255) NULL,
    [Movil] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [Poblacion] nvarchar(255) NULL,
    [Provincia] int NULL,
    [Telefono1] nvarchar(50) NULL,
    [Tipo] nvarchar(50) NULL,
    [ValorTipo] decimal(18, 4) NULL,
    [ValorTipoT] decimal(18, 4) NULL,
    [Zona] nvarchar(50) NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [Divisas] (
    [Divisa] nvarchar(50) NOT NULL,
    [Bandera] nvarchar(255) NULL,
    [BaseCambio] int NULL,
    [Cambio] decimal(18, 4) NULL,
    [Comunitaria] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaUltimoCambio] datetime NULL,
    [NombreDivisa] nvarchar(255) NULL,
    [RedondeoImporte] int NULL,
    PRIMARY KEY ([Divisa])
)
GO

CREATE TABLE [EfectosAPagar] (
    [CodigoDeProveedor] int NULL,
    [Estado] nvarchar(255) NULL,
    [FechaDocumento] datetime NULL,
    [Serie] nvarchar(50) NULL,
    [Situacion] nvarchar(255) NULL
)
GO

CREATE TABLE [EliminacionRegistros] (
    [CampoClave] nvarchar(255) NULL,
    [Codigo] nvarchar(50) NULL,
    [Contador] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Tabla] nvarchar(255) NULL,
    [Tienda] nvarchar(255) NULL
)
GO

CREATE TABLE [Empresa] (
    [NumeroDeEmpresa] int NOT NULL,
    [AbonarEnCuenta] bit NULL,
    [Activacion60] bit NULL,
    [Activacion75] bit NULL,
    [Activacion85] bit NULL,
    [ActivacionADiasPago] bit NULL,
    [ActivarJerarquiaFabricanteMarca] bit NULL,
    [ActivarJerarquiaFamiliaSubfamilia] bit NULL,
    [AEAT_M340] bit NULL,
    [AgenciaTransporte] nvarchar(255) NULL,
    [AlbaranValoradoCliente] bit NULL,
    [AlbaranValoradoProveedor] bit NULL,
    [AlmacenAcabado] nvarchar(255) NULL,
    [AlmacenDevolucion] nvarchar(255) NULL,
    [AlmacenEntrada] nvarchar(255) NULL,
    [AlmacenesAlternativosMateriaPrima] bit NULL,
    [AlmacenMP] nvarchar(255) NULL,
    [AlmacenPorLinea] bit NULL,
    [AlmacenSalida] nvarchar(255) NULL,
    [AlmacenTransito] nvarchar(255) NULL,
    [Apoderado] nvarchar(255) NULL,
    [Apoderado1] nvarchar(255) NULL,
    [ArchivoDeEnlace] nvarchar(255) NULL,
    [AsientoRetailDiario] bit NULL,
    [AsignacionProveedorHabitual] nvarchar(255) NULL,
    [AuditoriaCarteraTesoreria] bit NULL,
    [AuditoriaControlSesion] bit NULL,
    [AuditoriaDocumentos] bit NULL,
    [AuditoriaInformes] bit NULL,
    [AuditoriaMaestros] bit NULL,
    [AuditoriaTareas] bit NULL,
    [AutonumeracionArticulos] bit NULL,
    [AutonumeracionClientes] bit NULL DEFAULT 0,
    [AutonumeracionCodigoBarras] bit NULL,
    [AutonumeracionProveedores] bit NULL,
    [AutonumeracionRecibos] bit NULL,
    [AutonumeracionVendedores] bit NULL,
    [AvisarBajoMinimo] bit NULL,
    [BaseComisionConImpuestos] bit NULL,
    [BloqueoMargen] bit NULL,
    [BloqueoRiesgo] bit NULL,
    [Caducidad] bit NULL,
    [CalculoNecesidadesExpandirAutomatico] bit NULL,
    [CalculoNecesidadesModoExtendido] bit NULL,
    [CalculoNecesidadesStockTodosAlmacenes] bit NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [ContabilidadDBName] nvarchar(255) NULL,
    [ContabilidadINI] nvarchar(255) NULL,
    [ContabilidadServer] nvarchar(255) NULL,
    [CuentaClientes] nvarchar(255) NULL,
    [CuentaCompras] nvarchar(255) NULL,
    [CuentaContableClientesEmpleados] nvarchar(255) NULL,
    [CuentaDtoPp] nvarchar(255) NULL,
    [CuentaFinanciacion] nvarchar(255) NULL,
    [CuentaIrpf] nvarchar(255) NULL,
    [CuentaIvaCeeRepercutido] nvarchar(255) NULL,
    [CuentaIvaCeeSoportado] nvarchar(255) NULL,
    [CuentaIvaNoCeeRepercutido] nvarchar(255) NULL,
    [CuentaIvaNoCeeSoportado] nvarchar(255) NULL,
    [CuentaIvaNoDeducible] nvarchar(255) NULL,
    [CuentaIvaRecargo] nvarchar(255) NULL,
    [CuentaIvaRepercutido] nvarchar(255) NULL,
    [CuentaIvaSoportado] nvarchar(255) NULL,
    [CuentaPortes] nvarchar(255) NULL,
    [CuentaPortesCompras] nvarchar(255) NULL,
    [CuentaProveedores] nvarchar(255) NULL,
    [CuentaVentas] nvarchar(255) NULL,
    [DecimalesCantidad] int NULL,
    [DecimalesCantidadCompras] int NULL,
    [DecimalesCantidadStock] int NULL,
    [DecimalesImporte] int NULL,
    [DecimalesPrecio] int NULL,
    [DescripcionTecnicaAlbaran] bit NULL,
    [DescripcionTecnicaFactura] bit NULL,
    [DiarioDeBancos] nvarchar(255) NULL,
    [DiarioDeCaja] nvarchar(255) NULL,
    [DiarioDeCompras] nvarchar(255) NULL,
    [DiarioDeVarios] nvarchar(255) NULL,
    [DiarioDeVentas] nvarchar(255) NULL,
    [DiasACancelado] int NULL,
    [DiasACobrado] int NULL,
    [DiasAPagado] int NULL,
    [DiasEntreCartas] int NULL,
    [DiasNovedad] int NULL,
    [DiferenciaHoraria] nvarchar(255) NULL,
    [DigitosArticulo] nvarchar(255) NULL,
    [DisponibleFabricacionSoloSRyRS] nvarchar(255) NULL,
    [Divisa] nvarchar(50) NULL,
    [Divisa1] nvarchar(50) NULL,
    [DLic] nvarchar(255) NULL,
    [Domicilio] nvarchar(255) NULL,
    [EjercicioActual] int NULL,
    [Email1] nvarchar(255) NULL,
    [Email2] nvarchar(255) NULL,
    [EmpresaExtendidoObservaciones1] nvarchar(4000) NULL,
    [EnlaceAltaBanco] bit NULL,
    [EnlaceAltaCliente] bit NULL,
    [EnlaceAltaProveedor] bit NULL,
    [EnlaceCarteraCobrar] bit NULL,
    [EnlaceCarteraPagar] bit NULL,
    [EnlaceCompras] bit NULL,
    [EnlaceContable] bit NULL,
    [EnlaceVentas] bit NULL,
    [EtiquetaArticulosExtendidoAcumulado1] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoAcumulado2] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoAcumulado3] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoBooleano1] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoBooleano2] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoBooleano3] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoFecha1] datetime NULL,
    [EtiquetaArticulosExtendidoFecha2] datetime NULL,
    [EtiquetaArticulosExtendidoFecha3] datetime NULL,
    [EtiquetaArticulosExtendidoNombre1] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoNombre2] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoNombre3] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoNombreEx1] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoNombreEx2] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoNumerador1] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoNumerador2] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoNumerador3] nvarchar(255) NULL,
    [EtiquetaArticulosExtendidoObservaciones1] nvarchar(4000) NULL,
    [EtiquetaArticulosExtendidoObservaciones2] nvarchar(4000) NULL,
    [EtiquetaArticulosExtendidoObservaciones3] nvarchar(4000) NULL,
    [EtiquetaClientesExtendidoAcumulado1] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoAcumulado2] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoAcumulado3] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoBooleano1] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoBooleano2] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoBooleano3] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoFecha1] datetime NULL,
    [EtiquetaClientesExtendidoFecha2] datetime NULL,
    [EtiquetaClientesExtendidoFecha3] datetime NULL,
    [EtiquetaClientesExtendidoNombre1] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoNombre2] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoNombre3] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoNombreEx1] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoNombreEx2] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoNumerador1] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoNumerador2] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoNumerador3] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoObservaciones1] nvarchar(4000) NULL,
    [EtiquetaClientesExtendidoObservaciones2] nvarchar(4000) NULL,
    [EtiquetaClientesExtendidoObservaciones3] nvarchar(4000) NULL,
    [EtiquetaClientesExtendidoRelacionado1] nvarchar(255) NULL,
    [EtiquetaClientesExtendidoRelacionado2] nvarchar(255) NULL,
    [EtiquetaTablaAuxiliarPersonas] nvarchar(255) NULL,
    [Fabricantes] bit NULL DEFAULT 0,
    [FactorClaveRiesgo] decimal(18, 4) NULL,
    [FacturaPorAlbaran] bit NULL,
    [Familias] bit NULL,
    [Fax] nvarchar(255) NULL,
    [FechaCierre] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Fidelizacion] bit NULL,
    [Firma] nvarchar(255) NULL,
    [FLic] nvarchar(255) NULL,
    [FormaDePago] nvarchar(255) NULL,
    [FormatoCodigoDeBarras] nvarchar(255) NULL,
    [FormulaDisponible] nvarchar(255) NULL,
    [HostName] nvarchar(255) NULL,
    [Idioma] int NULL,
    [ImporteFacturasRecopilacion] money NULL,
    [ImporteMinPortes] money NULL,
    [ImporteReciboMinimo] money NULL,
    [ImpresoraDeEtiquetas] nvarchar(255) NULL,
    [ImprimirAlbaranCliente] bit NULL,
    [ImprimirConversionDirecta] bit NULL,
    [ImprimirEtiquetasEnvioEnAlbaranCliente] bit NULL,
    [ImprimirEtiquetasEnvioEnFacturaCliente] bit NULL,
    [ImprimirPedidoCliente] bit NULL,
    [ImprimirPLS] bit NULL,
    [Iva] nvarchar(255) NULL,
    [Juridica] nvarchar(255) NULL,
    [LiteralColor] nvarchar(255) NULL,
    [LiteralEscandallo] nvarchar(255) NULL,
    [LiteralFabricante] nvarchar(255) NULL,
    [LiteralFamilia] nvarchar(255) NULL,
    [LiteralMarca] nvarchar(255) NULL,
    [LiteralModelo] nvarchar(255) NULL,
    [LiteralSubFamilia] nvarchar(255) NULL,
    [LiteralTalla] nvarchar(255) NULL,
    [LiteralTemporada] nvarchar(255) NULL,
    [LiteralTienda] nvarchar(255) NULL,
    [Logo] image NULL,
    [LongitudMaxAcreedor] nvarchar(255) NULL,
    [LongitudMaxBanco] nvarchar(255) NULL,
    [LongitudMaxCliente] nvarchar(255) NULL,
    [LongitudMaxProveedor] nvarchar(255) NULL,
    [LongitudMaxTienda] nvarchar(255) NULL,
    [Marcas] bit NULL DEFAULT 0,
    [MargenMinimo] decimal(18, 4) NULL,
    [MasterFranquicia] bit NULL DEFAULT 0,
    [MesesCaducidadPresupuesto] nvarchar(255) NULL,
    [MostrarSerieDocumento] bit NULL,
    [NIF] nvarchar(50) NULL,
    [NoCargarPortesProxEnvios] bit NULL,
    [Nombre] nvarchar(255) NULL,
    [NPedidoDoc] bit NULL,
    [NumeroDeSubCentral] int NULL,
    [NumeroDeTiendaTPV] int NULL,
    [ObtenerTemporadaSegunFechaEnEstadisticaVentas] bit NULL,
    [Pais] nvarchar(50) NULL,
    [PasswordWS] nvarchar(255) NULL,
    [PedidoProveedorSuArticulo] bit NULL,
    [PedirConfirmacionImprimirAlbaranCliente] bit NULL,
    [PedirConfirmacionImprimirAlbaranTraspaso] bit NULL,
    [PedirConfirmacionImprimirFacturaCliente] bit NULL,
    [PedirConfirmacionImprimirPedidoCliente] bit NULL,
    [PedirConfirmacionImprimirPlantilla] bit NULL,
    [PedirConfirmacionImprimirPresupuesto] bit NULL,
    [PedirConfirmacionImprimirProforma] bit NULL,
    [Poblacion] nvarchar(255) NULL,
    [PorProrrata] decimal(18, 4) NULL,
    [PrecioCosteEnMargen] nvarchar(1) NULL,
    [PrefijoCuentaAcreedor] nvarchar(255) NULL,
    [PrefijoCuentaBanco] nvarchar(255) NULL,
    [PrefijoCuentaCliente] nvarchar(255) NULL,
    [PrefijoCuentaProveedor] nvarchar(255) NULL,
    [PresentacionPreliminarEtiquetasEnvioEnAlbaranCliente] bit NULL,
    [PresentacionPreliminarEtiquetasEnvioEnFacturaCliente] bit NULL,
    [PrimerDiaPago] nvarchar(255) NULL,
    [Provincia] nvarchar(255) NULL,
    [ReciboAlCobroACobrado] bit NULL,
    [ReciboAlCobroAplazadoACobrado] bit NULL,
    [ReciboAlDescuentoACobrado] bit NULL,
    [RecibosCobradosACancelados] bit NULL,
    [RecibosEnviadosAPagados] bit NULL,
    [RecibosPagadosACancelados] bit NULL,
    [ReciboTalonesACobrado] bit NULL,
    [RecopilarPorCliente] bit NULL,
    [RegimenEspecialProrrata] bit NULL,
    [RegimenGeneralProrrata] bit NULL,
    [RegistroMercantil] nvarchar(255) NULL,
    [RegistrosMaximosWS] nvarchar(255) NULL,
    [Remite] nvarchar(255) NULL,
    [ReutilizarDocumentosEliminados] bit NULL,
    [RupturaStock] bit NULL,
    [RutaWS] nvarchar(255) NULL,
    [SaltoDeLineaAutomaticoEnTraspaso] bit NULL,
    [SaltoDeLineaAutomaticoEnVentas] bit NULL,
    [SegundoDiaPago] nvarchar(255) NULL,
    [SerieHabitual] nvarchar(50) NULL,
    [SMSContraseña] nvarchar(255) NULL,
    [SMSRemite] nvarchar(255) NULL,
    [SMSSufijo] nvarchar(255) NULL,
    [SMSUsuario] nvarchar(255) NULL,
    [SubFamilias] bit NULL DEFAULT 0,
    [SufijoTitular] nvarchar(255) NULL,
    [TablaClientesExtendidoRelacionado1] nvarchar(255) NULL,
    [TablaClientesExtendidoRelacionado2] nvarchar(255) NULL,
    [TallasColores] bit NULL,
    [TalonesAlPortador] bit NULL,
    [Tarifa] nvarchar(50) NULL,
    [Telefono1] nvarchar(50) NULL,
    [Telefono2] nvarchar(50) NULL,
    [Temporadas] bit NULL DEFAULT 0,
    [TipoCliente] nvarchar(50) NULL,
    [TipoClientesEmpleados] nvarchar(50) NULL,
    [TipoContabilidad] nvarchar(50) NULL,
    [TipoControl] nvarchar(50) NULL,
    [TipoDeDocumento] nvarchar(50) NULL,
    [TipoFacturacion] nvarchar(50) NULL,
    [TipoMovimientoAlmacen] nvarchar(50) NULL,
    [TipoSeleccion] nvarchar(50) NULL,
    [TLic] nvarchar(255) NULL,
    [TratarArticulosExtendidoAcumulado1] bit NULL,
    [TratarArticulosExtendidoAcumulado2] bit NULL,
    [TratarArticulosExtendidoAcumulado3] bit NULL,
    [TratarArticulosExtendidoBooleano1] bit NULL,
    [TratarArticulosExtendidoBooleano2] bit NULL,
    [TratarArticulosExtendidoBooleano3] bit NULL,
    [TratarArticulosExtendidoFecha1] bit NULL,
    [TratarArticulosExtendidoFecha2] bit NULL,
    [TratarArticulosExtendidoFecha3] bit NULL,
    [TratarArticulosExtendidoNombre1] bit NULL,
    [TratarArticulosExtendidoNombre2] bit NULL,
    [TratarArticulosExtendidoNombre3] bit NULL,
    [TratarArticulosExtendidoNombreEx1] bit NULL,
    [TratarArticulosExtendidoNombreEx2] bit NULL,
    [TratarArticulosExtendidoNumerador1] bit NULL,
    [TratarArticulosExtendidoNumerador2] bit NULL,
    [TratarArticulosExtendidoNumerador3] bit NULL,
    [TratarArticulosExtendidoObservaciones1] bit NULL,
    [TratarArticulosExtendidoObservaciones2] bit NULL,
    [TratarArticulosExtendidoObservaciones3] bit NULL,
    [TratarCajasVenta] bit NULL,
    [TratarClientesExtendidoAcumulado1] bit NULL,
    [TratarClientesExtendidoAcumulado2] bit NULL,
    [TratarClientesExtendidoAcumulado3] bit NULL,
    [TratarClientesExtendidoBooleano1] bit NULL,
    [TratarClientesExtendidoBooleano2] bit NULL,
    [TratarClientesExtendidoBooleano3] bit NULL,
    [TratarClientesExtendidoFecha1] bit NULL,
    [TratarClientesExtendidoFecha2] bit NULL,
    [TratarClientesExtendidoFecha3] bit NULL,
    [TratarClientesExtendidoNombre1] bit NULL,
    [TratarClientesExtendidoNombre2] bit NULL,
    [TratarClientesExtendidoNombre3] bit NULL,
    [TratarClientesExtendidoNombreEx1] bit NULL,
    [TratarClientesExtendidoNombreEx2] bit NULL,
    [TratarClientesExtendidoNumerador1] bit NULL,
    [TratarClientesExtendidoNumerador2] bit NULL,
    [TratarClientesExtendidoNumerador3] bit NULL,
    [TratarClientesExtendidoObservaciones1] bit NULL,
    [TratarClientesExtendidoObservaciones2] bit NULL,
    [TratarClientesExtendidoObservaciones3] bit NULL,
    [TratarClientesExtendidoRelacionado1] bit NULL,
    [TratarClientesExtendidoRelacionado2] bit NULL,
    [TratarFinanciacion] bit NULL,
    [TratarTablaAuxiliarPersonas] bit NULL,
    [UltimoCodigoRemesa] nvarchar(255) NULL,
    [UltimoCodigoRemesaProveedor] nvarchar(255) NULL,
    [UltimoNumeroCodigoArticulo] nvarchar(255) NULL,
    [UltimoNumeroCodigoBarras] nvarchar(255) NULL,
    [UltimoNumeroOrdenFabricacion] nvarchar(255) NULL,
    [UltimoNumeroReciboCliente] int NULL,
    [UnidadDeMedida] nvarchar(255) NULL,
    [UrlWS] nvarchar(255) NULL,
    [UsuarioWS] nvarchar(50) NULL,
    [ValoracionTraspasosFranquicias] nvarchar(255) NULL,
    [ValoracionTraspasosTiendasPropias] nvarchar(255) NULL,
    [Vendedor] int NULL,
    [Version] nvarchar(255) NULL,
    [WCliente] int NULL,
    [Web] nvarchar(255) NULL,
    [WFormatoFecha] datetime NULL,
    [WFormatoSimboloMonetario] nvarchar(255) NULL,
    [WIncluirVentaAlMayor] nvarchar(255) NULL,
    [WIncluirVentaConImpuesto2] nvarchar(255) NULL,
    [WIncluirVentaConImpuestos] nvarchar(255) NULL,
    [WLiteralImpuestos] nvarchar(255) NULL,
    [WSeparadorDecimales] nvarchar(255) NULL,
    [WSeparadorMiles] nvarchar(255) NULL,
    [WSimboloMonetario] nvarchar(255) NULL,
    [WTratarSegundoImpuesto] nvarchar(255) NULL,
    [Zona] nvarchar(50) NULL,
    [ZonaHoraria] nvarchar(50) NULL,
    PRIMARY KEY ([NumeroDeEmpresa])
)
GO

CREATE TABLE [EmpresaInformes] (
    [Alternativo] nvarchar(255) NULL,
    [Clave] nvarchar(50) NOT NULL,
    [CopiasAdicionales] int NULL,
    [Documento] nvarchar(255) NULL,
    [ModoTexto] nvarchar(4000) NULL,
    [NumeroLineasDocumento] int NULL,
    [Posicion] int NULL,
    [PresentacionPreliminar] nvarchar(255) NULL,
    [Valor] nvarchar(4000) NULL,
    PRIMARY KEY ([Clave])
)
GO

CREATE TABLE [EmpresaInformesAlternativos] (
    [Clave] nvarchar(50) NULL,
    [CopiasAdicionales] int NULL,
    [IdPcUsuario] int NULL,
    [ModoTexto] nvarchar(4000) NULL,
    [NumeroLineasDocumento] int NULL,
    [Posicion] int NULL,
    [PresentacionPreliminar] nvarchar(255) NULL,
    [Usuario] nvarchar(50) NULL,
    [Valor] nvarchar(4000) NULL
)
GO

CREATE TABLE [EmpresaParametros] (
    [Clave] nvarchar(50) NOT NULL,
    [Seccion] nvarchar(50) NOT NULL,
    [Alternativo] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Nota] nvarchar(255) NULL,
    [Oculto] int NULL,
    [Posicion] int NULL,
    [Valor] nvarchar(4000) NULL,
    PRIMARY KEY ([Seccion], [Clave])
)
GO

CREATE TABLE [EmpresaParametrosAlternativos] (
    [Clave] nvarchar(50) NULL,
    [IdPCUsuario] nvarchar(255) NULL,
    [Posicion] int NULL,
    [Seccion] nvarchar(50) NULL,
    [Usuario] nvarchar(50) NULL,
    [Valor] nvarchar(4000) NULL
)
GO

CREATE TABLE [EmpresaTiendaOnLine] (
    [Caracteristica1] nvarchar(255) NULL,
    [Caracteristica2] nvarchar(255) NULL,
    [Caracteristica3] nvarchar(255) NULL,
    [Categoria1] nvarchar(255) NULL,
    [Categoria2] nvarchar(255) NULL,
    [CentroCoste] nvarchar(255) NULL,
    [Cuenta] nvarchar(255) NULL,
    [CuentaVentas] nvarchar(255) NULL,
    [EnlacePrestashop] nvarchar(255) NULL,
    [Fabricante] nvarchar(255) NULL,
    [FiltroPublicarEnInternet] nvarchar(4000) NULL,
    [FormaDePago] nvarchar(255) NULL,
    [NumeroDeTienda] int NOT NULL,
    [Proveedor] nvarchar(255) NULL,
    [SerieDestinoDocumentos] nvarchar(50) NULL,
    [Stock] decimal(18, 4) NULL,
    [Tarifa] nvarchar(50) NULL,
    [TipoDeCliente] nvarchar(50) NULL,
    [UsarIdioma] bit NULL,
    PRIMARY KEY ([NumeroDeTienda])
)
GO

CREATE TABLE [EquivalenciasUnidades] (
    [UnidadArticulo] nvarchar(50) NOT NULL,
    [UnidadEscandallo] nvarchar(50) NOT NULL,
    [Cantidad] decimal(18, 4) NULL,
    PRIMARY KEY ([UnidadArticulo], [UnidadEscandallo])
)
GO

CREATE TABLE [Escandallos] (
    [ArticuloAlQueCompone] nvarchar(50) NOT NULL,
    [CodigoDeArticulo] nvarchar(50) NOT NULL,
    [Cantidad] decimal(18, 4) NULL,
    [Color] nvarchar(255) NULL,
    [ColorAlQueCompone] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Merma] nvarchar(255) NULL,
    [Modelo] nvarchar(255) NULL,
    [ModeloAlQueCompone] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    [TallaAlQueCompone] nvarchar(255) NULL,
    [UnidadDeMedida] nvarchar(255) NULL,
    PRIMARY KEY ([ArticuloAlQueCompone], [CodigoDeArticulo])
)
GO

CREATE TABLE [Estadisticas] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CobradoACredito] money NULL,
    [CodigoBarrasBalanza] nvarchar(50) NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoDeCliente] int NULL,
    [CodigoDeProvincia] nvarchar(50) NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Comensales] int NULL,
    [Divisa] nvarchar(50) NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [Fabricante] nvarchar(255) NULL,
    [Familia] nvarchar(255) NULL,
    [FechaFactura] datetime NULL,
    [ImporteCoste] money NULL,
    [ImporteCosteTienda] money NULL,
    [ImporteFactura] money NULL,
    [ImporteIva] money NULL,
    [ImporteRecargoEquivalencia] money NULL,
    [Impreso] int NULL,
    [IvaIncluido] bit NULL,
    [lUnico] uniqueidentifier NULL,
    [Marca] nvarchar(255) NULL,
    [Modelo] nvarchar(255) NULL,
    [Modista] int NULL,
    [NumDoc2] int NULL,
    [NumeroDeCaja] int NULL,
    [NumeroDeFactura] int NULL,
    [NumeroDeTienda] int NULL,
    [Pais] nvarchar(50) NULL,
    [PorcentajeIva] decimal(18, 4) NULL,
    [PorcentajeRecargoEquivalencia] decimal(18, 4) NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [Sala] nvarchar(255) NULL,
    [Serie] nvarchar(50) NULL,
    [Situacion] nvarchar(255) NULL,
    [Subfamilia] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    [Temporada] nvarchar(255) NULL,
    [TipoDeCliente] nvarchar(50) NULL,
    [TipoDocumento] nvarchar(50) NULL,
    [TipoIva] nvarchar(50) NULL,
    [Vendedor] int NULL,
    [Zona] nvarchar(50) NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [EstadisticasCompras] (
    [ActivadoNumeroDetalle] bit NULL,
    [BloquearInfoArticulo] bit NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoDeProveedor] int NULL,
    [CodigoDeProvincia] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Divisa] nvarchar(50) NULL,
    [Fabricante] nvarchar(255) NULL,
    [Familia] nvarchar(255) NULL,
    [FechaFactura] datetime NULL,
    [ImporteCoste] money NULL,
    [ImporteIva] money NULL,
    [Marca] nvarchar(255) NULL,
    [Modelo] nvarchar(255) NULL,
    [NumeroDeFactura] int NULL,
    [NumeroDetalleDocumento] int NULL,
    [NumeroDeTienda] int NULL,
    [Pais] nvarchar(50) NULL,
    [PorcentajeIva] decimal(18, 4) NULL,
    [PorcentajeRecargoEquivalencia] decimal(18, 4) NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [Serie] nvarchar(50) NULL,
    [Subfamilia] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    [Temporada] nvarchar(255) NULL,
    [TipoDocumento] nvarchar(50) NULL,
    [TipoIva] nvarchar(50) NULL,
    [Zona] nvarchar(50) NULL
)
GO

CREATE TABLE [Fabricantes] (
    [Fabricante] nvarchar(50) NOT NULL,
    [EnInternet] int NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Imagen] image NULL,
    [Nombre] nvarchar(255) NULL,
    [PorDto] decimal(18, 4) NULL,
    [ProveedorHabitual] int NULL,
    PRIMARY KEY ([Fabricante])
)
GO

CREATE TABLE [FacturasClientes] (
    [Año] int NOT NULL,
    [Numero] int NOT NULL,
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Serie] nvarchar(50) NOT NULL,
    [AEAT_ClaveOperacion] nvarchar(255) NULL,
    [AEAT_NIFRepresentanteLegal] nvarchar(255) NULL,
    [AEAT_TipoDocIdentificativo] nvarchar(255) NULL,
    [AgenciaDeTransporte] nvarchar(255) NULL,
    [BaseImponible1] money NULL,
    [BaseImponible1a] nvarchar(255) NULL,
    [BaseImponible2] money NULL,
    [BaseImponible2a] nvarchar(255) NULL,
    [BaseImponible3] money NULL,
    [BaseImponible3a] nvarchar(255) NULL,
    [CentroCoste] nvarchar(255) NULL,
    [CifCliente] nvarchar(50) NULL,
    [ClienteConRecargoDeEquivalencia] bit NULL,
    [ClienteConVentasIvaIncluido] bit NULL,
    [ClienteExentoDeIva] bit NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeCliente] int NULL,
    [CodigoDeCuenta] nvarchar(50) NULL,
    [CodigoPostalCliente] nvarchar(50) NULL,
    [CodigoPostalCobro] nvarchar(50) NULL,
    [CuotaIva1] money NULL,
    [CuotaIva1a] money NULL,
    [CuotaIva2] money NULL,
    [CuotaIva2a] money NULL,
    [CuotaIva3] money NULL,
    [CuotaIva3a] money NULL,
    [CuotaRecargo1] money NULL,
    [CuotaRecargo1a] money NULL,
    [CuotaRecargo2] money NULL,
    [CuotaRecargo2a] money NULL,
    [CuotaRecargo3] money NULL,
    [CuotaRecargo3a] money NULL,
    [Descuento1] decimal(18, 4) NULL,
    [Divisa] nvarchar(50) NULL,
    [Divisa1] nvarchar(50) NULL,
    [DomicilioAgenciaCobro] nvarchar(255) NULL,
    [DomicilioCliente] nvarchar(255) NULL,
    [EntregaACuenta] money NULL,
    [EntregaACuentaA] money NULL,
    [Estado] nvarchar(255) NULL,
    [FactorCambio] decimal(18, 4) NULL,
    [FechaDocumento] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [ImporteDto1] money NULL,
    [ImporteDto1a] money NULL,
    [ImportePortes] money NULL,
    [Nombre] nvarchar(255) NULL,
    [NombreCobro] nvarchar(255) NULL,
    [NumeroDeEmpresa] int NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [PaisCliente] nvarchar(50) NULL,
    [PoblacionCliente] nvarchar(255) NULL,
    [PoblacionCobro] nvarchar(255) NULL,
    [PorIva1] decimal(18, 4) NULL,
    [PorIva2] decimal(18, 4) NULL,
    [PorIva3] decimal(18, 4) NULL,
    [PorRecargo1] decimal(18, 4) NULL,
    [PorRecargo2] decimal(18, 4) NULL,
    [PorRecargo3] decimal(18, 4) NULL,
    [Portes] nvarchar(255) NULL,
    [Programa] nvarchar(255) NULL,
    [Provincia] nvarchar(255) NULL,
    [ProvinciaCliente] nvarchar(255) NULL,
    [Situacion] nvarchar(255) NULL,
    [Tienda] int NULL,
    [TipoTratamientoIVA] nvarchar(50) NULL,
    [Total] money NULL,
    [TotalA] money NULL,
    [Vendedor] int NULL,
    PRIMARY KEY ([Año], [Serie], [Numero])
)
GO

CREATE TABLE [FacturasProveedor] (
    [Año] int NULL,
    [CodigoDeProveedor] int NULL,
    [Contabilizado] int NULL,
    [FechaDocumento] datetime NULL,
    [Nombre] nvarchar(255) NULL,
    [NumeroOrden] int NULL,
    [Serie] nvarchar(50) NULL,
    [Situacion] nvarchar(255) NULL,
    [TipoDeDiario] nvarchar(50) NULL
)
GO

CREATE TABLE [FamiliasDeArticulos] (
    [CodigoDeFamilia] nvarchar(50) NOT NULL,
    [CuentaContableCompras] nvarchar(255) NULL,
    [CuentaContableVentas] nvarchar(255) NULL,
    [Descripcion] nvarchar(255) NULL,
    [EnInternet] int NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Imagen] image NULL,
    [MargenComercial] decimal(18, 4) NULL,
    [MargenCoste] decimal(18, 4) NULL,
    [OcultarEnCompras] bit NULL,
    [OcultarEnVentas] bit NULL,
    [PorDto] decimal(18, 4) NULL,
    [ProveedorHabitual] int NULL,
    [Redondeo] int NULL,
    [TratarStock] int NULL,
    PRIMARY KEY ([CodigoDeFamilia])
)
GO

CREATE TABLE [FormasDePago] (
    [FormaDePago] nvarchar(50) NOT NULL,
    [Dias2Plazo] int NULL,
    [Dias3Plazo] int NULL,
    [Dias4Plazo] int NULL,
    [Dias5Plazo] int NULL,
    [DiasEntrePlazos] int NULL,
    [DiasPrimerPlazo] int NULL,
    [DocumentoDePago] nvarchar(255) NULL,
    [EsDeCompras] bit NULL,
    [EsDeTpv] bit NULL,
    [EsDeVentas] bit NULL,
    [EsMoneda] bit NULL,
    [FechaUltimaModificacion] datetime NULL,
    [NumeroDeFracciones] int NULL,
    [Por1Plazo] int NULL,
    [Por2Plazo] int NULL,
    [Por3Plazo] int NULL,
    [Por4Plazo] int NULL,
    [Por5Plazo] int NULL,
    [Remesable] int NULL,
    [TEF] int NULL,
    [TipoCarteraCobro] int NULL,
    [TipoCarteraPago] int NULL,
    [TipoDeDocumento] nvarchar(50) NULL,
    [TipoDocumento] int NULL,
    PRIMARY KEY ([FormaDePago])
)
GO

CREATE TABLE [Grupos] (
    [Codigo] nvarchar(50) NOT NULL,
    [FechaAlta] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [lUnico] uniqueidentifier NOT NULL DEFAULT (newid()),
    [Nivel] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [Series] nvarchar(50) NULL,
    [Tiendas] nvarchar(255) NULL,
    [Usuarios] nvarchar(50) NULL,
    PRIMARY KEY ([Codigo])
)
GO

CREATE TABLE [Idiomas] (
    [Idioma] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [NombreIdioma] nvarchar(255) NULL,
    [Siglas] nvarchar(255) NULL,
    PRIMARY KEY ([Idioma])
)
GO

CREATE TABLE [InformacionAdicionalDetalleVenta] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [ArticulosExtendidoAcumulado1] nvarchar(255) NULL,
    [ArticulosExtendidoAcumulado2] nvarchar(255) NULL,
    [ArticulosExtendidoAcumulado3] nvarchar(255) NULL,
    [ArticulosExtendidoBooleano1] nvarchar(255) NULL,
    [ArticulosExtendidoBooleano2] nvarchar(255) NULL,
    [ArticulosExtendidoBooleano3] nvarchar(255) NULL,
    [ArticulosExtendidoFecha1] datetime NULL,
    [ArticulosExtendidoFecha2] datetime NULL,
    [ArticulosExtendidoFecha3] datetime NULL,
    [ArticulosExtendidoNombre1] nvarchar(255) NULL,
    [ArticulosExtendidoNombre2] nvarchar(255) NULL,
    [ArticulosExtendidoNombre3] nvarchar(255) NULL,
    [ArticulosExtendidoNombreEx1] nvarchar(255) NULL,
    [ArticulosExtendidoNombreEx2] nvarchar(255) NULL,
    [ArticulosExtendidoNumerador1] nvarchar(255) NULL,
    [ArticulosExtendidoNumerador2] nvarchar(255) NULL,
    [ArticulosExtendidoNumerador3] nvarchar(255) NULL,
    [ArticulosExtendidoObservaciones1] nvarchar(4000) NULL,
    [ArticulosExtendidoObservaciones2] nvarchar(4000) NULL,
    [ArticulosExtendidoObservaciones3] nvarchar(4000) NULL,
    [Caja] int NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoDeCliente] int NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [ConceptoId] nvarchar(255) NULL,
    [Descripcion] nvarchar(255) NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [Fecha] datetime NULL,
    [lUnico] uniqueidentifier NULL,
    [Serie] nvarchar(50) NULL,
    [Ticket] nvarchar(255) NULL,
    [Tienda] int NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [InventarioFisico] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Almacen] int NULL,
    [Articulo] nvarchar(255) NULL,
    [Cantidad] decimal(18, 4) NULL,
    [Componentes] nvarchar(255) NULL,
    [Eliminado] int NULL,
    [EsRemoto] bit NULL,
    [EsRotativo] bit NULL,
    [Fabricante] nvarchar(255) NULL,
    [Familia] nvarchar(255) NULL,
    [Fecha] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Filtro] nvarchar(4000) NULL,
    [IdInventario] nvarchar(255) NULL,
    [Incorporado] bit NULL,
    [lUnico] uniqueidentifier NULL,
    [Marca] nvarchar(255) NULL,
    [Modelo] nvarchar(255) NULL,
    [Referencia] nvarchar(255) NULL,
    [SubFamilia] nvarchar(255) NULL,
    [Temporada] nvarchar(255) NULL,
    [VgeComunicacion] nvarchar(255) NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [IvaEmpresa] (
    [Tipo] nvarchar(50) NOT NULL,
    [FechaActivacion] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [RecargoEquivalencia] decimal(18, 4) NULL,
    [RecargoEquivalencia2] decimal(18, 4) NULL,
    [RecargoEquivalenciaIgic] decimal(18, 4) NULL,
    [Valor] nvarchar(4000) NULL,
    [Valor2] int NULL,
    [ValorIgic] decimal(18, 4) NULL,
    PRIMARY KEY ([Tipo])
)
GO

CREATE TABLE [Layouts] (
    [Clave] nvarchar(50) NOT NULL,
    [IdLayout] nvarchar(50) NOT NULL,
    [IdPc] nvarchar(50) NOT NULL,
    [Seccion] nvarchar(50) NOT NULL,
    [Valor] nvarchar(max) NULL,
    PRIMARY KEY ([IdPc], [IdLayout], [Seccion], [Clave])
)
GO

CREATE TABLE [Marcas] (
    [Fabricante] nvarchar(50) NOT NULL,
    [Marca] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [EnInternet] int NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Imagen] image NULL,
    [PorDto] decimal(18, 4) NULL,
    [ProveedorHabitual] int NULL,
    PRIMARY KEY ([Fabricante], [Marca])
)
GO

CREATE TABLE [Mensajes] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Asunto] nvarchar(255) NULL,
    [Caja] int NULL,
    [Enviado] bit NULL,
    [Fecha] datetime NULL,
    [FechaDesde] datetime NULL,
    [FechaHasta] datetime NULL,
    [FechaMensajeAnterior] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [GarsadexComunicacion] int NULL,
    [Leido] int NULL,
    [lUnico] uniqueidentifier NULL,
    [Mensaje] nvarchar(4000) NULL,
    [PC] nvarchar(255) NULL,
    [Procesado] int NULL,
    [Propietario] nvarchar(4000) NULL,
    [Sistema] bit NULL,
    [Tienda] int NULL,
    [Tipo] nvarchar(50) NULL,
    [Usuario] nvarchar(50) NULL,
    [VgeComunicacion] int NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [Mesas] (
    [Caja] int NOT NULL,
    [Mesa] int NOT NULL,
    [NumeroDeTienda] int NOT NULL,
    [Salon] nvarchar(50) NOT NULL,
    [Capacidad] int NULL,
    [CodigoDeCliente] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Imagen] image NULL,
    [Nombre] nvarchar(255) NULL,
    [Visible] bit NULL,
    PRIMARY KEY ([NumeroDeTienda], [Caja], [Salon], [Mesa])
)
GO

CREATE TABLE [Modistas] (
    [Codigo] nvarchar(50) NOT NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [DniCif] nvarchar(255) NULL,
    [Domicilio] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [Fax] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Movil] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Obsoleto] bit NULL,
    [Pais] nvarchar(50) NULL,
    [Poblacion] nvarchar(255) NULL,
    [Posicion] int NULL,
    [Provincia] nvarchar(255) NULL,
    [Telefono] nvarchar(50) NULL,
    [Tienda] nvarchar(255) NULL,
    PRIMARY KEY ([Codigo])
)
GO

CREATE TABLE [MovimientosAlmacen] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [ActivadoNumeroDetalle] bit NULL,
    [Almacen] int NULL,
    [Cantidad] decimal(18, 4) NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoDeCliente] int NULL,
    [CodigoDeProveedor] int NULL,
    [CodigoParLotSerie] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Concepto] nvarchar(255) NULL,
    [ControlInventario] int NULL,
    [EntradaOSalida] nvarchar(255) NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [FechaMovimiento] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [lUnico] uniqueidentifier NULL,
    [Modelo] nvarchar(255) NULL,
    [NumDocTransito] int NULL,
    [NumeroDetalleDocumento] int NULL,
    [NumeroDocumento] nvarchar(255) NULL,
    [PLS] nvarchar(255) NULL,
    [PrecioCosteMedio] money NULL,
    [PrecioCosteReal] money NULL,
    [Referencia] nvarchar(255) NULL,
    [Talla] nvarchar(255) NULL,
    [TipoDeMovimiento] nvarchar(50) NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [MovimientosBanco] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [CodigoConcepto] nvarchar(50) NULL,
    [CodigoDeBanco] nvarchar(50) NULL,
    [Cuenta] nvarchar(255) NULL,
    [DH] nvarchar(255) NULL,
    [Fecha] datetime NULL,
    [Importe] money NULL,
    [Justificante] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [NumeroDocumento] int NULL,
    [Serie] nvarchar(50) NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [MovimientosCliente] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [CodigoCliente] int NULL,
    [CodigoConcepto] nvarchar(50) NULL,
    [Cuenta] nvarchar(255) NULL,
    [DescripcionConcepto] nvarchar(255) NULL,
    [DH] nvarchar(255) NULL,
    [Fecha] datetime NULL,
    [GeneradoPorTpvNet] bit NULL,
    [IdMovimientoCliente] nvarchar(255) NULL,
    [Importe] money NULL,
    [Justificante] nvarchar(255) NULL,
    [NumeroDeTienda] int NULL,
    [NumeroDocumento] int NULL,
    [Serie] nvarchar(50) NULL,
    [TipoDocumento] int NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [MovimientosProveedor] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [CodigoConcepto] nvarchar(50) NULL,
    [CodigoProveedor] int NULL,
    [Cuenta] nvarchar(255) NULL,
    [DH] nvarchar(255) NULL,
    [Fecha] datetime NULL,
    [Importe] money NULL,
    [Justificante] nvarchar(255) NULL,
    [NumeroDocumento] int NULL,
    [Serie] nvarchar(50) NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [MovimientosPuntos] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [CodigoCliente] int NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [Estado] nvarchar(255) NULL,
    [FechaCaducidad] datetime NULL,
    [FechaEntrada] datetime NULL,
    [ImportePuntos] money NULL,
    [ImporteVenta] money NULL,
    [lUnico] uniqueidentifier NULL,
    [NumeroDeCaja] int NULL,
    [NumeroDeTienda] int NULL,
    [NumeroDocumento] int NULL,
    [NumeroTarjeta] nvarchar(255) NULL,
    [Puntos] decimal(18, 4) NULL,
    [Serie] nvarchar(50) NULL,
    [TipoDocumento] nvarchar(50) NULL,
    [Vendedor] int NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [OrdenesFabricacion] (
    [NumeroOF] int NULL
)
GO

CREATE TABLE [Paises] (
    [Pais] nvarchar(50) NOT NULL,
    [Bandera] nvarchar(255) NULL,
    [CodISO2] nvarchar(255) NULL,
    [CodISO3] nvarchar(255) NULL,
    [CodISONUM] nvarchar(255) NULL,
    [Comunitario] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [NombrePais] nvarchar(255) NULL,
    PRIMARY KEY ([Pais])
)
GO

CREATE TABLE [Partes] (
    [Asunto] nvarchar(255) NULL,
    [CodigoDeCliente] int NULL,
    [IdParte] int NULL
)
GO

CREATE TABLE [PartesConfiguracion] (
    [Descripcion] nvarchar(255) NULL,
    [Editable] nvarchar(255) NULL,
    [EstadoFin] nvarchar(255) NULL,
    [Habitual] bit NULL,
    [Id] int NOT NULL,
    [IdArea] int NULL,
    [Mail] nvarchar(255) NULL,
    [Seccion] nvarchar(50) NOT NULL,
    PRIMARY KEY ([Seccion], [Id])
)
GO

CREATE TABLE [PedidosAProveedor] (
    [Año] int NOT NULL,
    [NumeroOrden] int NOT NULL,
    [Serie] nvarchar(50) NOT NULL,
    [AgenciaDeTransporte] nvarchar(255) NULL,
    [BaseImponible1] money NULL,
    [BaseImponible1a] nvarchar(255) NULL,
    [BaseImponible2] money NULL,
    [BaseImponible2a] nvarchar(255) NULL,
    [BaseImponible3] money NULL,
    [BaseImponible3a] nvarchar(255) NULL,
    [CifProveedor] nvarchar(50) NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeProveedor] int NULL,
    [CodigoPostalEnvio] nvarchar(50) NULL,
    [CodigoPostalProveedor] nvarchar(50) NULL,
    [CuotaIva1] money NULL,
    [CuotaIva1a] money NULL,
    [CuotaIva2] money NULL,
    [CuotaIva2a] money NULL,
    [CuotaIva3] money NULL,
    [CuotaIva3a] money NULL,
    [CuotaRecargo1] money NULL,
    [CuotaRecargo1a] money NULL,
    [CuotaRecargo2] money NULL,
    [CuotaRecargo2a] money NULL,
    [CuotaRecargo3] money NULL,
    [CuotaRecargo3a] money NULL,
    [Descuento1] decimal(18, 4) NULL,
    [Descuento2] decimal(18, 4) NULL,
    [DescuentoPp] decimal(18, 4) NULL,
    [Divisa] nvarchar(50) NULL,
    [Divisa1] nvarchar(50) NULL,
    [DomicilioEnvio] nvarchar(255) NULL,
    [DomicilioProveedor] nvarchar(255) NULL,
    [EntregaACuenta] money NULL,
    [Estado] nvarchar(255) NULL,
    [FactorCambio] decimal(18, 4) NULL,
    [FechaDocumento] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaValor] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [ImporteDto1] money NULL,
    [ImporteDto1a] money NULL,
    [ImporteDto2] money NULL,
    [ImporteDtoPp] money NULL,
    [ImporteDtoPpa] money NULL,
    [ImportePortes] money NULL,
    [ImportePortesA] money NULL,
    [Nombre] nvarchar(255) NULL,
    [NombreEnvio] nvarchar(255) NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [PaisProveedor] nvarchar(50) NULL,
    [PoblacionEnvio] nvarchar(255) NULL,
    [PoblacionProveedor] nvarchar(255) NULL,
    [PorIva1] decimal(18, 4) NULL,
    [PorIva2] decimal(18, 4) NULL,
    [PorIva3] decimal(18, 4) NULL,
    [PorRecargo1] decimal(18, 4) NULL,
    [PorRecargo2] decimal(18, 4) NULL,
    [PorRecargo3] decimal(18, 4) NULL,
    [Portes] nvarchar(255) NULL,
    [PortesCalculados] nvarchar(255) NULL,
    [Provincia] nvarchar(255) NULL,
    [ProvinciaProveedor] nvarchar(255) NULL,
    [Situacion] nvarchar(255) NULL,
    [SuPedido] nvarchar(255) NULL,
    [Total] money NULL,
    [TotalA] money NULL,
    PRIMARY KEY ([Año], [Serie], [NumeroOrden])
)
GO

CREATE TABLE [PedidosClientes] (
    [AgenciaDeTransporte] nvarchar(255) NULL,
    [Año] int NULL,
    [BaseImponible1] money NULL,
    [BaseImponible1a] money NULL,
    [BaseImponible2] money NULL,
    [BaseImponible2a] money NULL,
    [BaseImponible3] money NULL,
    [BaseImponible3a] money NULL,
    [CifCliente] nvarchar(50) NULL,
    [ClienteConRecargoDeEquivalencia] bit NULL,
    [ClienteConVentasIvaIncluido] bit NULL,
    [ClienteExentoDeIva] bit NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeCliente] int NULL,
    [CodigoDeCuenta] nvarchar(50) NULL,
    [CodigoPostalCliente] nvarchar(50) NULL,
    [CodigoPostalCobro] nvarchar(50) NULL,
    [CodigoPostalEnvio] nvarchar(50) NULL,
    [Concepto] nvarchar(255) NULL,
    [CuotaIva1] money NULL,
    [CuotaIva1a] money NULL,
    [CuotaIva2] money NULL,
    [CuotaIva2a] money NULL,
    [CuotaIva3] money NULL,
    [CuotaIva3a] money NULL,
    [CuotaRecargo1] money NULL,
    [CuotaRecargo1a] money NULL,
    [CuotaRecargo2] money NULL,
    [CuotaRecargo2a] money NULL,
    [CuotaRecargo3] money NULL,
    [CuotaRecargo3a] money NULL,
    [Descuento1] decimal(18, 4) NULL,
    [Descuento2] decimal(18, 4) NULL,
    [DescuentoPp] decimal(18, 4) NULL,
    [Divisa] nvarchar(50) NULL,
    [Divisa1] nvarchar(50) NULL,
    [DomicilioAgenciaCobro] nvarchar(255) NULL,
    [DomicilioCliente] nvarchar(255) NULL,
    [DomicilioEnvio] nvarchar(255) NULL,
    [EntregaACuenta] money NULL,
    [EntregaACuentaA] money NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [EsPedidoTienda] bit NULL,
    [Estado] nvarchar(255) NULL,
    [FactorCambio] decimal(18, 4) NULL,
    [FechaDocumento] datetime NULL,
    [FechaEntrega] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaValor] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [ImporteDto1] money NULL,
    [ImporteDto1a] money NULL,
    [ImporteDto2] money NULL,
    [ImporteDtoPp] money NULL,
    [ImporteDtoPpa] money NULL,
    [ImportePortes] money NULL,
    [ImportePortesA] money NULL,
    [Modista] int NULL,
    [Nombre] nvarchar(255) NULL,
    [NombreEnvio] nvarchar(255) NULL,
    [NotasPie] nvarchar(4000) NULL,
    [Numero] int NULL,
    [NumeroDeEmpresa] int NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [PaisCliente] nvarchar(50) NULL,
    [PaisEnvio] nvarchar(50) NULL,
    [PoblacionCliente] nvarchar(255) NULL,
    [PoblacionCobro] nvarchar(255) NULL,
    [PoblacionEnvio] nvarchar(255) NULL,
    [PorIva1] decimal(18, 4) NULL,
    [PorIva2] decimal(18, 4) NULL,
    [PorIva3] decimal(18, 4) NULL,
    [PorRecargo1] decimal(18, 4) NULL,
    [PorRecargo2] decimal(18, 4) NULL,
    [PorRecargo3] decimal(18, 4) NULL,
    [Portes] nvarchar(255) NULL,
    [PortesCalculados] nvarchar(255) NULL,
    [Posicion] int NULL,
    [Provincia] nvarchar(255) NULL,
    [ProvinciaCliente] nvarchar(255) NULL,
    [Serie] nvarchar(50) NULL,
    [Situacion] nvarchar(255) NULL,
    [SuPedido] nvarchar(255) NULL,
    [Tienda] int NULL,
    [TipoDeFacturacion] nvarchar(50) NULL,
    [TipoPedidoTienda] nvarchar(50) NULL,
    [Total] money NULL,
    [TotalA] money NULL,
    [Vendedor] int NULL
)
GO

CREATE TABLE [PerfilesCaja] (
    [Perfil] nvarchar(50) NOT NULL,
    [ApagadoAuto] nvarchar(255) NULL,
    [CopiaTicket] nvarchar(255) NULL,
    [Descripcion] nvarchar(255) NULL,
    [EncendidoAuto] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [ImprimirDiarioEnImpresoraPredeterminada] bit NULL,
    [Reservado1] nvarchar(255) NULL,
    [Reservado2] nvarchar(255) NULL,
    [Reservado3] nvarchar(255) NULL,
    [SeccionDefecto] nvarchar(50) NULL,
    [TipoTerminal] nvarchar(50) NULL,
    PRIMARY KEY ([Perfil])
)
GO

CREATE TABLE [PerfilesTienda] (
    [Perfil] nvarchar(50) NOT NULL,
    [AccesoPorCodigoDeBarras] nvarchar(255) NULL,
    [AcumularDescuentos] bit NULL,
    [AlbaranEnFormatoDocumento] nvarchar(255) NULL,
    [AlbCentralEnviar] bit NULL,
    [AlbCentralRecibir] bit NULL,
    [AlmacenCentral] nvarchar(255) NULL,
    [AnchoFac] int NULL,
    [AnchoTic] int NULL,
    [ArqueoCiego] bit NULL,
    [ArticuloRedondeo] nvarchar(255) NULL,
    [ArticulosEnviar] bit NULL,
    [ArticulosImgEnviar] bit NULL,
    [ArticulosImgRecibir] bit NULL,
    [ArticulosPorDescripcion] nvarchar(255) NULL,
    [ArticulosRecibir] bit NULL,
    [Bloqueado] bit NULL,
    [BloquearDescuento] bit NULL,
    [BloquearPrecio] bit NULL,
    [CambioVendedorAlInicio] decimal(18, 4) NULL,
    [CaminoEscritura] nvarchar(255) NULL,
    [CaminoLectura] nvarchar(255) NULL,
    [CantidadMax] decimal(18, 4) NULL,
    [CantidadPorDefecto] decimal(18, 4) NULL,
    [CintaControl] nvarchar(255) NULL,
    [ClientesEnviar] bit NULL,
    [ClientesRecibir] bit NULL,
    [Col1ConFac] nvarchar(255) NULL,
    [Col1ConTic] nvarchar(255) NULL,
    [Col1PorFac] nvarchar(255) NULL,
    [Col1PorTic] nvarchar(255) NULL,
    [Col2ConFac] nvarchar(255) NULL,
    [Col2ConTic] nvarchar(255) NULL,
    [Col2PorFac] nvarchar(255) NULL,
    [Col2PorTic] nvarchar(255) NULL,
    [Col3ConFac] nvarchar(255) NULL,
    [Col3ConTic] nvarchar(255) NULL,
    [Col3PorFac] nvarchar(255) NULL,
    [Col3PorTic] nvarchar(255) NULL,
    [Col4ConFac] nvarchar(255) NULL,
    [Col4ConTic] nvarchar(255) NULL,
    [Col4PorFac] nvarchar(255) NULL,
    [Col4PorTic] nvarchar(255) NULL,
    [Col5ConFac] nvarchar(255) NULL,
    [Col5ConTic] nvarchar(255) NULL,
    [Col5PorFac] nvarchar(255) NULL,
    [Col5PorTic] nvarchar(255) NULL,
    [Col6ConFac] nvarchar(255) NULL,
    [Col6ConTic] nvarchar(255) NULL,
    [Col6PorFac] nvarchar(255) NULL,
    [Col6PorTic] nvarchar(255) NULL,
    [ColumnaDetalleFac] nvarchar(255) NULL,
    [ColumnaDetalleTic] nvarchar(255) NULL,
    [ComentarioTicket] nvarchar(4000) NULL,
    [ComentarioTicket1] nvarchar(4000) NULL,
    [ComentarioTicket2] nvarchar(4000) NULL,
    [ComentarioVale] nvarchar(4000) NULL,
    [CompactarDC] bit NULL,
    [ComunicacionesActivadas] bit NULL,
    [ContraseñaCom] nvarchar(255) NULL,
    [DatosClienteFac] nvarchar(255) NULL,
    [DatosClienteTic] nvarchar(255) NULL,
    [DatosTiendaFac] nvarchar(255) NULL,
    [DatosTiendaTic] nvarchar(255) NULL,
    [Descripcion] nvarchar(255) NULL,
    [DescuentoMax] decimal(18, 4) NULL,
    [DeshabilitarBotonImprimir] bit NULL,
    [eComerce] bit NULL,
    [EliminarAlTransmitir] bit NULL,
    [FamiliaPorDefecto] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaUltimoCierre] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [FormatoFactura] nvarchar(255) NULL,
    [FormatoTicket] nvarchar(255) NULL,
    [Host] nvarchar(255) NULL,
    [IdiomaEnTicket] int NULL,
    [ImprimirTicket] bit NULL,
    [InstalacionCentral] bit NULL,
    [InventarioFisicoEnviar] bit NULL,
    [InventarioFisicoRecibir] bit NULL,
    [LineasDespuesTicket] int NULL,
    [LineasDetalleFac] int NULL,
    [LineasDetalleTic] int NULL,
    [MostrarColStock] bit NULL,
    [MovAlmacenEnviar] bit NULL,
    [MovAlmacenRecibir] bit NULL,
    [NombreVendedor] nvarchar(255) NULL,
    [NumeroMaximoReintentos] int NULL,
    [OcultarIva] bit NULL,
    [OcultarStock] bit NULL,
    [Opcion1Enviar] bit NULL,
    [Opcion1Recibir] bit NULL,
    [Opcion2Enviar] bit NULL,
    [Opcion2Recibir] bit NULL,
    [Opcion3Enviar] bit NULL,
    [Opcion3Recibir] bit NULL,
    [PasarMovimientosADiaAnterior] nvarchar(255) NULL,
    [PedCentralEnviar] bit NULL,
    [PedCentralRecibir] bit NULL,
    [PedirConformidadImprimirTicket] bit NULL,
    [PermitirRedondeo] bit NULL,
    [PersonaDeContacto] nvarchar(255) NULL,
    [PrecioCosteEnMargen] money NULL,
    [PrecioCosteMedio] money NULL,
    [PrecioCosteReal] money NULL,
    [PrecioCosteStandard] money NULL,
    [PrecioMax] money NULL,
    [PreciosEspeciales] money NULL,
    [Promociones] bit NULL,
    [ProveedorHabitual] nvarchar(255) NULL,
    [ProximaTarifaPvp1] nvarchar(255) NULL,
    [ProximaTarifaPvp2] nvarchar(255) NULL,
    [ProximaTarifaPvp3] nvarchar(255) NULL,
    [ProximaTarifaPvp4] nvarchar(255) NULL,
    [ProximaTarifaPvp5] nvarchar(255) NULL,
    [PuertoFtp] nvarchar(255) NULL,
    [PVP1] money NULL,
    [PVP2] money NULL,
    [PVP3] money NULL,
    [PVP4] money NULL,
    [PVP5] money NULL,
    [RedondeoIvaLineal] nvarchar(255) NULL,
    [RegistroDeIncidencias] nvarchar(255) NULL,
    [Reservado1] nvarchar(255) NULL,
    [Reservado2] nvarchar(255) NULL,
    [Reservado3] nvarchar(255) NULL,
    [RupturaStock] bit NULL,
    [SaldoCajaVivo] money NULL,
    [SaltoAutomaticoDeLinea] nvarchar(255) NULL,
    [Serie] nvarchar(50) NULL,
    [ShellPostComunicacion] nvarchar(255) NULL,
    [SistemaEmergencia] nvarchar(255) NULL,
    [SistemasSeguridadEnviar] bit NULL,
    [SistemasSeguridadRecibir] bit NULL,
    [StockOtrasTiendasEnviar] decimal(18, 4) NULL,
    [StockOtrasTiendasRecibir] decimal(18, 4) NULL,
    [Tarifa] nvarchar(50) NULL,
    [TelefonoModemCentral] nvarchar(50) NULL,
    [TiempoEntreReintentos] int NULL,
    [TiempoMaximoConexion] int NULL,
    [TimeOut] nvarchar(255) NULL,
    [TipoCabeceraFac] nvarchar(4000) NULL,
    [TipoCabeceraTic] nvarchar(4000) NULL,
    [TipoDeMedio] nvarchar(50) NULL,
    [TipoDeNegocio] nvarchar(50) NULL,
    [TipoIvaPorDefecto] nvarchar(50) NULL,
    [UsuarioCom] nvarchar(50) NULL,
    [VariosEnviar] bit NULL,
    [VariosRecibir] bit NULL,
    [VentasTpvEnviar] bit NULL,
    [VentasTpvRecibir] bit NULL,
    [Ver] bit NULL,
    [VerImagen] bit NULL,
    PRIMARY KEY ([Perfil])
)
GO

CREATE TABLE [PermisosGrupos] (
    [Codigo] nvarchar(50) NOT NULL,
    [Tarea] nvarchar(50) NOT NULL,
    [ControlTotal] int NULL,
    [Escritura] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Lectura] int NULL,
    [lUnico] uniqueidentifier NOT NULL DEFAULT (newid()),
    PRIMARY KEY ([Codigo], [Tarea])
)
GO

CREATE TABLE [PermisosUsuarios] (
    [Codigo] nvarchar(50) NOT NULL,
    [Tarea] nvarchar(50) NOT NULL,
    [ControlTotal] int NULL,
    [Escritura] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Lectura] int NULL,
    [lUnico] uniqueidentifier NOT NULL DEFAULT (newid()),
    PRIMARY KEY ([Codigo], [Tarea])
)
GO

CREATE TABLE [Pertenencias] (
    [Grupo] nvarchar(50) NOT NULL,
    [Usuario] nvarchar(50) NOT NULL,
    [lUnico] uniqueidentifier NOT NULL DEFAULT (newid()),
    PRIMARY KEY ([Usuario], [Grupo])
)
GO

CREATE TABLE [Plantillas] (
    [Año] int NULL,
    [CodigoDeCliente] int NULL,
    [Estado] nvarchar(255) NULL,
    [FechaDocumento] datetime NULL,
    [Nombre] nvarchar(255) NULL,
    [Numero] int NULL,
    [Serie] nvarchar(50) NULL,
    [Situacion] nvarchar(255) NULL
)
GO

CREATE TABLE [Poblaciones] (
    [CodigoPostal] nvarchar(50) NOT NULL,
    [Pais] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [NombreDeLaPoblacion] nvarchar(255) NULL,
    PRIMARY KEY ([CodigoPostal], [Pais])
)
GO

CREATE TABLE [Presupuestos] (
    [Año] int NOT NULL,
    [Numero] int NOT NULL,
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Serie] nvarchar(50) NOT NULL,
    [Aceptado] int NULL,
    [BaseImponible1] money NULL,
    [BaseImponible1a] money NULL,
    [BaseImponible2] money NULL,
    [BaseImponible2a] money NULL,
    [BaseImponible3] money NULL,
    [BaseImponible3a] money NULL,
    [CifCliente] nvarchar(50) NULL,
    [ClienteConRecargoDeEquivalencia] bit NULL,
    [ClienteConVentasIvaIncluido] bit NULL,
    [ClienteExentoDeIva] bit NULL,
    [CodigoDeAlmacen] int NULL,
    [CodigoDeCliente] int NULL,
    [CodigoDeClientePotencial] nvarchar(50) NULL,
    [CodigoDeCuenta] nvarchar(50) NULL,
    [CodigoPostalCliente] nvarchar(50) NULL,
    [CodigoPostalCobro] nvarchar(50) NULL,
    [CodigoPostalEnvio] nvarchar(50) NULL,
    [CuotaIva1] money NULL,
    [CuotaIva1a] money NULL,
    [CuotaIva2] money NULL,
    [CuotaIva2a] money NULL,
    [CuotaIva3] money NULL,
    [CuotaIva3a] money NULL,
    [CuotaRecargo1] money NULL,
    [CuotaRecargo1a] money NULL,
    [CuotaRecargo2] money NULL,
    [CuotaRecargo2a] money NULL,
    [CuotaRecargo3] money NULL,
    [CuotaRecargo3a] money NULL,
    [Descuento1] decimal(18, 4) NULL,
    [Descuento2] decimal(18, 4) NULL,
    [Divisa] nvarchar(50) NULL,
    [Divisa1] nvarchar(50) NULL,
    [DomicilioCliente] nvarchar(255) NULL,
    [DomicilioEnvio] nvarchar(255) NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [EsPotencial] bit NULL,
    [Estado] nvarchar(255) NULL,
    [FactorCambio] decimal(18, 4) NULL,
    [FechaCaducidad] datetime NULL,
    [FechaDocumento] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [FraProforma] nvarchar(255) NULL,
    [ImporteDto1] money NULL,
    [ImporteDto1a] money NULL,
    [ImporteDto2] money NULL,
    [ImporteDto2a] money NULL,
    [ImportePortes] money NULL,
    [Modista] int NULL,
    [Nombre] nvarchar(255) NULL,
    [NombreCobro] nvarchar(255) NULL,
    [NombreEnvio] nvarchar(255) NULL,
    [NombreVendedor] nvarchar(255) NULL,
    [NotasCabecera] nvarchar(4000) NULL,
    [NotasPie] nvarchar(4000) NULL,
    [NumeroDeEmpresa] int NULL,
    [NumImpresiones] int NULL,
    [Observaciones] nvarchar(4000) NULL,
    [PaisCliente] nvarchar(50) NULL,
    [PaisEnvio] nvarchar(50) NULL,
    [PersonaDeContacto] nvarchar(255) NULL,
    [PoblacionCliente] nvarchar(255) NULL,
    [PoblacionCobro] nvarchar(255) NULL,
    [PoblacionEnvio] nvarchar(255) NULL,
    [PorIva1] decimal(18, 4) NULL,
    [PorIva2] decimal(18, 4) NULL,
    [PorIva3] decimal(18, 4) NULL,
    [PorIvaPorDefecto] decimal(18, 4) NULL,
    [PorRecargo1] decimal(18, 4) NULL,
    [PorRecargo2] decimal(18, 4) NULL,
    [PorRecargo3] decimal(18, 4) NULL,
    [PorRecargoPorDefecto] decimal(18, 4) NULL,
    [Portes] nvarchar(255) NULL,
    [Provincia] nvarchar(255) NULL,
    [ProvinciaCliente] nvarchar(255) NULL,
    [Situacion] nvarchar(255) NULL,
    [SuPedido] nvarchar(255) NULL,
    [TipoDeIvaPorDefecto] nvarchar(50) NULL,
    [Total] money NULL,
    [TotalA] money NULL,
    [Vendedor] int NULL,
    [VentaGenerada] int NULL,
    PRIMARY KEY ([Año], [Serie], [Numero])
)
GO

CREATE TABLE [ProcesosEspeciales] (
    [IdProceso] nvarchar(50) NOT NULL,
    [Accion] nvarchar(4000) NULL,
    [DefProcedimiento1] nvarchar(255) NULL,
    [DefProcedimiento2] nvarchar(255) NULL,
    [DefProcedimiento3] nvarchar(255) NULL,
    [DefProcedimiento4] nvarchar(255) NULL,
    [DefProcedimiento5] nvarchar(255) NULL,
    [Descripcion] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Link] nvarchar(255) NULL,
    [Mensaje1] nvarchar(4000) NULL,
    [Mensaje2] nvarchar(4000) NULL,
    [Mensaje3] nvarchar(4000) NULL,
    [Mensaje4] nvarchar(4000) NULL,
    [Mensaje5] nvarchar(4000) NULL,
    [Nivel] nvarchar(255) NULL,
    [Parametros1] int NULL,
    [Parametros2] int NULL,
    [Parametros3] int NULL,
    [Parametros4] int NULL,
    [Parametros5] int NULL,
    [Procedimiento1] nvarchar(255) NULL,
    [Procedimiento2] nvarchar(255) NULL,
    [Procedimiento3] nvarchar(255) NULL,
    [Procedimiento4] nvarchar(255) NULL,
    [Procedimiento5] nvarchar(255) NULL,
    PRIMARY KEY ([IdProceso])
)
GO

CREATE TABLE [Proformas] (
    [Año] int NULL,
    [CodigoDeCliente] int NULL,
    [Estado] nvarchar(255) NULL,
    [FechaDocumento] datetime NULL,
    [Nombre] nvarchar(255) NULL,
    [Numero] int NULL,
    [Serie] nvarchar(50) NULL,
    [Situacion] nvarchar(255) NULL
)
GO

CREATE TABLE [Promociones] (
    [CodigoPromocion] nvarchar(50) NOT NULL,
    [Activa] bit NULL,
    [CodigoDeProveedor] int NULL,
    [Comentario] nvarchar(4000) NULL,
    [DestacarEnTpv] int NULL,
    [EliminarAlFinalizar] bit NULL,
    [EsDeCompras] bit NULL,
    [FechaFin] datetime NULL,
    [FechaInicio] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Finalizada] bit NULL,
    [Modificada] int NULL,
    [TipoPromocion] nvarchar(50) NULL,
    PRIMARY KEY ([CodigoPromocion])
)
GO

CREATE TABLE [PromocionesEscalado] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [CantidadRegalo] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoDeArticuloRegalo] nvarchar(50) NULL,
    [CodigoPromocion] nvarchar(50) NULL,
    [DesdeCantidad] int NULL,
    [DesdeImporteVenta] int NULL,
    [DtoLinealPrecio] decimal(18, 4) NULL,
    [Fabricante] nvarchar(255) NULL,
    [Familia] nvarchar(255) NULL,
    [FechaAviso] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Id] int NULL,
    [IdPromo] nvarchar(255) NULL,
    [IvaIncluidoEnPrecioNeto] int NULL,
    [Marca] nvarchar(255) NULL,
    [Modelo] nvarchar(255) NULL,
    [PorDto] decimal(18, 4) NULL,
    [PrecioNeto] money NULL,
    [Subfamilia] nvarchar(255) NULL,
    [Temporada] nvarchar(255) NULL,
    [Tienda] int NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [Proveedores] (
    [CodigoDeProveedor] int NOT NULL,
    [Acreedor] int NULL,
    [Activacion60] bit NULL,
    [Activacion75] bit NULL,
    [Activacion85] bit NULL,
    [ActivacionADiasPago] bit NULL,
    [Acumulado1] int NULL,
    [Acumulado2] int NULL,
    [Acumulado3] int NULL,
    [AEAT_ClaveOperacion] int NULL,
    [AEAT_NIFRepresentanteLegal] nvarchar(255) NULL,
    [AEAT_TipoDocIdentificativo] int NULL,
    [AECOC] int NULL,
    [AlbaranValorado] int NULL,
    [BancoPrevistoParaPago] int NULL,
    [BIC] nvarchar(255) NULL,
    [CentroCoste] nvarchar(255) NULL,
    [CIF] nvarchar(50) NULL,
    [CodigoArticuloDelProveedor] int NULL,
    [CodigoDeClienteSegunProveedor] nvarchar(50) NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [CuentaContable] nvarchar(255) NULL,
    [CuentaContableCartera] nvarchar(255) NULL,
    [CuentaContableCompras] nvarchar(255) NULL,
    [DescuentoPp] decimal(18, 4) NULL,
    [DiaDePago1] int NULL,
    [DiaDePago2] int NULL,
    [DiasDeAprovisionamiento] int NULL,
    [Divisa] nvarchar(50) NULL,
    [DocumentosElectronicos] int NULL,
    [Domicilio] nvarchar(255) NULL,
    [DtoComercial1] decimal(18, 4) NULL,
    [DtoComercial2] decimal(18, 4) NULL,
    [Email1] nvarchar(255) NULL,
    [Email2] nvarchar(255) NULL,
    [Fax] nvarchar(255) NULL,
    [Fecha1] datetime NULL,
    [Fecha2] datetime NULL,
    [Fecha3] datetime NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [Importacion] int NULL,
    [ImportePedidoMinimo] money NULL,
    [IncluirEnGeneracionPedidos] bit NULL,
    [IncluirRecargosEnCostes] bit NULL,
    [Intracomunitario] int NULL,
    [MostrarNotaDocumento] bit NULL,
    [Nacional] int NULL,
    [Nombre] nvarchar(255) NULL,
    [Nombre1] nvarchar(255) NULL,
    [Nombre2] nvarchar(255) NULL,
    [Nombre3] nvarchar(255) NULL,
    [NombreEx1] nvarchar(255) NULL,
    [NombreEx2] nvarchar(255) NULL,
    [Numerador1] int NULL,
    [Numerador2] int NULL,
    [Numerador3] int NULL,
    [NumeroDeCuentaCorriente] nvarchar(255) NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Observaciones1] nvarchar(4000) NULL,
    [Observaciones2] nvarchar(4000) NULL,
    [Observaciones3] nvarchar(4000) NULL,
    [ObservacionesEnPedido] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [PermitirComprasDeTiendas] bit NULL,
    [Poblacion] nvarchar(255) NULL,
    [PorIrpf] decimal(18, 4) NULL,
    [Portes] nvarchar(255) NULL,
    [Programa] nvarchar(255) NULL,
    [ProveedorGenerico] int NULL,
    [ProveedorObsoleto] int NULL,
    [Provincia] nvarchar(255) NULL,
    [RazonSocial] nvarchar(255) NULL,
    [RecargoMargen] decimal(18, 4) NULL,
    [Serie] nvarchar(50) NULL,
    [Telefono1] nvarchar(50) NULL,
    [Telefono2] nvarchar(50) NULL,
    [TipoIRPF] int NULL,
    [TipoIrpfEmpresa] int NULL,
    [TipoIva] nvarchar(50) NULL,
    [UsarIBAN] bit NULL,
    [Web] nvarchar(255) NULL,
    [Zona] nvarchar(50) NULL,
    PRIMARY KEY ([CodigoDeProveedor])
)
GO

CREATE TABLE [ProveedoresAlternativos] (
    [CodigoDeArticulo] nvarchar(50) NOT NULL,
    [Proveedor] int NOT NULL,
    [BloquearPrecio] bit NULL,
    [CodigoArticuloDelProveedor] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Dto] decimal(18, 4) NULL,
    [DtoCascada] nvarchar(255) NULL,
    [EsOferta] bit NULL,
    [Fecha] datetime NULL,
    [FechaFinOferta] datetime NULL,
    [FechaInicioOferta] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FijarPrecio] int NULL,
    [IdOferta] int NULL,
    [ImporteGastos] money NULL,
    [Modelo] nvarchar(255) NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Precio] money NULL,
    [PrecioCosteReal] money NULL,
    [Talla] nvarchar(255) NULL,
    PRIMARY KEY ([CodigoDeArticulo], [Proveedor])
)
GO

CREATE TABLE [Provincias] (
    [CodigoDeProvincia] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [NombreDeProvincia] nvarchar(255) NULL,
    [ZonaID] nvarchar(50) NULL,
    PRIMARY KEY ([CodigoDeProvincia])
)
GO

CREATE TABLE [PuntosDesglose] (
    [CodigoProducto] nvarchar(50) NULL,
    [CodigoPromocion] nvarchar(50) NULL,
    [EsArticulo] bit NULL,
    [EsFabricante] bit NULL,
    [EsFamilia] bit NULL,
    [EsMarca] bit NULL,
    [EsSubFamilia] bit NULL,
    [EsTemporada] bit NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [ImporteMinimo] money NULL,
    [PorPrecioPromocion] decimal(18, 4) NULL,
    [PorPrecioTarifa] decimal(18, 4) NULL,
    [Puntos] decimal(18, 4) NULL,
    [ValorTramo] decimal(18, 4) NULL
)
GO

CREATE TABLE [Recibos] (
    [NumeroRecibo] int NOT NULL,
    [AñoDocumentoOrigen] int NULL,
    [CodigoDeCliente] int NULL,
    [Contabilizado] int NULL,
    [Divisa1] nvarchar(50) NULL,
    [Divisa2] nvarchar(50) NULL,
    [EsACuenta] bit NULL,
    [Estado] nvarchar(255) NULL,
    [FechaDocumento] datetime NULL,
    [FechaExpedicion] datetime NULL,
    [FechaVencimiento] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [Importe] money NULL,
    [Importe1] money NULL,
    [Importe2] money NULL,
    [Impreso] int NULL,
    [Justificante] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [NumeroDeTienda] int NULL,
    [NumeroDocumento] int NULL,
    [NumeroDocumentoOrigen] int NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Serie] nvarchar(50) NULL,
    [SerieDocumentoOrigen] nvarchar(50) NULL,
    [Situacion] nvarchar(255) NULL,
    [TipoDocumento] int NULL,
    [UltimaImpresion] int NULL,
    [Vendedor] int NULL,
    PRIMARY KEY ([NumeroRecibo])
)
GO

CREATE TABLE [Secciones] (
    [SeccionId] nvarchar(50) NOT NULL,
    [CodigoDeCliente] int NULL,
    [ColoresMesas] nvarchar(255) NULL,
    [Columnas] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Filas] int NULL,
    [Fuente] nvarchar(255) NULL,
    [ImagenFondoSalon] image NULL,
    [SizeBtn] int NULL,
    [VerSoloImagen] int NULL,
    PRIMARY KEY ([SeccionId])
)
GO

CREATE TABLE [SeriesDocumentos] (
    [Serie] nvarchar(50) NOT NULL,
    [AlbaranesCliente] int NULL,
    [AlbaranesProveedor] int NULL,
    [AlbaranTraspaso] int NULL,
    [AltaContableEnEmpresa] int NULL,
    [AutoNumeracionAlbaranesCliente] int NULL,
    [AutoNumeracionAlbaranesProveedor] int NULL,
    [AutoNumeracionAlbaranTraspaso] int NULL,
    [AutoNumeracionBienesInversion] int NULL,
    [AutoNumeracionFacturasCliente] int NULL,
    [AutoNumeracionFacturasProveedor] int NULL,
    [AutoNumeracionImportacion] int NULL,
    [AutoNumeracionIntracomunitario] int NULL,
    [AutoNumeracionPedidosCliente] int NULL,
    [AutoNumeracionPedidosProveedor] int NULL,
    [AutoNumeracionPlantillas] int NULL,
    [AutoNumeracionPresupuestos] int NULL,
    [AutoNumeracionProformas] int NULL,
    [BienesInversion] int NULL,
    [CentroCoste] nvarchar(255) NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [CuentaContableVentas] nvarchar(255) NULL,
    [CuentaIvaCeeRepercutido] nvarchar(255) NULL,
    [CuentaIvaCeeSoportado] nvarchar(255) NULL,
    [CuentaIvaNoDeducible] nvarchar(255) NULL,
    [CuentaIvaRecargo] nvarchar(255) NULL,
    [CuentaIvaRepercutido] nvarchar(255) NULL,
    [CuentaIvaSoportado] nvarchar(255) NULL,
    [Domicilio] nvarchar(255) NULL,
    [Email1] nvarchar(255) NULL,
    [Email2] nvarchar(255) NULL,
    [Empresa] int NULL,
    [EnlaceContable] int NULL,
    [ExentoIva] bit NULL,
    [FacturasCliente] int NULL,
    [FacturasProveedor] int NULL,
    [Fax] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Igic] int NULL,
    [Importacion] int NULL,
    [Intracomunitario] int NULL,
    [Logo] image NULL,
    [Nif] nvarchar(50) NULL,
    [Nombre] nvarchar(255) NULL,
    [Notas] nvarchar(4000) NULL,
    [Pais] nvarchar(50) NULL,
    [PedidosCliente] int NULL,
    [PedidosProveedor] int NULL,
    [Plantillas] int NULL,
    [Poblacion] nvarchar(255) NULL,
    [Presupuestos] int NULL,
    [Proformas] int NULL,
    [Programa] nvarchar(255) NULL,
    [Provincia] nvarchar(255) NULL,
    [RecopilarTickets] bit NULL,
    [RegistroMercantil] nvarchar(255) NULL,
    [Ruta] nvarchar(255) NULL,
    [SerieFacturas] nvarchar(50) NULL,
    [SufijoRpt] nvarchar(255) NULL,
    [Telefono1] nvarchar(50) NULL,
    [Telefono2] nvarchar(50) NULL,
    [TraspasoRegistroIVA] int NULL,
    [UltimaFacturaClienteAñoActual] int NULL,
    [UltimaFacturaClienteAñoAnterior] int NULL,
    [UltimaFacturaProveedorAñoActual] int NULL,
    [UltimaFacturaProveedorAñoAnterior] int NULL,
    [UltimaPlantillaAñoActual] int NULL,
    [UltimaPlantillaAñoAnterior] int NULL,
    [UltimaProformaAñoActual] int NULL,
    [UltimaProformaAñoAnterior] int NULL,
    [UltimoAlbaranClienteAñoActual] int NULL,
    [UltimoAlbaranClienteAñoAnterior] int NULL,
    [UltimoAlbaranProveedorAñoActual] int NULL,
    [UltimoAlbaranProveedorAñoAnterior] int NULL,
    [UltimoAlbaranTraspasoAñoActual] int NULL,
    [UltimoAlbaranTraspasoAñoAnterior] int NULL,
    [UltimoBienesInversionAñoActual] int NULL,
    [UltimoBienesInversionAñoAnterior] int NULL,
    [UltimoImportacionAñoActual] int NULL,
    [UltimoImportacionAñoAnterior] int NULL,
    [UltimoIntracomunitarioAñoActual] int NULL,
    [UltimoIntracomunitarioAñoAnterior] int NULL,
    [UltimoPedidoClienteAñoActual] int NULL,
    [UltimoPedidoClienteAñoAnterior] int NULL,
    [UltimoPedidoProveedorAñoActual] int NULL,
    [UltimoPedidoProveedorAñoAnterior] int NULL,
    [UltimoPresupuestoAñoActual] int NULL,
    [UltimoPresupuestoAñoAnterior] int NULL,
    [UsarCuentas] bit NULL,
    [Web] nvarchar(255) NULL,
    PRIMARY KEY ([Serie])
)
GO

CREATE TABLE [Stocks] (
    [Almacen] int NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [Modelo] nvarchar(255) NULL,
    [PendienteRecibir] money NULL,
    [PendienteServir] money NULL,
    [StockReal] decimal(18, 4) NULL,
    [StockReservado] decimal(18, 4) NULL
)
GO

CREATE TABLE [SubFamilias] (
    [Familia] nvarchar(50) NOT NULL,
    [Subfamilia] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [EnInternet] int NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Imagen] image NULL,
    [PorDto] decimal(18, 4) NULL,
    [ProveedorHabitual] int NULL,
    PRIMARY KEY ([Familia], [Subfamilia])
)
GO

CREATE TABLE [Tallas] (
    [Talla] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    PRIMARY KEY ([Talla])
)
GO

CREATE TABLE [TallasDesglose] (
    [IdMatriz] nvarchar(50) NOT NULL,
    [Talla] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Orden] int NULL,
    PRIMARY KEY ([IdMatriz], [Talla])
)
GO

CREATE TABLE [Tareas] (
    [Tarea] nvarchar(50) NOT NULL,
    [BarraHerramientas] nvarchar(255) NULL,
    [CarpetaPrincipal] nvarchar(255) NULL,
    [CarpetaPrincipal1] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Imagen] nvarchar(255) NULL,
    [Menu] nvarchar(255) NULL,
    [Menu1] nvarchar(255) NULL,
    [NombreCarpetaPrincipal] nvarchar(255) NULL,
    [NombreTarea] nvarchar(255) NULL,
    [ShortcutKey] int NULL,
    [SubMenu] int NULL,
    [Tipo] int NULL,
    [ToolTip] nvarchar(255) NULL,
    [VisibleOnline] bit NULL,
    PRIMARY KEY ([Tarea])
)
GO

CREATE TABLE [Tarifas] (
    [CodigoDeArticulo] nvarchar(50) NOT NULL,
    [Tarifa] nvarchar(50) NOT NULL,
    [Color] nvarchar(255) NULL,
    [FechaActivacionPrecio2] datetime NULL,
    [FechaAviso] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaUltimaModificacionPrecio] datetime NULL,
    [Margen] decimal(18, 4) NULL,
    [Modelo] nvarchar(255) NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [Posicion] int NULL,
    [Precio] money NULL,
    [Precio2] money NULL,
    [PrecioAnterior] money NULL,
    [Redondeo] int NULL,
    [Talla] nvarchar(255) NULL,
    PRIMARY KEY ([CodigoDeArticulo], [Tarifa])
)
GO

CREATE TABLE [tbcCuentas] (
    [Codigo] nvarchar(50) NULL,
    [IdEmpresa] int NULL,
    [Nombre] nvarchar(255) NULL
)
GO

CREATE TABLE [tblEmpresas] (
    [IdEmpresa] int NULL
)
GO

CREATE TABLE [Temporadas] (
    [Temporada] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [FechaFin] datetime NULL,
    [FechaInicio] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Obsoleta] bit NULL,
    [PorDto] decimal(18, 4) NULL,
    PRIMARY KEY ([Temporada])
)
GO

CREATE TABLE [Tiendas] (
    [NumeroDeTienda] int NOT NULL,
    [ActualizarTraspasosDesdeORT] int NULL,
    [AlbaranValorado] int NULL,
    [AlbCentralEnviar] bit NULL,
    [AlbCentralRecibir] bit NULL,
    [AlmacenesEnvio] nvarchar(255) NULL,
    [ArticulosEnviar] bit NULL,
    [ArticulosImgEnviar] bit NULL,
    [ArticulosImgRecibir] bit NULL,
    [ArticulosRecibir] bit NULL,
    [ArticuloVarios] nvarchar(255) NULL,
    [Bloqueado] bit NULL,
    [CaminoEscritura] nvarchar(255) NULL,
    [CaminoLectura] nvarchar(255) NULL,
    [CatalogoArticulosTratamientoExclusivo] bit NULL,
    [CentroCoste] nvarchar(255) NULL,
    [Cif] nvarchar(50) NULL,
    [ClienteACredito] int NULL,
    [ClienteFacturacionFranquicias] int NULL,
    [ClientesEnviar] bit NULL,
    [ClientesEnvio] nvarchar(255) NULL,
    [ClientesRecibir] bit NULL,
    [CodigoDeCliente] int NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [CompactarDC] bit NULL,
    [ComunicacionesActivadas] bit NULL,
    [ComunicacionesTipoTpvNet] bit NULL,
    [ContraseñaCom] nvarchar(255) NULL,
    [DependeDeSubCentral] int NULL,
    [DiferenciaHoraria] int NULL,
    [Divisa] nvarchar(50) NULL,
    [Domicilio] nvarchar(255) NULL,
    [eComerce] bit NULL,
    [EliminarAlTransmitir] bit NULL,
    [Email] nvarchar(255) NULL,
    [EnlaceERP] int NULL,
    [EsSubCentral] bit NULL DEFAULT 0,
    [Fax] nvarchar(255) NULL,
    [FechaUltimaIncorporacion] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FechaUltimaPreparacion] datetime NULL,
    [ForzarSincronizar] bit NULL,
    [ForzarSincronizarFecha] datetime NULL,
    [Franquicia] bit NULL DEFAULT 0,
    [GestionCentralizada] bit NULL,
    [Host] nvarchar(255) NULL,
    [Idioma] nvarchar(50) NULL,
    [InstalacionCentral] bit NULL,
    [InventarioFisicoEnviar] bit NULL,
    [InventarioFisicoRecibir] bit NULL,
    [ModoConexion] nvarchar(255) NULL,
    [MovAlmacenEnviar] bit NULL,
    [MovAlmacenRecibir] bit NULL,
    [Nombre] nvarchar(255) NULL,
    [NumeroDeAlbaranCliente] int NULL,
    [NumeroDePedidoCliente] int NULL,
    [NumeroMaximoReintentos] int NULL,
    [OcultarDescripcionFabricante] bit NULL,
    [OcultarDescripcionFamilia] bit NULL,
    [OcultarDescripcionMarca] bit NULL,
    [OcultarDescripcionSubFamilia] bit NULL,
    [OcultarDescripcionTemporada] bit NULL,
    [OnlineActualizacionCliente] bit NULL DEFAULT 0,
    [OnlineArticulos] bit NULL DEFAULT 0,
    [OnlineAuditoria] bit NULL DEFAULT 0,
    [OnlineClienteTesoreria] bit NULL DEFAULT 0,
    [OnlineConsultaCliente] bit NULL DEFAULT 0,
    [OnlineDiarioCaja] bit NULL DEFAULT 0,
    [OnlineEncargos] bit NULL DEFAULT 0,
    [OnlineEnviarAuditoria] int NULL,
    [OnlineEnviarDiarioCaja] int NULL,
    [OnlineEnviarEstadisticas] int NULL,
    [OnlineEnviarMensajeria] bit NULL DEFAULT 0,
    [OnlineEnviarMovAlmacen] int NULL,
    [OnlineEnviarPuntos] int NULL,
    [OnlineEstadisticas] bit NULL DEFAULT 0,
    [OnlineFacturasAlbaranes] bit NULL DEFAULT 0,
    [OnlineMensajeria] bit NULL DEFAULT 0,
    [OnlineMovAlmacen] bit NULL DEFAULT 0,
    [OnlinePedidosCliente] bit NULL DEFAULT 0,
    [OnlinePedidosClientePRT] bit NULL DEFAULT 0,
    [OnlinePresupuestos] bit NULL DEFAULT 0,
    [OnlinePuntos] bit NULL DEFAULT 0,
    [OnlineStocks] bit NULL DEFAULT 0,
    [OnlineTiempoSincronizar] bit NULL DEFAULT 0,
    [OnlineTraspasos] bit NULL DEFAULT 0,
    [Opcion1Enviar] bit NULL,
    [Opcion1Recibir] bit NULL,
    [Opcion2Enviar] bit NULL,
    [Opcion2Recibir] bit NULL,
    [Opcion3Enviar] bit NULL,
    [Opcion3Recibir] bit NULL,
    [Pais] nvarchar(50) NULL,
    [PasarelaPago] nvarchar(255) NULL,
    [PedCentralEnviar] bit NULL,
    [PedCentralRecibir] bit NULL,
    [Perfil] nvarchar(50) NULL,
    [Poblacion] nvarchar(255) NULL,
    [PrecioCosteMedio] nvarchar(255) NULL,
    [PrecioCosteReal] nvarchar(255) NULL,
    [PrecioCosteStandard] nvarchar(255) NULL,
    [PrefijoClientes] nvarchar(255) NULL,
    [Programa] nvarchar(255) NULL,
    [Promociones] nvarchar(255) NULL,
    [ProveedorAsociado] int NULL,
    [ProveedoresEnviar] bit NULL,
    [ProveedoresEnvio] nvarchar(255) NULL,
    [ProveedoresRecibir] bit NULL,
    [Provincia] nvarchar(255) NULL,
    [ProximaTarifaPvp1] nvarchar(255) NULL,
    [ProximaTarifaPvp2] nvarchar(255) NULL,
    [ProximaTarifaPvp3] nvarchar(255) NULL,
    [ProximaTarifaPvp4] nvarchar(255) NULL,
    [ProximaTarifaPvp5] nvarchar(255) NULL,
    [PuertoFtp] nvarchar(255) NULL,
    [PVP1] nvarchar(255) NULL,
    [PVP2] nvarchar(255) NULL,
    [PVP3] nvarchar(255) NULL,
    [PVP4] nvarchar(255) NULL,
    [PVP5] nvarchar(255) NULL,
    [RazonSocial] nvarchar(255) NULL,
    [RecopilarTienda] bit NULL,
    [Serie] nvarchar(50) NULL,
    [SerieCompras] nvarchar(50) NULL,
    [SerieDestinoRecopilacion] nvarchar(50) NULL,
    [SerieFacturas] nvarchar(50) NULL,
    [ShellPostComunicacion] nvarchar(255) NULL,
    [Sincronizar] bit NULL,
    [SincronizarCatalogo] bit NULL,
    [SincronizarClientes] bit NULL,
    [SincronizarConfTpv] bit NULL DEFAULT 0,
    [SincronizarDespuesVenta] bit NULL DEFAULT 0,
    [SincronizarIniciarPOS] bit NULL DEFAULT 0,
    [SincronizarPerifericos] bit NULL DEFAULT 0,
    [SincronizarPorInactividad] bit NULL DEFAULT 0,
    [SincronizarProveedores] bit NULL,
    [SincronizarTablasVarias] bit NULL,
    [SistemaEmergencia] int NULL,
    [SistemasSeguridadEnviar] bit NULL,
    [SistemasSeguridadRecibir] bit NULL,
    [StockOtrasTiendasEnviar] decimal(18, 4) NULL,
    [StockOtrasTiendasRecibir] decimal(18, 4) NULL,
    [TarifaTpvNET] nvarchar(50) NULL,
    [TarifaTpvNETRebaja1] nvarchar(50) NULL,
    [TarifaTpvNETRebaja2] nvarchar(50) NULL,
    [TarifaTpvNETRebaja3] nvarchar(50) NULL,
    [Telefono1] nvarchar(50) NULL,
    [Telefono2] nvarchar(50) NULL,
    [TelefonoModemCentral] nvarchar(50) NULL,
    [TiempoEntreReintentos] int NULL,
    [TiempoMaximoConexion] int NULL,
    [TiendasEnvio] nvarchar(255) NULL,
    [TimeOut] int NULL,
    [TipoDeLiquidacion] nvarchar(50) NULL,
    [TipoDeMedio] int NULL,
    [TipoDeNegocio] nvarchar(50) NULL,
    [TipoDeTienda] nvarchar(50) NULL,
    [TipoTPV] nvarchar(50) NULL,
    [UsuarioCom] nvarchar(50) NULL,
    [VariosEnviar] bit NULL,
    [VariosRecibir] bit NULL,
    [VendedoresEnvio] nvarchar(255) NULL,
    [VentasTpvEnviar] bit NULL,
    [VentasTpvRecibir] bit NULL,
    [Ver] bit NULL,
    [VersionTPV] nvarchar(255) NULL,
    [Zona] nvarchar(50) NULL,
    [ZonaHoraria] nvarchar(50) NULL,
    PRIMARY KEY ([NumeroDeTienda])
)
GO

CREATE TABLE [TiendasGrupo] (
    [Tienda] int NOT NULL,
    [TiendaMaster] int NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Pertenece] int NULL,
    PRIMARY KEY ([TiendaMaster], [Tienda])
)
GO

CREATE TABLE [TiposDeCliente] (
    [TipoDeCliente] nvarchar(50) NOT NULL,
    [CuentaContableVentas] nvarchar(255) NULL,
    [Descripcion] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Tarifa] nvarchar(50) NULL,
    PRIMARY KEY ([TipoDeCliente])
)
GO

CREATE TABLE [TiposDeDesglose] (
    [Matriz] nvarchar(50) NOT NULL,
    [Definicion] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Observaciones] nvarchar(4000) NULL,
    PRIMARY KEY ([Matriz])
)
GO

CREATE TABLE [TiposDeDocumento] (
    [TipoDeDocumento] nvarchar(50) NOT NULL,
    [AgruparSegunVencimientoAlPago] int NULL,
    [ApuntePorDocumento] int NULL,
    [ConFirma] int NULL,
    [EliminarAlPago] bit NULL,
    [EnlaceContableAlPago] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Nombre] nvarchar(255) NULL,
    [Remesable] int NULL,
    PRIMARY KEY ([TipoDeDocumento])
)
GO

CREATE TABLE [TiposDePromocion] (
    [Orden] int NULL,
    [TipoPromocion] nvarchar(50) NULL
)
GO

CREATE TABLE [TiposDeReparto] (
    [TipoDeReparto] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [OrdenDeReparto] nvarchar(255) NULL,
    PRIMARY KEY ([TipoDeReparto])
)
GO

CREATE TABLE [TiposDeTarifa] (
    [Tarifa] nvarchar(50) NOT NULL,
    [AplicarPromocion] bit NULL,
    [Comentario] nvarchar(4000) NULL,
    [Divisa] nvarchar(50) NULL,
    [EsEspecial] bit NULL,
    [FechaFin] datetime NULL,
    [FechaInicio] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [IvaIncluido] bit NULL,
    [Neto] int NULL,
    [TarifaBase] nvarchar(50) NULL,
    PRIMARY KEY ([Tarifa])
)
GO

CREATE TABLE [TiposMovimientoAlmacen] (
    [TipoDeMovimiento] nvarchar(50) NOT NULL,
    [Descripcion] nvarchar(255) NULL,
    [DocumentoImpreso] int NULL,
    [EntradaOSalida] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Modificable] int NULL,
    [TraspasoEntreAlmacenes] int NULL,
    PRIMARY KEY ([TipoDeMovimiento])
)
GO

CREATE TABLE [TpvArticulosConfiguracion] (
    [CodigoDeArticulo] nvarchar(50) NOT NULL,
    [EsFamilia] bit NOT NULL,
    [SeccionId] nvarchar(50) NOT NULL,
    [CajaPeriferico1] int NULL,
    [CajaPeriferico2] int NULL,
    [CajaPeriferico3] int NULL,
    [Color] nvarchar(255) NULL,
    [ColorFuente] nvarchar(255) NULL,
    [Descripcion] nvarchar(255) NULL,
    [DocumentoPeriferico1] nvarchar(255) NULL,
    [DocumentoPeriferico2] nvarchar(255) NULL,
    [DocumentoPeriferico3] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Fuente] nvarchar(255) NULL,
    [NombrePeriferico1] nvarchar(255) NULL,
    [NombrePeriferico2] nvarchar(255) NULL,
    [NombrePeriferico3] nvarchar(255) NULL,
    [NumeroPeriferico1] int NULL,
    [NumeroPeriferico2] int NULL,
    [NumeroPeriferico3] int NULL,
    [Ocultar] bit NULL,
    [PosicionBarra] int NULL,
    [TiendaPeriferico1] int NULL,
    [TiendaPeriferico2] int NULL,
    [TiendaPeriferico3] int NULL,
    PRIMARY KEY ([CodigoDeArticulo], [EsFamilia], [SeccionId])
)
GO

CREATE TABLE [TpvCintaDeControlCajas] (
    [Cinta] image NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [Fecha] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [lUnico] uniqueidentifier NULL,
    [NumeroDeCaja] int NULL,
    [NumeroDeTienda] int NULL,
    [Z] int NULL
)
GO

CREATE TABLE [TPVContadores] (
    [NumeroDeCaja] int NOT NULL,
    [NumeroDeTienda] int NOT NULL,
    [UltimaPosicionCinta] int NULL,
    PRIMARY KEY ([NumeroDeTienda], [NumeroDeCaja])
)
GO

CREATE TABLE [TPVControlHorario] (
    [Caja] int NULL,
    [Concepto] nvarchar(255) NULL,
    [ConceptoId] nvarchar(255) NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [Fecha] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [lUnico] uniqueidentifier NULL,
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Tienda] int NULL,
    [Vendedor] int NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [TpvCrm] (
    [Desactivado] bit NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Pregunta] nvarchar(255) NULL,
    [Respuesta] nvarchar(255) NULL,
    [TipoRespuesta] nvarchar(50) NULL
)
GO

CREATE TABLE [TpvCrmEstadistica] (
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [Fecha] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [ImporteVenta] money NULL,
    [NumeroDocumento] int NULL,
    [Pregunta] nvarchar(255) NULL,
    [Respuesta] nvarchar(255) NULL,
    [Serie] nvarchar(50) NULL,
    [Tienda] int NULL,
    [TipoDoc] nvarchar(50) NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [TpvDesgloseMonetario] (
    [CodigoZ] int NULL,
    [ConceptoId] nvarchar(255) NULL,
    [Desglose] nvarchar(255) NULL,
    [EnviadoACentral] bit NULL DEFAULT 0,
    [Fecha] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FormaDePago] nvarchar(255) NULL,
    [ImporteTotal] money NULL,
    [NumeroDeCaja] int NULL,
    [NumeroDeTienda] int NULL,
    [Posicion] int IDENTITY(1,1) NOT NULL,
    [PosicionCinta] int NULL,
    PRIMARY KEY ([Posicion])
)
GO

CREATE TABLE [TpvHorarioAnual] (
    [Dia] nvarchar(255) NULL,
    [Vendedor] int NULL
)
GO

CREATE TABLE [TPVLayouts] (
    [Clave] nvarchar(50) NULL,
    [NumeroDeCaja] int NULL,
    [NumeroDeTienda] int NULL,
    [Orden] int NULL,
    [Seccion] nvarchar(50) NULL
)
GO

CREATE TABLE [TPVParametros] (
    [Ambito] nvarchar(50) NOT NULL,
    [Clave] nvarchar(50) NOT NULL,
    [Seccion] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [lUnico] uniqueidentifier NULL,
    [Notas] nvarchar(4000) NULL,
    [Posicion] int NULL,
    [Prioridad] int NULL,
    [Sistema] bit NULL,
    [Tipo] nvarchar(50) NULL,
    [Valor] nvarchar(4000) NULL,
    PRIMARY KEY ([Ambito], [Seccion], [Clave])
)
GO

CREATE TABLE [TPVParametrosAlternativos] (
    [Ambito] nvarchar(50) NOT NULL,
    [Clave] nvarchar(50) NOT NULL,
    [NumeroDeCaja] int NOT NULL,
    [NumeroDeTienda] int NOT NULL,
    [Seccion] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [lUnico] uniqueidentifier NULL,
    [Notas] nvarchar(4000) NULL,
    [Posicion] int NULL,
    [Prioridad] int NULL,
    [Sistema] bit NULL,
    [Tipo] nvarchar(50) NULL,
    [Valor] nvarchar(4000) NULL,
    PRIMARY KEY ([NumeroDeTienda], [NumeroDeCaja], [Ambito], [Seccion], [Clave])
)
GO

CREATE TABLE [TPVPerifericos] (
    [NumeroDeCaja] int NOT NULL,
    [NumeroDePeriferico] int NOT NULL,
    [NumeroDeTienda] int NOT NULL,
    [Activo] bit NULL,
    [BitsDatos] int NULL,
    [BitsStop] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FlowControl] nvarchar(255) NULL,
    [IdCharset] int NULL,
    [IdCodigoDeControl] int NULL,
    [NombrePeriferico] nvarchar(255) NULL,
    [NombreWin] nvarchar(255) NULL,
    [NumeroDePuerto] int NULL,
    [Paridad] nvarchar(255) NULL,
    [TipoPeriferico] nvarchar(50) NULL,
    [TipoPuerto] nvarchar(50) NULL,
    [Velocidad] int NULL,
    PRIMARY KEY ([NumeroDeTienda], [NumeroDeCaja], [NumeroDePeriferico])
)
GO

CREATE TABLE [TPVPerifericosCharset] (
    [Id] int NOT NULL,
    [IdCharset] int NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [SecuenciaEntrada] nvarchar(255) NULL,
    [SecuenciaSalida] nvarchar(255) NULL,
    PRIMARY KEY ([IdCharset], [Id])
)
GO

CREATE TABLE [TPVPerifericosCodigosDeControl] (
    [ControlAplicacion] int NULL,
    [Descripcion] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [IdCodigoDeControl] int NULL,
    [Macro] nvarchar(255) NULL,
    [ValorHexPeriferico] nvarchar(255) NULL,
    [ValorStringPantalla] nvarchar(255) NULL
)
GO

CREATE TABLE [TpvPermisosVendedores] (
    [TPVTareaID] nvarchar(50) NOT NULL,
    [Vendedor] int NOT NULL,
    [Acceso] int NULL,
    [FechaUltimaModificacion] datetime NULL,
    [TPVTarea] nvarchar(255) NULL,
    PRIMARY KEY ([Vendedor], [TPVTareaID])
)
GO

CREATE TABLE [TpvSectores] (
    [Siglas] nvarchar(10) NULL,
    [Establecimiento] nvarchar(255) NULL,
    [EstablecimientoEN] nvarchar(255) NULL,
    [Posicion] int NULL
)
GO

CREATE TABLE [TpvTareas] (
    [IdMenu] nvarchar(50) NOT NULL,
    [Accion] nvarchar(4000) NULL,
    [Color] nvarchar(255) NULL,
    [DeSector] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Fuente] nvarchar(255) NULL,
    [Imagen] image NULL,
    [Literal] nvarchar(255) NULL,
    [lUnico] uniqueidentifier NULL,
    [Posicion] int NULL,
    [Tecla] nvarchar(50) NULL,
    [VisibleEnBarraAcciones] bit NULL,
    [VisibleEnMenu] bit NULL,
    PRIMARY KEY ([IdMenu])
)
GO

CREATE TABLE [TPVTareasAlternativos] (
    [IdMenu] nvarchar(50) NOT NULL,
    [NumeroDeCaja] int NOT NULL,
    [NumeroDeTienda] int NOT NULL,
    [Accion] nvarchar(4000) NULL,
    [Color] nvarchar(255) NULL,
    [DeSector] nvarchar(255) NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Fuente] nvarchar(255) NULL,
    [Imagen] image NULL,
    [Literal] nvarchar(255) NULL,
    [lUnico] uniqueidentifier NULL,
    [Posicion] int NULL,
    [Tecla] nvarchar(50) NULL,
    [VisibleEnBarraAcciones] bit NULL,
    [VisibleEnMenu] bit NULL,
    PRIMARY KEY ([NumeroDeTienda], [NumeroDeCaja], [IdMenu])
)
GO

CREATE TABLE [TpvVentasEnReposo] (
    [Capacidad] int NULL,
    [ClienteExentoDeImpuestos] bit NULL,
    [ClienteHabitual] int NULL,
    [ClienteRegargoEnImpuestos] int NULL,
    [ClienteVentasConImpuestosIncluido] bit NULL,
    [CodigoDeCliente] int NULL,
    [CodigoDeVendedorUltimo] int NULL,
    [DocumentoImpreso] int NULL,
    [FacturadoEnCaja] bit NULL,
    [FechaOperacion] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [FormatoDocumento] nvarchar(255) NULL,
    [Mesa] int NULL,
    [NumeroDeCaja] int NULL,
    [NumeroDeDocumento] int NULL,
    [NumeroDeDocumentoOrigen] nvarchar(255) NULL,
    [NumeroDeTienda] int NULL,
    [Observaciones] nvarchar(4000) NULL,
    [PorDescuentoUltimo] decimal(18, 4) NULL,
    [Posicion] int NULL,
    [PosicionCinta] int NULL,
    [SeccionId] nvarchar(50) NULL,
    [SerieDocumento] nvarchar(50) NULL,
    [Situacion] int NULL,
    [Tarifa] nvarchar(50) NULL,
    [TarifaImpuestosIncluidos] int NULL,
    [TipoDeDocumento] nvarchar(50) NULL,
    [TipoDeDocumentoOrigen] nvarchar(50) NULL
)
GO

CREATE TABLE [TpvVentasEnReposoLin] (
    [Contador] int IDENTITY(1,1) NOT NULL,
    [ArticulosTipoImpuesto] nvarchar(255) NULL,
    [CantidadFacturada] decimal(18, 4) NULL,
    [CodigoDeArticulo] nvarchar(50) NULL,
    [CodigoDeVendedor] nvarchar(50) NULL,
    [Descripcion] nvarchar(255) NULL,
    [Facturado] bit NULL DEFAULT 0,
    [Fecha] datetime NULL,
    [Importe] money NULL,
    [ImporteBase] money NULL,
    [ImporteImpuestos] money NULL,
    [ImporteRecargoImpuestos] money NULL,
    [ImporteVenta] money NULL,
    [ImpresoCocina] int NULL DEFAULT 0,
    [InformacionAdicional] nvarchar(255) NULL,
    [LineaDeDocumentoOrigen] int NULL,
    [Mesa] int NULL,
    [NumeroDeCaja] int NULL,
    [NumeroDeTienda] int NULL,
    [Observaciones] nvarchar(4000) NULL,
    [PorDescuento] decimal(18, 4) NULL,
    [PorImpuestos] decimal(18, 4) NULL,
    [PorRecargoImpuestos] decimal(18, 4) NULL,
    [PrecioVenta] money NULL,
    [SeccionId] nvarchar(50) NULL,
    PRIMARY KEY ([Contador])
)
GO

CREATE TABLE [Usuarios] (
    [Codigo] nvarchar(50) NOT NULL,
    [BloquearEdicionListas] bit NULL,
    [Clave] nvarchar(50) NULL,
    [Credenciales] int NULL,
    [Departamento] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [FechaAlta] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Firma] nvarchar(255) NULL,
    [ForzarNivel] bit NULL,
    [lUnico] uniqueidentifier NOT NULL DEFAULT (newid()),
    [Nivel] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [Outlook] int NULL,
    [PasswordTEN] int NULL,
    [PathTENIni] int NULL,
    [Series] nvarchar(50) NULL,
    [SMTPEnvio] int NULL,
    [SMTPPassword] nvarchar(255) NULL,
    [SMTPPuerto] nvarchar(255) NULL,
    [SMTPServidor] nvarchar(255) NULL,
    [SMTPUsuario] nvarchar(255) NULL,
    [Tarifas] int NULL,
    [Tiendas] nvarchar(255) NULL,
    [TiendasStockVisible] nvarchar(255) NULL,
    [TiendaVinculada] int NULL,
    [UsuarioTEN] int NULL,
    [VerCostesTiendas] int NULL,
    PRIMARY KEY ([Codigo])
)
GO

CREATE TABLE [Vendedores] (
    [Vendedor] int NOT NULL,
    [Clave] nvarchar(50) NULL,
    [CodigoPostal] nvarchar(50) NULL,
    [Color] nvarchar(255) NULL,
    [Cuota] money NULL,
    [DniCif] nvarchar(255) NULL,
    [Domicilio] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [Fax] nvarchar(255) NULL,
    [FechaAlta] datetime NULL,
    [FechaBaja] datetime NULL,
    [FechaUltimaLiquidacion] datetime NULL,
    [FechaUltimaModificacion] datetime NULL,
    [Horario] int NULL,
    [Imagen] image NULL,
    [JefeDeVentas] nvarchar(255) NULL,
    [Movil] nvarchar(255) NULL,
    [Nombre] nvarchar(255) NULL,
    [Observaciones] nvarchar(4000) NULL,
    [Obsoleto] bit NULL,
    [Pais] nvarchar(50) NULL,
    [Poblacion] nvarchar(255) NULL,
    [PorcentajeComisionDirecta] decimal(18, 4) NULL,
    [PorcentajeComisionIndirecta] decimal(18, 4) NULL,
    [Provincia] nvarchar(255) NULL,
    [PuestoTrabajo] nvarchar(255) NULL,
    [RequierePassword] bit NULL,
    [Serie] nvarchar(50) NULL,
    [Telefono] nvarchar(50) NULL,
    [Tienda] int NULL,
    [TipoDeComision] int NULL,
    [TipoTrabajador] nvarchar(50) NULL,
    [UsuarioCentral] nvarchar(50) NULL,
    [UsuarioVGE] nvarchar(50) NULL,
    [VgeComunicacion] nvarchar(255) NULL,
    [Zona] nvarchar(50) NULL,
    PRIMARY KEY ([Vendedor])
)
GO

CREATE TABLE [Zonas] (
    [Zona] nvarchar(50) NOT NULL,
    [FechaUltimaModificacion] datetime NULL,
    [NombreZona] nvarchar(255) NULL,
    PRIMARY KEY ([Zona])
)
GO

CREATE TABLE [Vge_Tablas] (
    [Tabla] nvarchar(128) NOT NULL,
    [nivel] int NOT NULL,
    [Dependencias] nvarchar(4000) NULL,
    PRIMARY KEY ([Tabla])
)
GO
CREATE VIEW [Garsadex_Tablas] AS
SELECT Tabla, nivel, Dependencias FROM Vge_Tablas
GO
CREATE VIEW [vTPVParametros] AS
SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Posicion, Sistema, FechaUltimaModificacion, lUnico FROM TPVParametros
UNION
SELECT NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Posicion, Sistema, FechaUltimaModificacion, lUnico FROM TPVParametrosAlternativos WHERE NumeroDeTienda > 0
GO
CREATE VIEW [vTPVTareas] AS
SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas
UNION
SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos
GO
CREATE VIEW [vStockReal] AS
SELECT CodigoDeArticulo, Almacen, SUM(StockReal) AS StkActual FROM Stocks GROUP BY CodigoDeArticulo, Almacen
GO
CREATE VIEW [vTotalPteRecibir] AS
SELECT CodigoDeArticulo, Almacen, SUM(CantidadPteRecibir) AS SumaCantidadPteRecibir FROM DetallePedidosProveedor GROUP BY CodigoDeArticulo, Almacen
GO
-- Clears the offer fields of the articles and models that are on offer, before the till's
-- communications service marks the promotions in force again (018 ServicioComunicaciones; its
-- SQL Server Compact branch in VGSQL.EjecutarProcesoAlmacenado runs the same two statements).
CREATE PROCEDURE [Vge_EliminarDatosPromocionesEnArticulos] AS
UPDATE Articulos SET EnOferta = 0, CodigoPromocion = '', TipoPromocion = '' WHERE EnOferta = 1
UPDATE ArticulosModelo SET EnOferta = 0, CodigoPromocion = '', TipoPromocion = '' WHERE EnOferta = 1
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('AgenciasDeTransporte', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Auditoria', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Bancos', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Colores', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Conceptos', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ConceptosCuentas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Departamentos', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Divisas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EliminacionRegistros', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Empresa', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EquivalenciasUnidades', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Fabricantes', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('FamiliasDeArticulos', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('FormasDePago', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Grupos', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Idiomas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('IvaEmpresa', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Layouts', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Mensajes', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Modistas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('OrdenesFabricacion', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Paises', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PartesConfiguracion', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PerfilesTienda', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Plantillas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ProcesosEspeciales', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Proformas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Promociones', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Secciones', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('SeriesDocumentos', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Tallas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Tareas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Temporadas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TiposDeCliente', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TiposDeDesglose', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TiposDeDocumento', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TiposDePromocion', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TiposDeReparto', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TiposDeTarifa', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TiposMovimientoAlmacen', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvCrm', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVParametros', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVPerifericosCharset', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVPerifericosCodigosDeControl', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvSectores', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvTareas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Usuarios', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Zonas', 0, NULL)
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Clientes', 1, N'TiposDeCliente;FormasDePago;TiposDeTarifa')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ColoresDesglose', 1, N'Colores;TiposDeDesglose')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('CuentasVarias', 1, N'Empresa')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DescripcionFamiliasIdiomas', 1, N'FamiliasDeArticulos;Idiomas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DesgloseMonetario', 1, N'FormasDePago')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EmpresaInformes', 1, N'Empresa')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EmpresaParametros', 1, N'Empresa')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EmpresaTiendaOnLine', 1, N'Empresa')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Marcas', 1, N'Fabricantes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('MovimientosBanco', 1, N'Bancos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PerfilesCaja', 1, N'PerfilesTienda')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PermisosGrupos', 1, N'Grupos;Tareas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PermisosUsuarios', 1, N'Usuarios;Tareas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Pertenencias', 1, N'Usuarios;Grupos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PromocionesEscalado', 1, N'Promociones')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Proveedores', 1, N'FormasDePago')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Provincias', 1, N'Paises')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PuntosDesglose', 1, N'Promociones')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('SubFamilias', 1, N'FamiliasDeArticulos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TallasDesglose', 1, N'Tallas;TiposDeDesglose')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Tiendas', 1, N'PerfilesTienda;Zonas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvArticulosConfiguracion', 1, N'Secciones')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVParametrosAlternativos', 1, N'TPVParametros')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVTareasAlternativos', 1, N'TpvTareas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('AlbaranCliente', 2, N'Clientes;SeriesDocumentos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('AlbaranProveedor', 2, N'Proveedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Almacenes', 2, N'Tiendas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Articulos', 2, N'FamiliasDeArticulos;SubFamilias;Fabricantes;Marcas;Temporadas;IvaEmpresa')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Cajas', 2, N'Tiendas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DescripcionSubFamiliasIdiomas', 2, N'SubFamilias;Idiomas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DireccionesEnvioCliente', 2, N'Clientes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DireccionesVarias', 2, N'Clientes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EfectosAPagar', 2, N'Proveedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EmpresaInformesAlternativos', 2, N'EmpresaInformes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EmpresaParametrosAlternativos', 2, N'EmpresaParametros')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('FacturasClientes', 2, N'Clientes;SeriesDocumentos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('FacturasProveedor', 2, N'Proveedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Mesas', 2, N'Tiendas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('MovimientosCliente', 2, N'Clientes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('MovimientosProveedor', 2, N'Proveedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('MovimientosPuntos', 2, N'Clientes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Partes', 2, N'Clientes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PedidosAProveedor', 2, N'Proveedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('PedidosClientes', 2, N'Clientes;SeriesDocumentos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Poblaciones', 2, N'Paises;Provincias')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Presupuestos', 2, N'Clientes;SeriesDocumentos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Recibos', 2, N'Clientes;FormasDePago')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TiendasGrupo', 2, N'Tiendas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvCrmEstadistica', 2, N'TpvCrm;Clientes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Vendedores', 2, N'Tiendas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('AlbaranTraspaso', 3, N'Tiendas;Almacenes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ArticulosAlternativos', 3, N'Articulos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ArticulosComplementarios', 3, N'Articulos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ArticulosModelo', 3, N'Articulos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ArticulosTienda', 3, N'Articulos;Tiendas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ClientesPreciosEscalado', 3, N'Clientes;Articulos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('CodigosDeBarras', 3, N'Articulos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ConceptosCuentasAlternativas', 3, N'ConceptosCuentas;Almacenes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DescripcionArticulosIdioma', 3, N'Articulos;Idiomas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DetalleAlbaranCliente', 3, N'AlbaranCliente')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DetalleAlbaranProveedor', 3, N'AlbaranProveedor')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DetalleFacturaCliente', 3, N'FacturasClientes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DetallePedidosCliente', 3, N'PedidosClientes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DetallePedidosProveedor', 3, N'PedidosAProveedor')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DetallePresupuestos', 3, N'Presupuestos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DiarioCaja', 3, N'Cajas;FormasDePago;ConceptosCuentas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Escandallos', 3, N'Articulos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Estadisticas', 3, N'Articulos;Clientes;Vendedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('EstadisticasCompras', 3, N'Articulos;Proveedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('InformacionAdicionalDetalleVenta', 3, N'Cajas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('InventarioFisico', 3, N'Articulos;Almacenes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('MovimientosAlmacen', 3, N'Articulos;Almacenes;TiposMovimientoAlmacen')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ProveedoresAlternativos', 3, N'Proveedores;Articulos')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Stocks', 3, N'Articulos;Almacenes')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('Tarifas', 3, N'Articulos;TiposDeTarifa')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvCintaDeControlCajas', 3, N'Cajas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVContadores', 3, N'Cajas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVControlHorario', 3, N'Vendedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvDesgloseMonetario', 3, N'Cajas;FormasDePago')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvHorarioAnual', 3, N'Vendedores')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVLayouts', 3, N'Cajas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TPVPerifericos', 3, N'Cajas;TPVPerifericosCharset;TPVPerifericosCodigosDeControl')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvPermisosVendedores', 3, N'Vendedores;TpvTareas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvVentasEnReposo', 3, N'Cajas')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ArticulosModeloAlternativos', 4, N'ArticulosModelo')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('ArticulosModeloComplementarios', 4, N'ArticulosModelo')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('DetalleAlbaranTraspaso', 4, N'AlbaranTraspaso')
GO

INSERT INTO Vge_Tablas (Tabla, nivel, Dependencias) VALUES ('TpvVentasEnReposoLin', 4, N'TpvVentasEnReposo')
GO
