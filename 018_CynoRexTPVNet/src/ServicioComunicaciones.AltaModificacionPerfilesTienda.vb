' Builds and runs a single SQL statement that either inserts a new PerfilesTienda row or
' overwrites an existing one, using a long list of loosely typed values. The bAlta flag picks the
' branch. The INSERT branch pairs a fixed column list with a VALUES list in the same order, while
' the UPDATE branch writes Column=value pairs and finds the row by Perfil. Each value is first
' tested against DBNull.Value and becomes SQL null; otherwise it is rendered by kind as quoted
' Unicode text with doubled apostrophes, a 1/0 flag, a number with its decimal comma turned into a
' point, or a date passed through CONVERT style 103. The text goes to VGSQL.ExecuteSQL once, and
' any exception from building or running it is reported through the ByRef sError string instead of
' propagating.
Imports CynoRex.Helpers
Imports System.Web.Services
Imports CynoRex.Win.Helpers
Imports ICSharpCode.SharpZipLib

Partial Public Class ServicioComunicaciones

#Region "Funciones privadas"
    ''' <summary>
    ''' The parameters are Object so that a caller can pass DBNull.Value, text, a Boolean or a
    ''' number in any slot. Nothing is validated up front, so a wrongly typed value shows up as a
    ''' conversion exception or a SQL error, and both end in sError. Perfil identifies the row in
    ''' both branches and is the only value with no DBNull test. sError is assigned only on failure,
    ''' so callers must clear it beforehand to tell success from failure.
    ''' </summary>
    Public Shared Sub AltaModificacionPerfilesTienda(ByVal bAlta As Object, _
                                                      ByVal Perfil As Object, _
                                                      ByVal Descripcion As Object, _
                                                      ByVal Tarifa As Object, _
                                                      ByVal TipoIvaPorDefecto As Object, _
                                                      ByVal FormaDePago As Object, _
                                                      ByVal RupturaStock As Object, _
                                                      ByVal ComentarioTicket As Object, _
                                                      ByVal CantidadPorDefecto As Object, _
                                                      ByVal FamiliaPorDefecto As Object, _
                                                      ByVal AccesoPorCodigoDeBarras As Object, _
                                                      ByVal SaltoAutomaticoDeLinea As Object, _
                                                      ByVal PrecioCosteEnMargen As Object, _
                                                      ByVal IdiomaEnTicket As Object, _
                                                      ByVal LineasDespuesTicket As Object, _
                                                      ByVal FormatoTicket As Object, _
                                                      ByVal ImprimirTicket As Object, _
                                                      ByVal PedirConformidadImprimirTicket As Object, _
                                                      ByVal DeshabilitarBotonImprimir As Object, _
                                                      ByVal PermitirRedondeo As Object, _
                                                      ByVal ArticuloRedondeo As Object, _
                                                      ByVal BloquearPrecio As Object, _
                                                      ByVal BloquearDescuento As Object, _
                                                      ByVal VerImagen As Object, _
                                                      ByVal ArticulosPorDescripcion As Object, _
                                                      ByVal FechaUltimoCierre As Object, _
                                                      ByVal PasarMovimientosADiaAnterior As Object, _
                                                      ByVal RegistroDeIncidencias As Object, _
                                                      ByVal ArqueoCiego As Object, _
                                                      ByVal PreciosEspeciales As Object, _
                                                      ByVal AcumularDescuentos As Object, _
                                                      ByVal AlmacenCentral As Object, _
                                                      ByVal FormatoFactura As Object, _
                                                      ByVal OcultarIva As Object, _
                                                      ByVal CantidadMax As Object, _
                                                      ByVal PrecioMax As Object, _
                                                      ByVal DescuentoMax As Object, _
                                                      ByVal ProveedorHabitual As Object, _
                                                      ByVal CambioVendedorAlInicio As Object, _
                                                      ByVal AlbaranEnFormatoDocumento As Object, _
                                                      ByVal NombreVendedor As Object, _
                                                      ByVal PersonaDeContacto As Object, _
                                                      ByVal Bloqueado As Object, _
                                                      ByVal TipoDeNegocio As Object, _
                                                      ByVal ComunicacionesActivadas As Object, _
                                                      ByVal InstalacionCentral As Object, _
                                                      ByVal UsuarioCom As Object, _
                                                      ByVal ContraseñaCom As Object, _
                                                      ByVal TelefonoModemCentral As Object, _
                                                      ByVal CompactarDC As Object, _
                                                      ByVal CaminoLectura As Object, _
                                                      ByVal CaminoEscritura As Object, _
                                                      ByVal ShellPostComunicacion As Object, _
                                                      ByVal NumeroMaximoReintentos As Object, _
                                                      ByVal TiempoEntreReintentos As Object, _
                                                      ByVal TiempoMaximoConexion As Object, _
                                                      ByVal Ver As Object, _
                                                      ByVal TipoDeMedio As Object, _
                                                      ByVal Host As Object, _
                                                      ByVal PuertoFtp As Object, _
                                                      ByVal TimeOut As Object, _
                                                      ByVal AnchoTic As Object, _
                                                      ByVal DatosClienteTic As Object, _
                                                      ByVal TipoCabeceraTic As Object, _
                                                      ByVal DatosTiendaTic As Object, _
                                                      ByVal LineasDetalleTic As Object, _
                                                      ByVal ColumnaDetalleTic As Object, _
                                                      ByVal Col1PorTic As Object, _
                                                      ByVal Col2PorTic As Object, _
                                                      ByVal Col3PorTic As Object, _
                                                      ByVal Col4PorTic As Object, _
                                                      ByVal Col5PorTic As Object, _
                                                      ByVal Col6PorTic As Object, _
                                                      ByVal Col1ConTic As Object, _
                                                      ByVal Col2ConTic As Object, _
                                                      ByVal Col3ConTic As Object, _
                                                      ByVal Col4ConTic As Object, _
                                                      ByVal Col5ConTic As Object, _
                                                      ByVal Col6ConTic As Object, _
                                                      ByVal AnchoFac As Object, _
                                                      ByVal DatosClienteFac As Object, _
                                                      ByVal TipoCabeceraFac As Object, _
                                                      ByVal DatosTiendaFac As Object, _
                                                      ByVal LineasDetalleFac As Object, _
                                                      ByVal ColumnaDetalleFac As Object, _
                                                      ByVal Col1PorFac As Object, _
                                                      ByVal Col2PorFac As Object, _
                                                      ByVal Col3PorFac As Object, _
                                                      ByVal Col4PorFac As Object, _
                                                      ByVal Col5PorFac As Object, _
                                                      ByVal Col6PorFac As Object, _
                                                      ByVal Col1ConFac As Object, _
                                                      ByVal Col2ConFac As Object, _
                                                      ByVal Col3ConFac As Object, _
                                                      ByVal Col4ConFac As Object, _
                                                      ByVal Col5ConFac As Object, _
                                                      ByVal Col6ConFac As Object, _
                                                      ByVal EliminarAlTransmitir As Object, _
                                                      ByVal ArticulosEnviar As Object, _
                                                      ByVal ArticulosRecibir As Object, _
                                                      ByVal ClientesEnviar As Object, _
                                                      ByVal ClientesRecibir As Object, _
                                                      ByVal InventarioFisicoEnviar As Object, _
                                                      ByVal InventarioFisicoRecibir As Object, _
                                                      ByVal StockOtrasTiendasEnviar As Object, _
                                                      ByVal StockOtrasTiendasRecibir As Object, _
                                                      ByVal PedCentralEnviar As Object, _
                                                      ByVal PedCentralRecibir As Object, _
                                                      ByVal AlbCentralEnviar As Object, _
                                                      ByVal AlbCentralRecibir As Object, _
                                                      ByVal VentasTpvEnviar As Object, _
                                                      ByVal VentasTpvRecibir As Object, _
                                                      ByVal MovAlmacenEnviar As Object, _
                                                      ByVal MovAlmacenRecibir As Object, _
                                                      ByVal SistemasSeguridadEnviar As Object, _
                                                      ByVal SistemasSeguridadRecibir As Object, _
                                                      ByVal VariosEnviar As Object, _
                                                      ByVal VariosRecibir As Object, _
                                                      ByVal Opcion1Enviar As Object, _
                                                      ByVal Opcion1Recibir As Object, _
                                                      ByVal Opcion2Enviar As Object, _
                                                      ByVal Opcion2Recibir As Object, _
                                                      ByVal Opcion3Enviar As Object, _
                                                      ByVal Opcion3Recibir As Object, _
                                                      ByVal SaldoCajaVivo As Object, _
                                                      ByVal MostrarColStock As Object, _
                                                      ByVal OcultarStock As Object, _
                                                      ByVal CintaControl As Object, _
                                                      ByVal SistemaEmergencia As Object, _
                                                      ByVal RedondeoIvaLineal As Object, _
                                                      ByVal ComentarioTicket1 As Object, _
                                                      ByVal ComentarioTicket2 As Object, _
                                                      ByVal ComentarioVale As Object, _
                                                      ByVal Reservado1 As Object, _
                                                      ByVal Reservado2 As Object, _
                                                      ByVal Reservado3 As Object, _
                                                      ByVal eComerce As Object, _
                                                      ByVal ProximaTarifaPvp1 As Object, _
                                                      ByVal ProximaTarifaPvp2 As Object, _
                                                      ByVal ProximaTarifaPvp3 As Object, _
                                                      ByVal ProximaTarifaPvp4 As Object, _
                                                      ByVal ProximaTarifaPvp5 As Object, _
                                                      ByVal PVP1 As Object, _
                                                      ByVal PVP2 As Object, _
                                                      ByVal PVP3 As Object, _
                                                      ByVal PVP4 As Object, _
                                                      ByVal PVP5 As Object, _
                                                      ByVal PrecioCosteMedio As Object, _
                                                      ByVal PrecioCosteStandard As Object, _
                                                      ByVal PrecioCosteReal As Object, _
                                                      ByVal Promociones As Object, _
                                                      ByVal Serie As Object, _
                                                      ByVal ArticulosImgEnviar As Object, _
                                                      ByVal ArticulosImgRecibir As Object, _
                                                      ByRef sError As String)
        ' One Try covers both building and running the statement. A failed conversion in any value
        ' block therefore stops the method before anything is sent to the database.
        Try
            ' Declared without a type, so it is an Object. Each & still produces a String, and the
            ' finished string is what ExecuteSQL receives.
            Dim sSQL

            ' bAlta is converted to Boolean at run time. True or any nonzero number selects the
            ' INSERT, and False or 0 selects the UPDATE. Text that is neither a Boolean nor a
            ' number throws, and the exception ends in sError.
            If bAlta Then
                ' The column list and the VALUES list below are positional: the n-th value block
                ' must produce the value for the n-th column. Adding, removing or reordering a
                ' column means changing this list, the matching VALUES block and the matching
                ' Column= block in the UPDATE branch together. Otherwise values land in the wrong
                ' columns or the counts no longer match.
                sSQL = "INSERT INTO PerfilesTienda (Perfil,Descripcion,Tarifa,TipoIvaPorDefecto,FormaDePago,RupturaStock,ComentarioTicket,CantidadPorDefecto,"
                sSQL = sSQL & " FamiliaPorDefecto,AccesoPorCodigoDeBarras,SaltoAutomaticoDeLinea,PrecioCosteEnMargen,IdiomaEnTicket,LineasDespuesTicket,"
                sSQL = sSQL & " FormatoTicket,ImprimirTicket,PedirConformidadImprimirTicket,DeshabilitarBotonImprimir, PermitirRedondeo,ArticuloRedondeo,"
                sSQL = sSQL & " BloquearPrecio, BloquearDescuento, VerImagen, ArticulosPorDescripcion, FechaUltimoCierre, PasarMovimientosADiaAnterior, RegistroDeIncidencias,"
                sSQL = sSQL & " ArqueoCiego, PreciosEspeciales, AcumularDescuentos, AlmacenCentral, FormatoFactura, OcultarIva, CantidadMax, PrecioMax, DescuentoMax,"
                sSQL = sSQL & " ProveedorHabitual, CambioVendedorAlInicio, AlbaranEnFormatoDocumento, NombreVendedor, PersonaDeContacto, Bloqueado, TipoDeNegocio, ComunicacionesActivadas,"
                sSQL = sSQL & " InstalacionCentral, UsuarioCom, ContraseñaCom, TelefonoModemCentral, CompactarDC, CaminoLectura, CaminoEscritura, ShellPostComunicacion,"
                sSQL = sSQL & " NumeroMaximoReintentos, TiempoEntreReintentos, TiempoMaximoConexion, Ver, TipoDeMedio, Host, PuertoFtp, TimeOut, AnchoTic, DatosClienteTic,"
                sSQL = sSQL & " TipoCabeceraTic, DatosTiendaTic, LineasDetalleTic, ColumnaDetalleTic, Col1PorTic, Col2PorTic, Col3PorTic, Col4PorTic, Col5PorTic, Col6PorTic, Col1ConTic,"
                sSQL = sSQL & " Col2ConTic, Col3ConTic, Col4ConTic, Col5ConTic, Col6ConTic, AnchoFac, DatosClienteFac, TipoCabeceraFac, DatosTiendaFac, LineasDetalleFac, ColumnaDetalleFac,"
                sSQL = sSQL & " Col1PorFac, Col2PorFac, Col3PorFac, Col4PorFac, Col5PorFac, Col6PorFac, Col1ConFac, Col2ConFac, Col3ConFac, Col4ConFac, Col5ConFac, Col6ConFac,"
                sSQL = sSQL & " EliminarAlTransmitir, ArticulosEnviar, ArticulosRecibir, ClientesEnviar, ClientesRecibir, InventarioFisicoEnviar, InventarioFisicoRecibir, StockOtrasTiendasEnviar,"
                sSQL = sSQL & " StockOtrasTiendasRecibir, PedCentralEnviar, PedCentralRecibir, AlbCentralEnviar, AlbCentralRecibir, VentasTpvEnviar, VentasTpvRecibir, MovAlmacenEnviar,"
                sSQL = sSQL & " MovAlmacenRecibir, SistemasSeguridadEnviar, SistemasSeguridadRecibir, VariosEnviar, VariosRecibir, Opcion1Enviar, Opcion1Recibir, Opcion2Enviar,"
                sSQL = sSQL & " Opcion2Recibir, Opcion3Enviar, Opcion3Recibir, SaldoCajaVivo, MostrarColStock, OcultarStock, CintaControl, SistemaEmergencia, RedondeoIvaLineal,"
                sSQL = sSQL & " ComentarioTicket1, ComentarioTicket2, ComentarioVale, Reservado1, Reservado2, Reservado3,  eComerce, ProximaTarifaPvp1, ProximaTarifaPvp2, ProximaTarifaPvp3,"
                sSQL = sSQL & " ProximaTarifaPvp4, ProximaTarifaPvp5, PVP1, PVP2, PVP3, PVP4, PVP5, PrecioCosteMedio, PrecioCosteStandard, PrecioCosteReal, Promociones, Serie,"
                sSQL = sSQL & " ArticulosImgEnviar, ArticulosImgRecibir)"

                ' From here on, each block appends exactly one literal followed by a comma. The
                ' final block leaves the comma off so the closing parenthesis can follow it
                ' directly.
                sSQL = sSQL & " VALUES ("
                sSQL = sSQL & Perfil & ","
                ' The test compares references with the single DBNull.Value instance, which is
                ' what a DataRow cell holds for a database null. A Visual Basic Nothing is not
                ' DBNull, so it takes the Else branch and is converted there as an ordinary value.
                If Descripcion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Text is written as N'...' so SQL Server keeps characters such as ñ or
                    ' accented vowels as Unicode. Each apostrophe is doubled so that it stays
                    ' inside the literal; a value it's becomes N'it''s', and the stored text is
                    ' it's again.
                    sSQL = sSQL & "N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                If Tarifa Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Tarifa is sent as quoted text whatever type the caller passed. If the column
                    ' is numeric, SQL Server converts the literal during the insert. A literal it
                    ' cannot convert makes the whole statement fail, and the message ends in
                    ' sError.
                    sSQL = sSQL & "N'" & Replace(Tarifa, "'", "''") & "',"
                End If
                If TipoIvaPorDefecto Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoIvaPorDefecto, "'", "''") & "',"
                End If
                If FormaDePago Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                If RupturaStock Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' RupturaStock, like the neighbouring TipoIvaPorDefecto and FormaDePago, uses
                    ' the text rendering. An empty string is stored as an empty literal N'', which
                    ' differs from the null that DBNull produces.
                    sSQL = sSQL & "N'" & Replace(RupturaStock, "'", "''") & "',"
                End If
                If ComentarioTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ComentarioTicket, "'", "''") & "',"
                End If
                If CantidadPorDefecto Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Numbers go in unquoted. Replace first turns the value into a string, and for
                    ' a Double that uses the current culture, so 2.5 under a comma-decimal culture
                    ' becomes "2,5". Swapping the comma gives 2.5, which SQL Server accepts, and
                    ' also stops the comma from being read as the separator between two VALUES
                    ' items.
                    sSQL = sSQL & Replace(CantidadPorDefecto, ",", ".") & ","
                End If
                If FamiliaPorDefecto Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(FamiliaPorDefecto, "'", "''") & "',"
                End If
                If AccesoPorCodigoDeBarras Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Flags are written as 1 or 0 because concatenating a Boolean directly would
                    ' put the word True or False into the SQL. IIf converts its first argument to
                    ' Boolean: True, 1 or -1 give 1, and False or 0 give 0. Text other than True
                    ' or False throws.
                    sSQL = sSQL & IIf(AccesoPorCodigoDeBarras, 1, 0) & ","
                End If
                If SaltoAutomaticoDeLinea Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(SaltoAutomaticoDeLinea, 1, 0) & ","
                End If
                If PrecioCosteEnMargen Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' PrecioCosteEnMargen uses the text rendering, not the flag rendering, even
                    ' though it sits between flag columns. A Boolean passed here is converted to
                    ' the string True or False and quoted as such.
                    sSQL = sSQL & "N'" & Replace(PrecioCosteEnMargen, "'", "''") & "',"
                End If
                If IdiomaEnTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(IdiomaEnTicket, "'", "''") & "',"
                End If
                If LineasDespuesTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' LineasDespuesTicket is numeric. A whole number such as 3 passes through
                    ' unchanged as 3, and only a fractional value is affected by the comma swap.
                    sSQL = sSQL & Replace(LineasDespuesTicket, ",", ".") & ","
                End If
                If FormatoTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' FormatoTicket is numeric as well, so the caller must pass a number. Text
                    ' such as A would reach the SQL unquoted and be read as a column name, which
                    ' makes the statement fail.
                    sSQL = sSQL & Replace(FormatoTicket, ",", ".") & ","
                End If
                If ImprimirTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ImprimirTicket, 1, 0) & ","
                End If
                If PedirConformidadImprimirTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' With DBNull these printing flags store null, not 0. A missing value and a
                    ' false value are therefore kept apart in the table, and readers of these
                    ' columns see three possible states.
                    sSQL = sSQL & IIf(PedirConformidadImprimirTicket, 1, 0) & ","
                End If
                If DeshabilitarBotonImprimir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(DeshabilitarBotonImprimir, 1, 0) & ","
                End If
                If PermitirRedondeo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PermitirRedondeo, 1, 0) & ","
                End If
                If ArticuloRedondeo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' ArticuloRedondeo is quoted text even though it sits next to flags. An
                    ' article code such as 00012 keeps its leading zeros inside the literal.
                    sSQL = sSQL & "N'" & Replace(ArticuloRedondeo, "'", "''") & "',"
                End If
                If BloquearPrecio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' BloquearPrecio, BloquearDescuento, VerImagen and ArticulosPorDescripcion all
                    ' follow the 1/0 flag rule, so the caller may pass Booleans or 0/1 numbers
                    ' interchangeably.
                    sSQL = sSQL & IIf(BloquearPrecio, 1, 0) & ","
                End If
                If BloquearDescuento Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(BloquearDescuento, 1, 0) & ","
                End If
                If VerImagen Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(VerImagen, 1, 0) & ","
                End If
                If ArticulosPorDescripcion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ArticulosPorDescripcion, 1, 0) & ","
                End If
                If FechaUltimoCierre Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' CDate reads a string with the current culture, or keeps a Date as it is. The
                    ' value is then written day first. InvariantCulture keeps / and : literal
                    ' instead of the culture's own separators, and CONVERT style 103 reads the
                    ' string as dd/mm/yyyy, so the server's language cannot swap day and month.
                    ' Seconds are kept and fractions of a second are dropped. The block ends with
                    ' a comma after the closing parenthesis of CONVERT.
                    sSQL = sSQL & "CONVERT(Datetime,'" & (CDate(Replace(FechaUltimoCierre, "'", "''"))).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If PasarMovimientosADiaAnterior Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' PasarMovimientosADiaAnterior and the following RegistroDeIncidencias,
                    ' ArqueoCiego, PreciosEspeciales, AcumularDescuentos and AlmacenCentral are
                    ' flags. Each one writes 1, 0 or null.
                    sSQL = sSQL & IIf(PasarMovimientosADiaAnterior, 1, 0) & ","
                End If
                If RegistroDeIncidencias Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(RegistroDeIncidencias, 1, 0) & ","
                End If
                If ArqueoCiego Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ArqueoCiego, 1, 0) & ","
                End If
                If PreciosEspeciales Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PreciosEspeciales, 1, 0) & ","
                End If
                If AcumularDescuentos Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AcumularDescuentos, 1, 0) & ","
                End If
                If AlmacenCentral Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AlmacenCentral, 1, 0) & ","
                End If
                If FormatoFactura Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & FormatoFactura & ","
                End If
                If OcultarIva Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' OcultarIva is a flag, written as 1 or 0, and DBNull gives null.
                    sSQL = sSQL & IIf(OcultarIva, 1, 0) & ","
                End If
                If CantidadMax Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' CantidadMax is numeric with the comma swap, so 1234,5 becomes 1234.5. A
                    ' string that already uses a point, such as "99.9", passes through untouched.
                    sSQL = sSQL & Replace(CantidadMax, ",", ".") & ","
                End If
                If PrecioMax Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' PrecioMax follows the same numeric rule, so a price of 19,95 is written as
                    ' 19.95.
                    sSQL = sSQL & Replace(PrecioMax, ",", ".") & ","
                End If
                If DescuentoMax Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' DescuentoMax is numeric as well, so a percentage such as 12,5 is written as
                    ' 12.5 without quotes.
                    sSQL = sSQL & Replace(DescuentoMax, ",", ".") & ","
                End If
                If ProveedorHabitual Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' ProveedorHabitual is rendered as a number, unquoted, so the caller must pass
                    ' a numeric supplier value. Text would be read as a column name and make the
                    ' statement fail.
                    sSQL = sSQL & Replace(ProveedorHabitual, ",", ".") & ","
                End If
                If CambioVendedorAlInicio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(CambioVendedorAlInicio, 1, 0) & ","
                End If
                If AlbaranEnFormatoDocumento Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' CambioVendedorAlInicio and AlbaranEnFormatoDocumento are plain flags.
                    sSQL = sSQL & IIf(AlbaranEnFormatoDocumento, 1, 0) & ","
                End If
                If NombreVendedor Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Despite its name, NombreVendedor is rendered as a 1/0 flag, so the caller
                    ' passes a Boolean here and not a name. A name such as text that is not True
                    ' or False makes IIf throw, and the message ends in sError.
                    sSQL = sSQL & IIf(NombreVendedor, 1, 0) & ","
                End If
                If PersonaDeContacto Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' PersonaDeContacto is quoted text. Commas inside it are harmless because they
                    ' sit inside the literal and do not separate VALUES items.
                    sSQL = sSQL & "N'" & Replace(PersonaDeContacto, "'", "''") & "',"
                End If
                If Bloqueado Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Bloqueado, 1, 0) & ","
                End If
                If TipoDeNegocio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' TipoDeNegocio is text, while the surrounding Bloqueado,
                    ' ComunicacionesActivadas and InstalacionCentral are flags. Keep this mix in
                    ' mind when moving blocks around.
                    sSQL = sSQL & "N'" & Replace(TipoDeNegocio, "'", "''") & "',"
                End If
                If ComunicacionesActivadas Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ComunicacionesActivadas, 1, 0) & ","
                End If
                If InstalacionCentral Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(InstalacionCentral, 1, 0) & ","
                End If
                If UsuarioCom Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' UsuarioCom and the next value are quoted text, with only apostrophe doubling
                    ' applied before they are stored.
                    sSQL = sSQL & "N'" & Replace(UsuarioCom, "'", "''") & "',"
                End If
                If ContraseñaCom Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ContraseñaCom, "'", "''") & "',"
                End If
                If TelefonoModemCentral Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The phone number is kept as a quoted literal, so leading zeros and symbols
                    ' such as + or spaces reach the statement exactly as passed.
                    sSQL = sSQL & "N'" & Replace(TelefonoModemCentral, "'", "''") & "',"
                End If
                If CompactarDC Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(CompactarDC, 1, 0) & ","
                End If
                If CaminoLectura Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Paths are quoted text. T-SQL literals need no escaping for backslashes, only
                    ' for apostrophes, so a path with \ separators is written exactly as given.
                    sSQL = sSQL & "N'" & Replace(CaminoLectura, "'", "''") & "',"
                End If
                If CaminoEscritura Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CaminoEscritura, "'", "''") & "',"
                End If
                If ShellPostComunicacion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' ShellPostComunicacion stays a single value inside the quotes, even when the
                    ' command contains spaces, commas or parentheses.
                    sSQL = sSQL & "N'" & Replace(ShellPostComunicacion, "'", "''") & "',"
                End If
                If NumeroMaximoReintentos Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The retry count and the two times that follow are appended as their plain
                    ' string form, so an integer such as 3 is written as 3.
                    sSQL = sSQL & NumeroMaximoReintentos & ","
                End If
                If TiempoEntreReintentos Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & TiempoEntreReintentos & ","
                End If
                If TiempoMaximoConexion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & TiempoMaximoConexion & ","
                End If
                If Ver Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Ver and TipoDeMedio are numeric with the comma swap applied, so a whole
                    ' number such as 2 is written as 2.
                    sSQL = sSQL & Replace(Ver, ",", ".") & ","
                End If
                If TipoDeMedio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TipoDeMedio, ",", ".") & ","
                End If
                If Host Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Host is quoted text, so a name or a dotted address keeps its dots and is not
                    ' read as a number.
                    sSQL = sSQL & "N'" & Replace(Host, "'", "''") & "',"
                End If
                If PuertoFtp Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The port is quoted. 21 is sent as N'21', and SQL Server converts it if the
                    ' column is numeric.
                    sSQL = sSQL & "N'" & Replace(PuertoFtp, "'", "''") & "',"
                End If
                If TimeOut Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' TimeOut is numeric, so a value of 30 is written as 30 and 1,5 as 1.5.
                    sSQL = sSQL & Replace(TimeOut, ",", ".") & ","
                End If
                If AnchoTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The ticket layout values start here. Width, customer data, header type,
                    ' detail lines and detail column are numeric with the comma swap, and
                    ' DatosTiendaTic in the middle is a flag.
                    sSQL = sSQL & Replace(AnchoTic, ",", ".") & ","
                End If
                If DatosClienteTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(DatosClienteTic, ",", ".") & ","
                End If
                If TipoCabeceraTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TipoCabeceraTic, ",", ".") & ","
                End If
                If DatosTiendaTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' DatosTiendaTic is a 1/0 flag, unlike its numeric neighbours in the ticket
                    ' layout. A caller passing a number such as 2 still gets 1, because any
                    ' nonzero value converts to True.
                    sSQL = sSQL & IIf(DatosTiendaTic, 1, 0) & ","
                End If
                If LineasDetalleTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(LineasDetalleTic, ",", ".") & ","
                End If
                If ColumnaDetalleTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(ColumnaDetalleTic, ",", ".") & ","
                End If
                If Col1PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Col1PorTic to Col6PorTic are numeric, so 12,5 becomes 12.5. The six
                    ' ColNConTic values that follow are quoted text. Both groups appear in the
                    ' same order in the column list.
                    sSQL = sSQL & Replace(Col1PorTic, ",", ".") & ","
                End If
                If Col2PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col2PorTic, ",", ".") & ","
                End If
                If Col3PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col3PorTic, ",", ".") & ","
                End If
                If Col4PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col4PorTic, ",", ".") & ","
                End If
                If Col5PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col5PorTic, ",", ".") & ","
                End If
                If Col6PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col6PorTic, ",", ".") & ","
                End If
                If Col1ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Col1ConTic to Col6ConTic are quoted text with apostrophes doubled, so a
                    ' column heading such as Qty. or Price (€) keeps its punctuation.
                    sSQL = sSQL & "N'" & Replace(Col1ConTic, "'", "''") & "',"
                End If
                If Col2ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col2ConTic, "'", "''") & "',"
                End If
                If Col3ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col3ConTic, "'", "''") & "',"
                End If
                If Col4ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col4ConTic, "'", "''") & "',"
                End If
                If Col5ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col5ConTic, "'", "''") & "',"
                End If
                If Col6ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col6ConTic, "'", "''") & "',"
                End If
                ' The invoice layout mirrors the ticket layout block for block, with the same
                ' renderings in the same order and DatosTiendaFac as the only flag among them.
                If AnchoFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(AnchoFac, ",", ".") & ","
                End If
                If DatosClienteFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(DatosClienteFac, ",", ".") & ","
                End If
                If TipoCabeceraFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TipoCabeceraFac, ",", ".") & ","
                End If
                If DatosTiendaFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' DatosTiendaFac follows the 1/0 flag rule, so a nonzero number gives 1.
                    sSQL = sSQL & IIf(DatosTiendaFac, 1, 0) & ","
                End If
                If LineasDetalleFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(LineasDetalleFac, ",", ".") & ","
                End If
                If ColumnaDetalleFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(ColumnaDetalleFac, ",", ".") & ","
                End If
                If Col1PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Col1PorFac to Col6PorFac are numeric with the comma swap, so 33,3 becomes
                    ' 33.3.
                    sSQL = sSQL & Replace(Col1PorFac, ",", ".") & ","
                End If
                If Col2PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col2PorFac, ",", ".") & ","
                End If
                If Col3PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col3PorFac, ",", ".") & ","
                End If
                If Col4PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col4PorFac, ",", ".") & ","
                End If
                If Col5PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col5PorFac, ",", ".") & ","
                End If
                If Col6PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col6PorFac, ",", ".") & ","
                End If
                If Col1ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Col1ConFac to Col6ConFac are quoted text, like their ticket counterparts.
                    sSQL = sSQL & "N'" & Replace(Col1ConFac, "'", "''") & "',"
                End If
                If Col2ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col2ConFac, "'", "''") & "',"
                End If
                If Col3ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col3ConFac, "'", "''") & "',"
                End If
                If Col4ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col4ConFac, "'", "''") & "',"
                End If
                If Col5ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col5ConFac, "'", "''") & "',"
                End If
                If Col6ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col6ConFac, "'", "''") & "',"
                End If
                If EliminarAlTransmitir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' EliminarAlTransmitir is the last value before the options block and keeps
                    ' its trailing comma.
                    sSQL = sSQL & IIf(EliminarAlTransmitir, 1, 0) & ","
                End If

                'OPCIONES
                If ArticulosEnviar Is System.DBNull.Value Then
                    ' The options block writes Enviar/Recibir flag pairs in strict alternation,
                    ' Enviar then Recibir for each area. The column list uses the same
                    ' alternation, so swapping two blocks here would exchange the send and receive
                    ' settings of an area.
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ArticulosEnviar, 1, 0) & ","
                End If
                If ArticulosRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ArticulosRecibir, 1, 0) & ","
                End If
                If ClientesEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ClientesEnviar, 1, 0) & ","
                End If
                If ClientesRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ClientesRecibir, 1, 0) & ","
                End If
                If InventarioFisicoEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(InventarioFisicoEnviar, 1, 0) & ","
                End If
                If InventarioFisicoRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(InventarioFisicoRecibir, 1, 0) & ","
                End If
                If StockOtrasTiendasEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(StockOtrasTiendasEnviar, 1, 0) & ","
                End If
                If StockOtrasTiendasRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(StockOtrasTiendasRecibir, 1, 0) & ","
                End If
                If PedCentralEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PedCentralEnviar, 1, 0) & ","
                End If
                If PedCentralRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PedCentralRecibir, 1, 0) & ","
                End If
                If AlbCentralEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AlbCentralEnviar, 1, 0) & ","
                End If
                If AlbCentralRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AlbCentralRecibir, 1, 0) & ","
                End If
                If VentasTpvEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' VentasTpvEnviar and VentasTpvRecibir follow the same flag rule as the other
                    ' pairs, writing 1, 0 or null.
                    sSQL = sSQL & IIf(VentasTpvEnviar, 1, 0) & ","
                End If
                If VentasTpvRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(VentasTpvRecibir, 1, 0) & ","
                End If
                If MovAlmacenEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(MovAlmacenEnviar, 1, 0) & ","
                End If
                If MovAlmacenRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(MovAlmacenRecibir, 1, 0) & ","
                End If
                If SistemasSeguridadEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(SistemasSeguridadEnviar, 1, 0) & ","
                End If
                If SistemasSeguridadRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(SistemasSeguridadRecibir, 1, 0) & ","
                End If
                If VariosEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(VariosEnviar, 1, 0) & ","
                End If
                If VariosRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(VariosRecibir, 1, 0) & ","
                End If
                If Opcion1Enviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The generic Opcion1 to Opcion3 pairs are stored exactly like the named
                    ' areas, one flag per direction.
                    sSQL = sSQL & IIf(Opcion1Enviar, 1, 0) & ","
                End If
                If Opcion1Recibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion1Recibir, 1, 0) & ","
                End If
                If Opcion2Enviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion2Enviar, 1, 0) & ","
                End If
                If Opcion2Recibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion2Recibir, 1, 0) & ","
                End If
                If Opcion3Enviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion3Enviar, 1, 0) & ","
                End If
                If Opcion3Recibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Opcion3Recibir still ends with a comma because the remaining values follow
                    ' the options block.
                    sSQL = sSQL & IIf(Opcion3Recibir, 1, 0) & ","
                End If
                'FIN OPCIONES

                If SaldoCajaVivo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' SaldoCajaVivo and the following display and behaviour flags, up to
                    ' RedondeoIvaLineal, each write 1, 0 or null.
                    sSQL = sSQL & IIf(SaldoCajaVivo, 1, 0) & ","
                End If
                If MostrarColStock Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(MostrarColStock, 1, 0) & ","
                End If
                If OcultarStock Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(OcultarStock, 1, 0) & ","
                End If
                If CintaControl Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(CintaControl, 1, 0) & ","
                End If
                If SistemaEmergencia Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(SistemaEmergencia, 1, 0) & ","
                End If
                If RedondeoIvaLineal Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(RedondeoIvaLineal, 1, 0) & ","
                End If
                If ComentarioTicket1 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Comment texts are quoted. A line break inside the text is allowed in a T-SQL
                    ' literal, so multi-line comments are stored as passed.
                    sSQL = sSQL & "N'" & Replace(ComentarioTicket1, "'", "''") & "',"
                End If
                If ComentarioTicket2 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ComentarioTicket2, "'", "''") & "',"
                End If
                If ComentarioVale Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ComentarioVale, "'", "''") & "',"
                End If
                If Reservado1 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Reservado1 to Reservado3 are rendered as flags, so the caller must pass
                    ' Boolean-convertible values here.
                    sSQL = sSQL & IIf(Reservado1, 1, 0) & ","
                End If
                If Reservado2 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Reservado2, 1, 0) & ","
                End If
                If Reservado3 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Reservado3, 1, 0) & ","
                End If
                If eComerce Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' eComerce is a flag, rendered after the three reserved flags.
                    sSQL = sSQL & IIf(eComerce, 1, 0) & ","
                End If
                If ProximaTarifaPvp1 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' ProximaTarifaPvp1 to ProximaTarifaPvp5 are quoted text. A numeric tariff
                    ' code such as 2 is sent as N'2' and left to SQL Server to convert.
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp1, "'", "''") & "',"
                End If
                If ProximaTarifaPvp2 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp2, "'", "''") & "',"
                End If
                If ProximaTarifaPvp3 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp3, "'", "''") & "',"
                End If
                If ProximaTarifaPvp4 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp4, "'", "''") & "',"
                End If
                If ProximaTarifaPvp5 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp5, "'", "''") & "',"
                End If
                If PVP1 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' PVP1 to PVP5 and the three cost values after them also use the text
                    ' rendering rather than the numeric one, so 10 is sent as N'10'.
                    sSQL = sSQL & "N'" & Replace(PVP1, "'", "''") & "',"
                End If
                If PVP2 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP2, "'", "''") & "',"
                End If
                If PVP3 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP3, "'", "''") & "',"
                End If
                If PVP4 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP4, "'", "''") & "',"
                End If
                If PVP5 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP5, "'", "''") & "',"
                End If
                If PrecioCosteMedio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteMedio, "'", "''") & "',"
                End If
                If PrecioCosteStandard Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteStandard, "'", "''") & "',"
                End If
                If PrecioCosteReal Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteReal, "'", "''") & "',"
                End If
                If Promociones Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Promociones and Serie are quoted text.
                    sSQL = sSQL & "N'" & Replace(Promociones, "'", "''") & "',"
                End If
                If Serie Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Serie, "'", "''") & "',"
                End If
                If ArticulosImgEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' ArticulosImgEnviar is a flag and keeps its comma, because
                    ' ArticulosImgRecibir follows.
                    sSQL = sSQL & IIf(ArticulosImgEnviar, 1, 0) & ","
                End If
                If ArticulosImgRecibir Is System.DBNull.Value Then
                    ' This is the last value, so it has no comma.
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & IIf(ArticulosImgRecibir, 1, 0)
                End If
                ' Closes VALUES. The statement is complete only if the number of values written
                ' equals the number of columns in the list above.
                sSQL = sSQL & ")"
            Else
                ' The UPDATE branch rewrites every column except Perfil, using the same rendering
                ' per column as the INSERT branch, so a change to one branch needs the same change
                ' in the other. DBNull here stores null instead of keeping the old value, so a
                ' caller changing one setting must pass the current values of all the others.
                sSQL = "UPDATE PerfilesTienda SET Descripcion="
                If Descripcion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Descripcion, "'", "''") & "',"
                End If
                ' Each block from here on first appends Name= and then the value with a trailing
                ' comma. The first column gets its Name= inside the opening string above.
                sSQL = sSQL & "Tarifa="
                If Tarifa Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Tarifa, "'", "''") & "',"
                End If
                sSQL = sSQL & "TipoIvaPorDefecto="
                If TipoIvaPorDefecto Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoIvaPorDefecto, "'", "''") & "',"
                End If
                sSQL = sSQL & "FormaDePago="
                If FormaDePago Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                sSQL = sSQL & "RupturaStock="
                If RupturaStock Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(RupturaStock, "'", "''") & "',"
                End If

                sSQL = sSQL & "ComentarioTicket="
                If ComentarioTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ComentarioTicket, "'", "''") & "',"
                End If
                sSQL = sSQL & "CantidadPorDefecto="
                If CantidadPorDefecto Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' In the UPDATE, CantidadPorDefecto is numeric with the comma swap, so 2,5
                    ' becomes CantidadPorDefecto=2.5.
                    sSQL = sSQL & Replace(CantidadPorDefecto, ",", ".") & ","
                End If
                sSQL = sSQL & "FamiliaPorDefecto="
                If FamiliaPorDefecto Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(FamiliaPorDefecto, "'", "''") & "',"
                End If
                sSQL = sSQL & "AccesoPorCodigoDeBarras="
                If AccesoPorCodigoDeBarras Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The flag rule is unchanged from the INSERT: True gives
                    ' AccesoPorCodigoDeBarras=1, False gives 0, and DBNull gives null.
                    sSQL = sSQL & IIf(AccesoPorCodigoDeBarras, 1, 0) & ","
                End If
                sSQL = sSQL & "SaltoAutomaticoDeLinea="
                If SaltoAutomaticoDeLinea Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(SaltoAutomaticoDeLinea, 1, 0) & ","
                End If
                sSQL = sSQL & "PrecioCosteEnMargen="
                If PrecioCosteEnMargen Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteEnMargen, "'", "''") & "',"
                End If
                sSQL = sSQL & "IdiomaEnTicket="
                If IdiomaEnTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(IdiomaEnTicket, "'", "''") & "',"
                End If
                sSQL = sSQL & "LineasDespuesTicket="
                If LineasDespuesTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' LineasDespuesTicket=3 is written unquoted, so a non-numeric value here makes
                    ' the statement fail.
                    sSQL = sSQL & Replace(LineasDespuesTicket, ",", ".") & ","
                End If
                sSQL = sSQL & "FormatoTicket="
                If FormatoTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(FormatoTicket, ",", ".") & ","
                End If
                sSQL = sSQL & "ImprimirTicket="
                If ImprimirTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ImprimirTicket, 1, 0) & ","
                End If
                sSQL = sSQL & "PedirConformidadImprimirTicket="
                If PedirConformidadImprimirTicket Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PedirConformidadImprimirTicket, 1, 0) & ","
                End If
                sSQL = sSQL & "DeshabilitarBotonImprimir="
                If DeshabilitarBotonImprimir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(DeshabilitarBotonImprimir, 1, 0) & ","
                End If
                sSQL = sSQL & "PermitirRedondeo="
                If PermitirRedondeo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PermitirRedondeo, 1, 0) & ","
                End If
                sSQL = sSQL & "ArticuloRedondeo="
                If ArticuloRedondeo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ArticuloRedondeo, "'", "''") & "',"
                End If
                sSQL = sSQL & "BloquearPrecio="
                If BloquearPrecio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(BloquearPrecio, 1, 0) & ","
                End If
                sSQL = sSQL & "BloquearDescuento="
                If BloquearDescuento Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(BloquearDescuento, 1, 0) & ","
                End If
                sSQL = sSQL & "VerImagen="
                If VerImagen Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(VerImagen, 1, 0) & ","
                End If
                sSQL = sSQL & "ArticulosPorDescripcion="
                If ArticulosPorDescripcion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ArticulosPorDescripcion, 1, 0) & ","
                End If
                sSQL = sSQL & "FechaUltimoCierre="
                If FechaUltimoCierre Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The date is built as in the INSERT, with the day first under style 103. The
                    ' comma after the closing parenthesis separates it from the next assignment.
                    sSQL = sSQL & "CONVERT(Datetime,'" & (CDate(Replace(FechaUltimoCierre, "'", "''"))).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                sSQL = sSQL & "PasarMovimientosADiaAnterior="
                If PasarMovimientosADiaAnterior Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PasarMovimientosADiaAnterior, 1, 0) & ","
                End If
                sSQL = sSQL & "RegistroDeIncidencias="
                If RegistroDeIncidencias Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(RegistroDeIncidencias, 1, 0) & ","
                End If
                sSQL = sSQL & "ArqueoCiego="
                If ArqueoCiego Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ArqueoCiego, 1, 0) & ","
                End If
                sSQL = sSQL & "PreciosEspeciales="
                If PreciosEspeciales Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PreciosEspeciales, 1, 0) & ","
                End If
                sSQL = sSQL & "AcumularDescuentos="
                If AcumularDescuentos Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AcumularDescuentos, 1, 0) & ","
                End If
                sSQL = sSQL & "AlmacenCentral="
                If AlmacenCentral Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AlmacenCentral, 1, 0) & ","
                End If
                sSQL = sSQL & "FormatoFactura="
                If FormatoFactura Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' FormatoFactura uses the numeric rendering with the comma swap, so a whole
                    ' number such as 2 is written as FormatoFactura=2.
                    sSQL = sSQL & Replace(FormatoFactura, ",", ".") & ","
                End If
                sSQL = sSQL & "OcultarIva="
                If OcultarIva Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(OcultarIva, 1, 0) & ","
                End If
                sSQL = sSQL & "CantidadMax="
                If CantidadMax Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(CantidadMax, ",", ".") & ","
                End If
                sSQL = sSQL & "PrecioMax="
                If PrecioMax Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(PrecioMax, ",", ".") & ","
                End If
                sSQL = sSQL & "DescuentoMax="
                If DescuentoMax Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(DescuentoMax, ",", ".") & ","
                End If
                sSQL = sSQL & "ProveedorHabitual="
                If ProveedorHabitual Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(ProveedorHabitual, ",", ".") & ","
                End If
                sSQL = sSQL & "CambioVendedorAlInicio="
                If CambioVendedorAlInicio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(CambioVendedorAlInicio, 1, 0) & ","
                End If
                sSQL = sSQL & "AlbaranEnFormatoDocumento="
                If AlbaranEnFormatoDocumento Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AlbaranEnFormatoDocumento, 1, 0) & ","
                End If
                sSQL = sSQL & "NombreVendedor="
                If NombreVendedor Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' NombreVendedor is a 1/0 flag here too, so it expects a Boolean and not a
                    ' name.
                    sSQL = sSQL & IIf(NombreVendedor, 1, 0) & ","
                End If
                sSQL = sSQL & "PersonaDeContacto="
                If PersonaDeContacto Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PersonaDeContacto, "'", "''") & "',"
                End If
                sSQL = sSQL & "Bloqueado="
                If Bloqueado Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Bloqueado, 1, 0) & ","
                End If
                sSQL = sSQL & "TipoDeNegocio="
                If TipoDeNegocio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoDeNegocio, "'", "''") & "',"
                End If
                sSQL = sSQL & "ComunicacionesActivadas="
                If ComunicacionesActivadas Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ComunicacionesActivadas, 1, 0) & ","
                End If
                sSQL = sSQL & "InstalacionCentral="
                If InstalacionCentral Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(InstalacionCentral, 1, 0) & ","
                End If
                sSQL = sSQL & "UsuarioCom="
                If UsuarioCom Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(UsuarioCom, "'", "''") & "',"
                End If
                sSQL = sSQL & "ContraseñaCom="
                If ContraseñaCom Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The credential pair is quoted text with apostrophes doubled, just as in the
                    ' INSERT.
                    sSQL = sSQL & "N'" & Replace(ContraseñaCom, "'", "''") & "',"
                End If
                sSQL = sSQL & "TelefonoModemCentral="
                If TelefonoModemCentral Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TelefonoModemCentral, "'", "''") & "',"
                End If
                sSQL = sSQL & "CompactarDC="
                If CompactarDC Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(CompactarDC, 1, 0) & ","
                End If
                sSQL = sSQL & "CaminoLectura="
                If CaminoLectura Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CaminoLectura, "'", "''") & "',"
                End If
                sSQL = sSQL & "CaminoEscritura="
                If CaminoEscritura Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CaminoEscritura, "'", "''") & "',"
                End If
                sSQL = sSQL & "ShellPostComunicacion="
                If ShellPostComunicacion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ShellPostComunicacion, "'", "''") & "',"
                End If
                sSQL = sSQL & "NumeroMaximoReintentos="
                If NumeroMaximoReintentos Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The retry count uses the numeric rendering with the comma swap, so 3 is
                    ' written as NumeroMaximoReintentos=3.
                    sSQL = sSQL & Replace(NumeroMaximoReintentos, ",", ".") & ","
                End If
                sSQL = sSQL & "TiempoEntreReintentos="
                If TiempoEntreReintentos Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TiempoEntreReintentos, ",", ".") & ","
                End If
                sSQL = sSQL & "TiempoMaximoConexion="
                If TiempoMaximoConexion Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TiempoMaximoConexion, ",", ".") & ","
                End If
                sSQL = sSQL & "Ver="
                If Ver Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Ver, ",", ".") & ","
                End If
                sSQL = sSQL & "TipoDeMedio="
                If TipoDeMedio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TipoDeMedio, ",", ".") & ","
                End If
                sSQL = sSQL & "Host="
                If Host Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Host, "'", "''") & "',"
                End If
                sSQL = sSQL & "PuertoFtp="
                If PuertoFtp Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' PuertoFtp is quoted here as well, so 21 becomes PuertoFtp=N'21'.
                    sSQL = sSQL & "N'" & Replace(PuertoFtp, "'", "''") & "',"
                End If
                sSQL = sSQL & "TimeOut="
                If TimeOut Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TimeOut, ",", ".") & ","
                End If
                sSQL = sSQL & "AnchoTic="
                If AnchoTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(AnchoTic, ",", ".") & ","
                End If
                sSQL = sSQL & "DatosClienteTic="
                If DatosClienteTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(DatosClienteTic, ",", ".") & ","
                End If
                sSQL = sSQL & "TipoCabeceraTic="
                If TipoCabeceraTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TipoCabeceraTic, ",", ".") & ","
                End If
                sSQL = sSQL & "DatosTiendaTic="
                If DatosTiendaTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' DatosTiendaTic is the flag within the numeric ticket layout group.
                    sSQL = sSQL & IIf(DatosTiendaTic, 1, 0) & ","
                End If
                sSQL = sSQL & "LineasDetalleTic="
                If LineasDetalleTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(LineasDetalleTic, ",", ".") & ","
                End If
                sSQL = sSQL & "ColumnaDetalleTic="
                If ColumnaDetalleTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(ColumnaDetalleTic, ",", ".") & ","
                End If
                sSQL = sSQL & "Col1PorTic="
                If Col1PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Col1PorTic to Col6PorTic are numeric; for example 12,5 gives
                    ' Col1PorTic=12.5.
                    sSQL = sSQL & Replace(Col1PorTic, ",", ".") & ","
                End If
                sSQL = sSQL & "Col2PorTic="
                If Col2PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col2PorTic, ",", ".") & ","
                End If
                sSQL = sSQL & "Col3PorTic="
                If Col3PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col3PorTic, ",", ".") & ","
                End If
                sSQL = sSQL & "Col4PorTic="
                If Col4PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col4PorTic, ",", ".") & ","
                End If
                sSQL = sSQL & "Col5PorTic="
                If Col5PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col5PorTic, ",", ".") & ","
                End If
                sSQL = sSQL & "Col6PorTic="
                If Col6PorTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col6PorTic, ",", ".") & ","
                End If
                sSQL = sSQL & "Col1ConTic="
                If Col1ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Col1ConTic to Col6ConTic are quoted text.
                    sSQL = sSQL & "N'" & Replace(Col1ConTic, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col2ConTic="
                If Col2ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col2ConTic, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col3ConTic="
                If Col3ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col3ConTic, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col4ConTic="
                If Col4ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col4ConTic, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col5ConTic="
                If Col5ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col5ConTic, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col6ConTic="
                If Col6ConTic Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col6ConTic, "'", "''") & "',"
                End If
                sSQL = sSQL & "AnchoFac="
                If AnchoFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(AnchoFac, ",", ".") & ","
                End If
                sSQL = sSQL & "DatosClienteFac="
                If DatosClienteFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(DatosClienteFac, ",", ".") & ","
                End If
                sSQL = sSQL & "TipoCabeceraFac="
                If TipoCabeceraFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(TipoCabeceraFac, ",", ".") & ","
                End If
                sSQL = sSQL & "DatosTiendaFac="
                If DatosTiendaFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' DatosTiendaFac is the flag within the invoice layout group, mirroring
                    ' DatosTiendaTic.
                    sSQL = sSQL & IIf(DatosTiendaFac, 1, 0) & ","
                End If
                sSQL = sSQL & "LineasDetalleFac="
                If LineasDetalleFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(LineasDetalleFac, ",", ".") & ","
                End If
                sSQL = sSQL & "ColumnaDetalleFac="
                If ColumnaDetalleFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(ColumnaDetalleFac, ",", ".") & ","
                End If
                sSQL = sSQL & "Col1PorFac="
                If Col1PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Col1PorFac to Col6PorFac are numeric and Col1ConFac to Col6ConFac are quoted
                    ' text, as in the INSERT.
                    sSQL = sSQL & Replace(Col1PorFac, ",", ".") & ","
                End If
                sSQL = sSQL & "Col2PorFac="
                If Col2PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col2PorFac, ",", ".") & ","
                End If
                sSQL = sSQL & "Col3PorFac="
                If Col3PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col3PorFac, ",", ".") & ","
                End If
                sSQL = sSQL & "Col4PorFac="
                If Col4PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col4PorFac, ",", ".") & ","
                End If
                sSQL = sSQL & "Col5PorFac="
                If Col5PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col5PorFac, ",", ".") & ","
                End If
                sSQL = sSQL & "Col6PorFac="
                If Col6PorFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(Col6PorFac, ",", ".") & ","
                End If
                sSQL = sSQL & "Col1ConFac="
                If Col1ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col1ConFac, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col2ConFac="
                If Col2ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col2ConFac, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col3ConFac="
                If Col3ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col3ConFac, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col4ConFac="
                If Col4ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col4ConFac, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col5ConFac="
                If Col5ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col5ConFac, "'", "''") & "',"
                End If
                sSQL = sSQL & "Col6ConFac="
                If Col6ConFac Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Col6ConFac, "'", "''") & "',"
                End If
                sSQL = sSQL & "EliminarAlTransmitir="
                If EliminarAlTransmitir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' EliminarAlTransmitir keeps its comma because the options block follows.
                    sSQL = sSQL & IIf(EliminarAlTransmitir, 1, 0) & ","
                End If

                'OPCIONES
                sSQL = sSQL & "ArticulosEnviar="
                If ArticulosEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The options block sets each Enviar/Recibir flag pair by name, so the order
                    ' of these assignments does not matter to SQL. The order only has to match the
                    ' INSERT side for readability.
                    sSQL = sSQL & IIf(ArticulosEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "ArticulosRecibir="
                If ArticulosRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ArticulosRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "ClientesEnviar="
                If ClientesEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ClientesEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "ClientesRecibir="
                If ClientesRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(ClientesRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "InventarioFisicoEnviar="
                If InventarioFisicoEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(InventarioFisicoEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "InventarioFisicoRecibir="
                If InventarioFisicoRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(InventarioFisicoRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "StockOtrasTiendasEnviar="
                If StockOtrasTiendasEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(StockOtrasTiendasEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "StockOtrasTiendasRecibir="
                If StockOtrasTiendasRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(StockOtrasTiendasRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "PedCentralEnviar="
                If PedCentralEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PedCentralEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "PedCentralRecibir="
                If PedCentralRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(PedCentralRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "AlbCentralEnviar="
                If AlbCentralEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AlbCentralEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "AlbCentralRecibir="
                If AlbCentralRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(AlbCentralRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "VentasTpvEnviar="
                If VentasTpvEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' VentasTpvEnviar and VentasTpvRecibir are written as 1, 0 or null like the
                    ' other pairs.
                    sSQL = sSQL & IIf(VentasTpvEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "VentasTpvRecibir="
                If VentasTpvRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(VentasTpvRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "MovAlmacenEnviar="
                If MovAlmacenEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(MovAlmacenEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "MovAlmacenRecibir="
                If MovAlmacenRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(MovAlmacenRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "SistemasSeguridadEnviar="
                If SistemasSeguridadEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(SistemasSeguridadEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "SistemasSeguridadRecibir="
                If SistemasSeguridadRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(SistemasSeguridadRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "VariosEnviar="
                If VariosEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(VariosEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "VariosRecibir="
                If VariosRecibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(VariosRecibir, 1, 0) & ","
                End If
                sSQL = sSQL & "Opcion1Enviar="
                If Opcion1Enviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion1Enviar, 1, 0) & ","
                End If
                sSQL = sSQL & "Opcion1Recibir="
                If Opcion1Recibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion1Recibir, 1, 0) & ","
                End If
                sSQL = sSQL & "Opcion2Enviar="
                If Opcion2Enviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion2Enviar, 1, 0) & ","
                End If
                sSQL = sSQL & "Opcion2Recibir="
                If Opcion2Recibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion2Recibir, 1, 0) & ","
                End If
                sSQL = sSQL & "Opcion3Enviar="
                If Opcion3Enviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Opcion3Enviar, 1, 0) & ","
                End If
                sSQL = sSQL & "Opcion3Recibir="
                If Opcion3Recibir Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Opcion3Recibir keeps its comma because further assignments follow.
                    sSQL = sSQL & IIf(Opcion3Recibir, 1, 0) & ","
                End If
                'FIN OPCIONES

                sSQL = sSQL & "SaldoCajaVivo="
                If SaldoCajaVivo Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' SaldoCajaVivo through RedondeoIvaLineal are flags.
                    sSQL = sSQL & IIf(SaldoCajaVivo, 1, 0) & ","
                End If
                sSQL = sSQL & "MostrarColStock="
                If MostrarColStock Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(MostrarColStock, 1, 0) & ","
                End If
                sSQL = sSQL & "OcultarStock="
                If OcultarStock Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(OcultarStock, 1, 0) & ","
                End If
                sSQL = sSQL & "CintaControl="
                If CintaControl Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(CintaControl, 1, 0) & ","
                End If
                sSQL = sSQL & "SistemaEmergencia="
                If SistemaEmergencia Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(SistemaEmergencia, 1, 0) & ","
                End If
                sSQL = sSQL & "RedondeoIvaLineal="
                If RedondeoIvaLineal Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(RedondeoIvaLineal, 1, 0) & ","
                End If
                sSQL = sSQL & "ComentarioTicket1="
                If ComentarioTicket1 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Comment texts are quoted, with apostrophes doubled.
                    sSQL = sSQL & "N'" & Replace(ComentarioTicket1, "'", "''") & "',"
                End If
                sSQL = sSQL & "ComentarioTicket2="
                If ComentarioTicket2 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ComentarioTicket2, "'", "''") & "',"
                End If
                sSQL = sSQL & "ComentarioVale="
                If ComentarioVale Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ComentarioVale, "'", "''") & "',"
                End If
                sSQL = sSQL & "Reservado1="
                If Reservado1 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Reservado1, 1, 0) & ","
                End If
                sSQL = sSQL & "Reservado2="
                If Reservado2 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(Reservado2, 1, 0) & ","
                End If
                sSQL = sSQL & "Reservado3="
                If Reservado3 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The reserved values are flags, as in the INSERT.
                    sSQL = sSQL & IIf(Reservado3, 1, 0) & ","
                End If
                sSQL = sSQL & "eComerce="
                If eComerce Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' eComerce is a 1/0 flag.
                    sSQL = sSQL & IIf(eComerce, 1, 0) & ","
                End If
                sSQL = sSQL & "ProximaTarifaPvp1="
                If ProximaTarifaPvp1 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp1, "'", "''") & "',"
                End If
                sSQL = sSQL & "ProximaTarifaPvp2="
                If ProximaTarifaPvp2 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp2, "'", "''") & "',"
                End If
                sSQL = sSQL & "ProximaTarifaPvp3="
                If ProximaTarifaPvp3 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp3, "'", "''") & "',"
                End If
                sSQL = sSQL & "ProximaTarifaPvp4="
                If ProximaTarifaPvp4 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp4, "'", "''") & "',"
                End If
                sSQL = sSQL & "ProximaTarifaPvp5="
                If ProximaTarifaPvp5 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp5, "'", "''") & "',"
                End If
                sSQL = sSQL & "PVP1="
                If PVP1 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' PVP1 to PVP5, the cost values, Promociones and Serie are quoted text.
                    sSQL = sSQL & "N'" & Replace(PVP1, "'", "''") & "',"
                End If
                sSQL = sSQL & "PVP2="
                If PVP2 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP2, "'", "''") & "',"
                End If
                sSQL = sSQL & "PVP3="
                If PVP3 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP3, "'", "''") & "',"
                End If
                sSQL = sSQL & "PVP4="
                If PVP4 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP4, "'", "''") & "',"
                End If
                sSQL = sSQL & "PVP5="
                If PVP5 Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP5, "'", "''") & "',"
                End If
                sSQL = sSQL & "PrecioCosteMedio="
                If PrecioCosteMedio Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteMedio, "'", "''") & "',"
                End If
                sSQL = sSQL & "PrecioCosteStandard="
                If PrecioCosteStandard Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteStandard, "'", "''") & "',"
                End If
                sSQL = sSQL & "PrecioCosteReal="
                If PrecioCosteReal Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteReal, "'", "''") & "',"
                End If
                sSQL = sSQL & "Promociones="
                If Promociones Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Promociones, "'", "''") & "',"
                End If
                sSQL = sSQL & "Serie="
                If Serie Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Serie, "'", "''") & "',"
                End If
                sSQL = sSQL & "ArticulosImgEnviar="
                If ArticulosImgEnviar Is System.DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' ArticulosImgEnviar keeps its comma, since ArticulosImgRecibir is the final
                    ' assignment.
                    sSQL = sSQL & IIf(ArticulosImgEnviar, 1, 0) & ","
                End If
                sSQL = sSQL & "ArticulosImgRecibir="
                If ArticulosImgRecibir Is System.DBNull.Value Then
                    ' The final assignment has no comma. The WHERE text that follows starts with a
                    ' space so that it does not run into the value.
                    sSQL = sSQL & "null"
                Else
                    sSQL = sSQL & IIf(ArticulosImgRecibir, 1, 0)
                End If
                ' Only the row whose Perfil matches is rewritten, and Perfil itself never changes.
                ' Nothing here checks the affected row count, so an unknown Perfil updates no rows
                ' and no exception is raised from this code.
                sSQL = sSQL & " WHERE Perfil='" & Perfil & "'"
            End If
            ' The whole insert or update is sent as a single statement. Call discards any return
            ' value, so only an exception signals failure.
            Call VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' Only the message is kept. Unlike the control-code helper, the SQL text is not
            ' appended to it.
            sError = ex.Message
        End Try
    End Sub
#End Region

End Class
