' Pulls single records (a barcode, the company, a salesperson, a customer) from the remote service
' Aplicacion.WS for Aplicacion.iOfficeClienteID and writes them into the local database through
' VGSQL. A companion routine uses the fetched data to delete one of a customer's extra addresses
' locally. Each function reads only the first row of the first returned table. The saving
' functions look up that row's key in the local table to choose between insert and update, then
' hand the row's fields to an AltaModificacion or Modificacion helper along with a message string.
' Every function returns True exactly when sMsg ends empty, and exceptions become sMsg text
' instead of propagating. GrabarClientes first makes sure the customer type and document series it
' references exist locally, fetching them when missing.
Imports System.Data.SqlClient
Imports CynoRex.Helpers
Imports Microsoft.Win32
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Fetches barcode sCodigo from the service and saves it locally as a new or updated row. When
    ''' the service returns no rows, sMsg changes only if sDatosRecibidos is non-empty; otherwise it
    ''' keeps the caller's value, so a caller passing an empty sMsg gets True.
    ''' </summary>
    Public Shared Function GrabarCodigosDeBarras(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttCodigosDeBarras As DataTable
        Dim sDatosRecibidos As String = ""
        Try
            ' Only Tables(0) is used; if the returned DataSet has no tables, indexing throws and
            ' the Catch puts the message into sMsg.
            dttCodigosDeBarras = Aplicacion.WS.ObtenerCodigosDeBarras(Aplicacion.iOfficeClienteID, sCodigo, sDatosRecibidos).Tables(0).Copy
            If Not dttCodigosDeBarras Is Nothing Then
                If dttCodigosDeBarras.Rows.Count > 0 Then
                    With dttCodigosDeBarras
                        ' Single quotes are doubled and the N prefix makes a Unicode literal, so a
                        ' value like AB'1 is sent as N'AB''1'.
                        Dim dttComprobar As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras=N'" & Replace(.Rows(0).Item("CodigoBarras"), "'", "''") & "'", False, True)
                        ' The first argument is True when the lookup returned Nothing or no rows
                        ' (insert) and False when the barcode already exists (update).
                        AltaModificacionCodigoBarras((dttComprobar Is Nothing OrElse dttComprobar.Rows.Count = 0), .Rows(0).Item("CodigoBarras"), .Rows(0).Item("CodigoDeArticulo"), .Rows(0).Item("Modelo"), .Rows(0).Item("Color"), .Rows(0).Item("Talla"), .Rows(0).Item("Unidades"), .Rows(0).Item("lUnico"), sDatosRecibidos)
                    End With
                    ' The helper's message replaces sMsg even when empty, so on this path success
                    ' is decided by the helper alone.
                    sMsg = sDatosRecibidos
                    Exit Try
                End If
            End If
            If sDatosRecibidos <> "" Then sMsg = sDatosRecibidos
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Updates the local Empresa row with the company data from the service; it never inserts, so a
    ''' company number with no local row is left untouched and the call still returns True when no
    ''' message is produced.
    ''' </summary>
    Public Shared Function GrabarEmpresa(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean
        Dim dttEmpresa As DataTable
        Dim sDatosRecibidos As String = ""
        Dim dttComprobar As DataTable

        Try
            dttEmpresa = Aplicacion.WS.ObtenerEmpresa(Aplicacion.iOfficeClienteID, iCodigo, sDatosRecibidos).Tables(0).Copy
            If Not dttEmpresa Is Nothing Then
                If dttEmpresa.Rows.Count > 0 Then
                    With dttEmpresa
                        ' CLng converts the key for the numeric comparison; a DBNull or
                        ' non-numeric value throws and ends up in sMsg.
                        dttComprobar = VGSQL.ExecuteSQL2DT("SELECT * FROM Empresa WHERE NumeroDeEmpresa=" & CLng(.Rows(0).Item("NumeroDeEmpresa")), False, True)
                        If Not dttComprobar Is Nothing AndAlso dttComprobar.Rows.Count > 0 Then
                            ' The whole fetched table is passed, together with the store number
                            ' and franchise from the first row of Aplicacion.dttTienda, which must
                            ' hold at least one row at this point.
                            ModificacionEmpresa(dttEmpresa, Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda"), Aplicacion.dttTienda.Rows(0).Item("Franquicia"), sDatosRecibidos)
                        End If
                    End With
                    sMsg = sDatosRecibidos
                    Exit Try
                End If
            End If

            If sDatosRecibidos <> "" Then sMsg = sDatosRecibidos
        Catch ex As Exception
            ' The error is logged and its message is returned in sMsg, so this function returns
            ' False after an exception.
            EscribeLog(Now & "    " & ex.Message)
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Fetches salesperson iCodigo and inserts or updates the local Vendedores row keyed on the
    ''' Vendedor column, passing every column of the first fetched row to
    ''' AltaModificacionVendedores.
    ''' </summary>
    Public Shared Function GrabarVendedores(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean
        Dim dttVendedores As DataTable
        Dim sdatosRecibidos As String = ""
        Try
            dttVendedores = Aplicacion.WS.ObtenerVendedores(Aplicacion.iOfficeClienteID, iCodigo, sdatosRecibidos).Tables(0).Copy
            If Not dttVendedores Is Nothing AndAlso dttVendedores.Rows.Count > 0 Then
                With dttVendedores
                    Dim dttComprobar As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & CLng(.Rows(0).Item("Vendedor")), False, True)
                    ' The insert flag is True when the lookup returned Nothing or no rows;
                    ' whatever the helper leaves in sdatosRecibidos becomes sMsg below and decides
                    ' the result.
                    AltaModificacionVendedores((dttComprobar Is Nothing OrElse dttComprobar.Rows.Count = 0), .Rows(0).Item("Vendedor"), .Rows(0).Item("Nombre"), .Rows(0).Item("Domicilio"), .Rows(0).Item("Poblacion"), .Rows(0).Item("CodigoPostal"), .Rows(0).Item("DniCif"), .Rows(0).Item("Telefono"), .Rows(0).Item("Fax"), .Rows(0).Item("Observaciones"), .Rows(0).Item("JefeDeVentas"), .Rows(0).Item("Obsoleto"), .Rows(0).Item("PorcentajeComisionDirecta"), .Rows(0).Item("PorcentajeComisionIndirecta"), .Rows(0).Item("Cuota"), .Rows(0).Item("TipoDeComision"), .Rows(0).Item("FechaUltimaLiquidacion"), .Rows(0).Item("Serie"), .Rows(0).Item("Pais"), .Rows(0).Item("Provincia"), .Rows(0).Item("Zona"), .Rows(0).Item("Email"), .Rows(0).Item("FechaAlta"), .Rows(0).Item("FechaBaja"), .Rows(0).Item("Movil"), .Rows(0).Item("Tienda"), .Rows(0).Item("Imagen"), .Rows(0).Item("PuestoTrabajo"), .Rows(0).Item("Clave"), .Rows(0).Item("UsuarioVGE"), .Rows(0).Item("UsuarioCentral"), .Rows(0).Item("TipoTrabajador"), .Rows(0).Item("VgeComunicacion"), .Rows(0).Item("Horario"), sdatosRecibidos)
                End With
                sMsg = sdatosRecibidos
                Exit Try
            End If
            If sdatosRecibidos <> "" Then sMsg = sdatosRecibidos
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Although it fetches from the service, this function only deletes: it removes local
    ''' DireccionesVarias rows of type Cliente matching the fetched ValorTipo and Nombre.
    ''' </summary>
    Public Shared Function BorrarDireccionesVarias(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean
        Dim dttClientes As DataTable
        Dim sDatosRecibidos As String = ""
        Try
            dttClientes = Aplicacion.WS.ObtenerDireccionesVarias(Aplicacion.iOfficeClienteID, iCodigo, sDatosRecibidos).Tables(0).Copy
            If Not dttClientes Is Nothing AndAlso dttClientes.Rows.Count > 0 Then
                With dttClientes
                    ' Appending an empty string turns a null Nombre into an empty string before
                    ' quotes are doubled, so a null name matches rows whose Nombre is empty.
                    VGSQL.ExecuteSQL("DELETE FROM DireccionesVarias WHERE Tipo='Cliente' AND ValorTipo=" & CLng(.Rows(0).Item("ValorTipo")) & " AND Nombre='" & Replace(.Rows(0).Item("Nombre") & "", "'", "''") & "'", False, True)
                End With
                ' Success is reported as soon as the delete runs, ignoring any message left in
                ' sDatosRecibidos.
                sMsg = ""
                Exit Try
            End If
            If sDatosRecibidos <> "" Then sMsg = sDatosRecibidos
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Fetches customer iCodigo and inserts or updates it locally, after ensuring its TipoDeCliente
    ''' and Serie exist in the local lookup tables.
    ''' </summary>
    Public Shared Function GrabarClientes(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean
        Dim dttClientes As DataTable
        Dim bComprobar As Boolean
        Dim sDatosRecibidos As String = ""
        Try
            ' Here sMsg itself goes to the service instead of sDatosRecibidos, so any message
            ' returned through it stays in sMsg when no rows come back and makes the function
            ' return False.
            dttClientes = Aplicacion.WS.ObtenerCliente(Aplicacion.iOfficeClienteID, iCodigo, sMsg).Tables(0).Copy
            If Not dttClientes Is Nothing AndAlso dttClientes.Rows.Count > 0 Then
                With dttClientes
                    Dim dttComprobar As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(.Rows(0).Item("CodigoDeCliente")), False, True)
                    ' The insert/update choice is made here, from the Clientes lookup only, before
                    ' any dependency is created.
                    bComprobar = (dttComprobar Is Nothing OrElse dttComprobar.Rows.Count = 0)
                    ' AndAlso stops at DBNull, so the comparison with an empty string only runs on
                    ' real values; a null or empty type skips the dependency check entirely.
                    If .Rows(0).Item("TipoDeCliente") IsNot DBNull.Value AndAlso .Rows(0).Item("TipoDeCliente") <> "" Then
                        Dim dttTiposDeCliente As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeCliente WHERE TipoDeCliente=N'" & Replace(.Rows(0).Item("TipoDeCliente"), "'", "''") & "'", False, True)
                        If dttTiposDeCliente Is Nothing OrElse dttTiposDeCliente.Rows.Count = 0 Then
                            ' Any message from GrabarTiposDeCliente lands in sMsg, but the
                            ' re-query below, not that message, decides whether to continue.
                            GrabarTiposDeCliente(.Rows(0).Item("TipoDeCliente"), sMsg)
                        End If
                        dttTiposDeCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeCliente WHERE TipoDeCliente=N'" & Replace(.Rows(0).Item("TipoDeCliente"), "'", "''") & "'", False, True)
                        ' If the type is still missing after the fetch, the customer is not saved
                        ' and False is returned with the reason appended to sMsg.
                        If dttTiposDeCliente Is Nothing OrElse dttTiposDeCliente.Rows.Count = 0 Then
                            sMsg &= "   No se ha podido dar de alta el TipoDeCliente: " & .Rows(0).Item("TipoDeCliente") & " para el cliente: " & .Rows(0).Item("CodigoDeCliente")
                            Return False
                        End If
                    End If
                    ' Same fetch-then-verify sequence for the document series in SeriesDocumentos,
                    ' with the same early False when it cannot be created.
                    If .Rows(0).Item("Serie") IsNot DBNull.Value AndAlso .Rows(0).Item("Serie") <> "" Then
                        Dim dttSeries As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(.Rows(0).Item("Serie"), "'", "''") & "'", False, True)
                        If dttSeries Is Nothing OrElse dttSeries.Rows.Count = 0 Then
                            GrabarSeriesDocumentos(.Rows(0).Item("Serie"), sMsg)
                        End If
                        dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(.Rows(0).Item("Serie"), "'", "''") & "'", False, True)
                        If dttSeries Is Nothing OrElse dttSeries.Rows.Count = 0 Then
                            sMsg &= "   No se ha podido dar de alta la serie: " & .Rows(0).Item("Serie") & " para el cliente: " & .Rows(0).Item("CodigoDeCliente")
                            Return False
                        End If
                    End If
                    ' Reached only when both references exist locally or were empty; bComprobar
                    ' True means insert, False means update.
                    AltaModificacionClientes(bComprobar, .Rows(0).Item("CodigoDeCliente"), .Rows(0).Item("Nombre"), .Rows(0).Item("RazonSocial"), .Rows(0).Item("Domicilio"), .Rows(0).Item("CodigoPostal"), .Rows(0).Item("Poblacion"), .Rows(0).Item("CIF"), .Rows(0).Item("Exportacion"), .Rows(0).Item("Telefono1"), .Rows(0).Item("Telefono2"), .Rows(0).Item("Fax"), .Rows(0).Item("Vendedor"), .Rows(0).Item("Ruta"), .Rows(0).Item("ClienteObsoleto"), .Rows(0).Item("TipoDeCliente"), .Rows(0).Item("Tarifa"), .Rows(0).Item("RecargoEnElIva"), .Rows(0).Item("ExentoDeIva"), .Rows(0).Item("VentasConIvaIncluido"), .Rows(0).Item("TipoFacturacion"), .Rows(0).Item("FacturaPorAlbaran"), .Rows(0).Item("NumeroDeCopiasFactura"), .Rows(0).Item("FacturacionPorCentros"), .Rows(0).Item("AlbaranValorado"), .Rows(0).Item("SuministroTotal"), .Rows(0).Item("Descuento1"), .Rows(0).Item("Descuento2"), .Rows(0).Item("DescuentoPp"), .Rows(0).Item("NivelDeSolvencia"), .Rows(0).Item("Observaciones"), .Rows(0).Item("DiaInicioVacaciones"), .Rows(0).Item("MesInicioVacaciones"), .Rows(0).Item("DiaFinVacaciones"), .Rows(0).Item("MesFinVacaciones"), .Rows(0).Item("CodigoArticuloSegunCliente"), .Rows(0).Item("CodigoProveedorSegunCliente"), .Rows(0).Item("Portes"), .Rows(0).Item("AgenciaDeTransporte"), .Rows(0).Item("FormaDePago"), .Rows(0).Item("DiaDePago1"), .Rows(0).Item("DiaDePago2"), .Rows(0).Item("EntidadParaCobro"), .Rows(0).Item("DomicilioAgenciaCobro"), .Rows(0).Item("CodigoPostalCobro"), .Rows(0).Item("PoblacionCobro"), .Rows(0).Item("CodigoDeCuenta"), .Rows(0).Item("CuentaContable"), .Rows(0).Item("CuentaContableVentas"), .Rows(0).Item("CuentaContableCartera"), .Rows(0).Item("Web"), .Rows(0).Item("Email1"), .Rows(0).Item("Email2"), .Rows(0).Item("LimiteDeRiesgo"), .Rows(0).Item("Intracomunitario"), .Rows(0).Item("FechaAlta"), .Rows(0).Item("Divisa"), .Rows(0).Item("Serie"), .Rows(0).Item("Financiacion"), .Rows(0).Item("Pais"), .Rows(0).Item("Provincia"), .Rows(0).Item("Zona"), .Rows(0).Item("Grupo"), .Rows(0).Item("FechaBaja"), .Rows(0).Item("Idioma"), .Rows(0).Item("Imagen"), .Rows(0).Item("BancoHabitual"), .Rows(0).Item("ClienteGenerico"), .Rows(0).Item("CentroCoste"), .Rows(0).Item("Programa"), .Rows(0).Item("Nacional"), .Rows(0).Item("MostrarNotaDocumento"), .Rows(0).Item("Bloqueado"), .Rows(0).Item("AgruparFacturacionSuPedido"), .Rows(0).Item("EsGrupo"), .Rows(0).Item("ForzarEnFactura"), .Rows(0).Item("Tienda"), .Rows(0).Item("ClientesExtendidoFecha1"), .Rows(0).Item("ClientesExtendidoFecha2"), .Rows(0).Item("ClientesExtendidoFecha3"), .Rows(0).Item("ClientesExtendidoObservaciones1"), .Rows(0).Item("ClientesExtendidoObservaciones2"), .Rows(0).Item("ClientesExtendidoObservaciones3"), .Rows(0).Item("ClientesExtendidoNombre1"), .Rows(0).Item("ClientesExtendidoNombre2"), .Rows(0).Item("ClientesExtendidoNombre3"), .Rows(0).Item("ClientesExtendidoNombreEx1"), .Rows(0).Item("ClientesExtendidoNombreEx2"), .Rows(0).Item("ClientesExtendidoNumerador1"), .Rows(0).Item("ClientesExtendidoNumerador2"), .Rows(0).Item("ClientesExtendidoNumerador3"), .Rows(0).Item("ClientesExtendidoAcumulado1"), .Rows(0).Item("ClientesExtendidoAcumulado2"), .Rows(0).Item("ClientesExtendidoAcumulado3"), .Rows(0).Item("ClientesExtendidoBooleano1"), .Rows(0).Item("ClientesExtendidoBooleano2"), .Rows(0).Item("ClientesExtendidoBooleano3"), .Rows(0).Item("VgeComunicacion"), .Rows(0).Item("TarjetaFidelizacion"), .Rows(0).Item("GenerarChequeRegalo"), .Rows(0).Item("MultiplicadorPuntos"), .Rows(0).Item("FacturaElectronica"), .Rows(0).Item("TipoCalculoPortes"), .Rows(0).Item("NumeroDeCopiasAlbaran"), .Rows(0).Item("AEAT_NIFRepresentanteLegal"), .Rows(0).Item("AEAT_TipoDocIdentificativo"), .Rows(0).Item("AEAT_ClaveOperacion"), .Rows(0).Item("DocumentosElectronicos"), .Rows(0).Item("UsarIBAN"), .Rows(0).Item("Activacion60"), .Rows(0).Item("Activacion75"), .Rows(0).Item("Activacion85"), .Rows(0).Item("ActivacionADiasPago"), .Rows(0).Item("BIC"), .Rows(0).Item("IBAN"), .Rows(0).Item("Juridica"), .Rows(0).Item("Mandato"), .Rows(0).Item("FechaMandato"), sDatosRecibidos)
                End With
                ' Overwrites sMsg, so messages left by the service or the dependency fetches are
                ' discarded and the result depends only on AltaModificacionClientes.
                sMsg = sDatosRecibidos
                Exit Try
            End If
            ' On this path the service message is already in sMsg from the fetch above, and that
            ' value decides the return.
            If sDatosRecibidos <> "" Then sMsg = sDatosRecibidos
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

End Class
