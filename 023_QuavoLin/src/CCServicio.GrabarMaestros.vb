' Fetches single master records (bar codes, company, salespeople, customers, and customer
' addresses to delete) from the web service held in oweb and applies them to the local database.
' Each routine asks the service for one record, keyed by the given code and
' Aplicacion.IdClienteSydeRel, and works on a copy of the first returned table. It then looks up
' the same key locally to choose between insert and update before passing the row's columns to
' Sincronizar. Messages travel through the ByRef sMsg, and each function's result is True exactly
' when sMsg ends empty. Customer saving first imports any missing customer type or document
' series, and company saving reads the shared dttTienda, which must already hold a row.
Imports System.ServiceProcess

Imports Garsadex.Tablas
Imports Garsadex.Datos
Imports Garsadex.EstandarTablas
Imports Garsadex.Documentos
Imports System.Xml.Schema

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase

#Region "Funciones de grabacion de datos"
    ''' <summary>
    ''' Imports one bar code. If the service returns no rows and no message, sMsg keeps whatever the
    ''' caller passed in, so the result depends on that incoming value; a Nothing sMsg compares
    ''' equal to "" and yields True.
    ''' </summary>
    Private Shared Function GrabarCodigosDeBarras(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttCodigosDeBarras As DataTable
        Dim sMsgWeb As String = ""
        Dim dttCodigosDeBarrasAux As DataTable
        Try
            ' Calling Tables(0) on the returned DataSet throws if the service sends nothing back,
            ' and the Catch turns that into the returned message.
            dttCodigosDeBarras = oweb.ObtenerCodigosDeBarras(Aplicacion.IdClienteSydeRel, sCodigo, sMsgWeb).Tables(0).Copy
            ' Only row 0 is used; any further rows the service returns are ignored.
            If dttCodigosDeBarras IsNot Nothing AndAlso dttCodigosDeBarras.Rows.Count > 0 Then
                With dttCodigosDeBarras
                    ' Quotes are doubled before the value is placed inside N'...', so a code A'B
                    ' becomes N'A''B' and stays one literal.
                    dttCodigosDeBarrasAux = Aplicacion.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras " & _
                                                      "WHERE CodigoBarras=N'" & Replace(CStr(.Rows(0)("CodigoBarras")), "'", "''") & "'")
                    ' The first argument is True (insert) only when the local query found no row.
                    ' Zero local rows gives Not(True AndAlso False) = True, and one row gives
                    ' Not(True AndAlso True) = False (update).
                    Sincronizar.AltaModificacionCodigoBarras(Not (dttCodigosDeBarrasAux IsNot Nothing AndAlso dttCodigosDeBarrasAux.Rows.Count <> 0), _
                        .Rows(0)("CodigoBarras"), _
                        .Rows(0)("CodigoDeArticulo"), _
                        .Rows(0)("Modelo"), _
                        .Rows(0)("Color"), _
                        .Rows(0)("Talla"), _
                        .Rows(0)("Unidades"), _
                        .Rows(0)("lUnico"), sMsgWeb)
                End With
                ' Overwrites sMsg with the sync result, so an empty sMsgWeb here means success.
                sMsg = sMsgWeb
            ElseIf sMsgWeb <> "" Then
                sMsg = sMsgWeb
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        ' Success is defined solely by sMsg being empty, not by any value returned from
        ' Sincronizar.
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Updates the local company only when it already exists locally; an unknown NumeroDeEmpresa is
    ''' never inserted, and that path still reports success if the web message is empty.
    ''' </summary>
    Private Shared Function GrabarEmpresa(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean
        Dim dttEmpresa As DataTable
        Dim sMsgWeb As String = ""
        Dim dtt As DataTable
        Try
            dttEmpresa = oweb.ObtenerEmpresa(Aplicacion.IdClienteSydeRel, iCodigo, sMsgWeb).Tables(0).Copy
            If dttEmpresa IsNot Nothing AndAlso dttEmpresa.Rows.Count > 0 Then
                With dttEmpresa
                    ' CLng makes the key numeric before concatenation; a non-numeric value throws
                    ' and is handled by the Catch below.
                    dtt = Aplicacion.ExecuteSQL2DT("SELECT * FROM Empresa WHERE NumeroDeEmpresa=" & CLng(.Rows(0)("NumeroDeEmpresa")))
                    If dtt IsNot Nothing AndAlso dtt.Rows.Count > 0 Then
                        ' Reads the shared dttTienda, so it must be loaded with at least one row
                        ' before this runs; otherwise the access throws.
                        Sincronizar.ModificacionEmpresa(dttEmpresa, dttTienda.Rows(0)("NumeroDeTienda"), dttTienda.Rows(0)("Franquicia"), sMsgWeb)
                    End If
                End With
                sMsg = sMsgWeb
            ElseIf sMsgWeb <> "" Then
                sMsg = sMsgWeb
            End If
        Catch ex As Exception
            ' Unlike the other routines, an exception is only written to the log with a timestamp
            ' and sMsg is cleared, so the function returns True after a failure.
            Aplicacion.EscribeLog(Now & "    " & ex.Message)
            sMsg = ""
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Imports one salesperson, inserting or updating according to whether the Vendedor key already
    ''' exists locally.
    ''' </summary>
    Private Shared Function GrabarVendedores(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean

        Dim dttVendedores As DataTable
        Dim sMsgWeb As String = ""
        Dim dttAux As DataTable
        Try
            dttVendedores = oweb.ObtenerVendedores(Aplicacion.IdClienteSydeRel, iCodigo, sMsgWeb).Tables(0).Copy
            If dttVendedores IsNot Nothing AndAlso dttVendedores.Rows.Count > 0 Then
                With dttVendedores
                    dttAux = Aplicacion.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & CLng(.Rows(0)("Vendedor")))
                    ' Columns are passed positionally, so their order must match the parameter
                    ' order of AltaModificacionVendedores; every named column must exist in the
                    ' service's table or the row access throws.
                    Sincronizar.AltaModificacionVendedores(Not (dttAux IsNot Nothing AndAlso dttAux.Rows.Count <> 0), .Rows(0)("Vendedor"), .Rows(0)("Nombre"), .Rows(0)("Domicilio"), _
                        .Rows(0)("Poblacion"), .Rows(0)("CodigoPostal"), .Rows(0)("DniCif"), .Rows(0)("Telefono"), .Rows(0)("Fax"), .Rows(0)("Observaciones"), .Rows(0)("JefeDeVentas"), .Rows(0)("Obsoleto"), .Rows(0)("PorcentajeComisionDirecta"), .Rows(0)("PorcentajeComisionIndirecta"), .Rows(0)("Cuota"), .Rows(0)("TipoDeComision"), .Rows(0)("FechaUltimaLiquidacion"), .Rows(0)("Serie"), .Rows(0)("Pais"), .Rows(0)("Provincia"), .Rows(0)("Zona"), .Rows(0)("Email"), .Rows(0)("FechaAlta"), .Rows(0)("FechaBaja"), .Rows(0)("Movil"), .Rows(0)("Tienda"), .Rows(0)("Imagen"), .Rows(0)("PuestoTrabajo"), .Rows(0)("Clave"), .Rows(0)("UsuarioGARSADEX"), .Rows(0)("UsuarioCentral"), .Rows(0)("TipoTrabajador"), .Rows(0)("GarsadexComunicacion"), .Rows(0)("Horario"), sMsgWeb)
                End With
                sMsg = sMsgWeb
            ElseIf sMsgWeb <> "" Then
                sMsg = sMsgWeb
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Removes a customer's extra address locally when the service still returns it.
    ''' </summary>
    Private Shared Function BorrarDireccionesVarias(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean

        Dim dttDirecciones As DataTable
        Dim sMsgWeb As String = ""
        Try
            dttDirecciones = oweb.ObtenerDireccionesVarias(Aplicacion.IdClienteSydeRel, iCodigo, sMsgWeb).Tables(0).Copy
            If dttDirecciones IsNot Nothing AndAlso dttDirecciones.Rows.Count > 0 Then
                With dttDirecciones
                    ' The delete matches Tipo 'Cliente', the numeric ValorTipo and the
                    ' quote-escaped Nombre of row 0 only.
                    Dim sSQL As String = "DELETE FROM DireccionesVarias WHERE Tipo='Cliente' AND ValorTipo=" & CLng(.Rows(0)("ValorTipo")) & " AND Nombre='" & Replace(.Rows(0)("Nombre").ToString(), "'", "''") & "'"
                    Aplicacion.ExecuteSQL(sSQL)
                End With
                ' sMsg is cleared on this path, and any message the service placed in sMsgWeb is
                ' discarded.
                sMsg = ""
            ElseIf sMsgWeb <> "" Then
                sMsg = sMsgWeb
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Imports one customer after making sure its customer type and document series exist locally;
    ''' returns False early with an explanatory message if either cannot be created.
    ''' </summary>
    Private Shared Function GrabarClientes(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean

        Dim dttClientes As DataTable
        Dim sMsgWeb As String = ""
        Dim dttClientesAux As DataTable, dttTiposDeCliente As DataTable, dttSeriesDocumentos As DataTable
        Dim bAlta As Boolean
        Try
            ' sMsg, not sMsgWeb, is passed to the fetch here, so any fetch message lands directly
            ' in sMsg. For the same reason, the ElseIf sMsgWeb <> "" branch below cannot trigger
            ' after this call.
            dttClientes = oweb.ObtenerCliente(Aplicacion.IdClienteSydeRel, iCodigo, sMsg).Tables(0).Copy
            If dttClientes IsNot Nothing AndAlso dttClientes.Rows.Count > 0 Then
                With dttClientes
                    dttClientesAux = Aplicacion.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(.Rows(0)("CodigoDeCliente")))
                    ' Computed once, before the dependency imports, so those imports do not change
                    ' whether the customer is inserted or updated.
                    bAlta = Not (dttClientesAux IsNot Nothing AndAlso dttClientesAux.Rows.Count <> 0)

                    ' AndAlso stops before the string comparison when the value is DBNull, which
                    ' would otherwise throw when compared with "".
                    If .Rows(0)("TipoDeCliente") IsNot DBNull.Value AndAlso .Rows(0)("TipoDeCliente") <> "" Then
                        dttTiposDeCliente = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeCliente " & _
                                                                     "WHERE TipoDeCliente=N'" & Replace(CStr(.Rows(0)("TipoDeCliente")), "'", "''") & "'")
                        ' A missing type is imported on demand; anything that call writes to sMsg
                        ' is kept and can be prefixed to later messages.
                        If dttTiposDeCliente Is Nothing OrElse dttTiposDeCliente.Rows.Count = 0 Then
                            'importar tipos de cliente
                            GrabarTiposDeCliente(.Rows(0)("TipoDeCliente"), sMsg)
                        End If
                        ' Re-queries instead of trusting the import call, so success is judged by
                        ' whether the row now exists locally.
                        dttTiposDeCliente = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeCliente " & _
                                                              "WHERE TipoDeCliente=N'" & Replace(CStr(.Rows(0)("TipoDeCliente")), "'", "''") & "'")
                        ' Appends to, rather than replaces, any existing sMsg, then exits before
                        ' the customer is written.
                        If dttTiposDeCliente Is Nothing OrElse dttTiposDeCliente.Rows.Count = 0 Then
                            sMsg = sMsg & "   No se ha podido dar de alta el TipoDeCliente: " & .Rows(0)("TipoDeCliente") & " para el cliente: " & .Rows(0)("CodigoDeCliente")
                            Return False
                        End If
                    End If

                    ' The same import-then-verify sequence as for the customer type, applied to
                    ' the document series.
                    If .Rows(0)("Serie") IsNot DBNull.Value AndAlso .Rows(0)("Serie") <> "" Then
                        dttSeriesDocumentos = Aplicacion.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos " & _
                                                                     "WHERE Serie=N'" & Replace(CStr(.Rows(0)("Serie")), "'", "''") & "'")
                        If dttSeriesDocumentos Is Nothing OrElse dttSeriesDocumentos.Rows.Count = 0 Then
                            'importar serie
                            GrabarSeriesDocumentos(.Rows(0)("Serie"), sMsg)
                        End If
                        dttSeriesDocumentos = Aplicacion.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos " & _
                                                      "WHERE Serie=N'" & Replace(CStr(.Rows(0)("Serie")), "'", "''") & "'")
                        If dttSeriesDocumentos Is Nothing OrElse dttSeriesDocumentos.Rows.Count = 0 Then
                            sMsg = sMsg & "   No se ha podido dar de alta la serie: " & .Rows(0)("Serie") & " para el cliente: " & .Rows(0)("CodigoDeCliente")
                            Return False
                        End If
                    End If

                    ' The long positional argument list must stay aligned with
                    ' AltaModificacionClientes; a column missing from the service's table throws
                    ' and its message is returned.
                    Sincronizar.AltaModificacionClientes(bAlta, _
                         .Rows(0)("CodigoDeCliente"), .Rows(0)("Nombre"), .Rows(0)("RazonSocial"), .Rows(0)("Domicilio"), .Rows(0)("CodigoPostal"), .Rows(0)("Poblacion"), .Rows(0)("CIF"), .Rows(0)("Exportacion"), .Rows(0)("Telefono1"), .Rows(0)("Telefono2"), .Rows(0)("Fax"), .Rows(0)("Vendedor"), .Rows(0)("Ruta"), .Rows(0)("ClienteObsoleto"), .Rows(0)("TipoDeCliente"), .Rows(0)("Tarifa"), .Rows(0)("RecargoEnElIva"), .Rows(0)("ExentoDeIva"), .Rows(0)("VentasConIvaIncluido"), .Rows(0)("TipoFacturacion"), .Rows(0)("FacturaPorAlbaran"), .Rows(0)("NumeroDeCopiasFactura"), .Rows(0)("FacturacionPorCentros"), .Rows(0)("AlbaranValorado"), .Rows(0)("SuministroTotal"), .Rows(0)("Descuento1"), .Rows(0)("Descuento2"), .Rows(0)("DescuentoPp"), .Rows(0)("NivelDeSolvencia"), .Rows(0)("Observaciones"), .Rows(0)("DiaInicioVacaciones"), .Rows(0)("MesInicioVacaciones"), .Rows(0)("DiaFinVacaciones"), .Rows(0)("MesFinVacaciones"), .Rows(0)("CodigoArticuloSegunCliente"), .Rows(0)("CodigoProveedorSegunCliente"), .Rows(0)("Portes"), .Rows(0)("AgenciaDeTransporte"), .Rows(0)("FormaDePago"), .Rows(0)("DiaDePago1"), .Rows(0)("DiaDePago2"), .Rows(0)("EntidadParaCobro"), .Rows(0)("DomicilioAgenciaCobro"), .Rows(0)("CodigoPostalCobro"), .Rows(0)("PoblacionCobro"), .Rows(0)("CodigoDeCuenta"), .Rows(0)("CuentaContable"), .Rows(0)("CuentaContableVentas"), .Rows(0)("CuentaContableCartera"), .Rows(0)("Web"), .Rows(0)("Email1"), .Rows(0)("Email2"), .Rows(0)("LimiteDeRiesgo"), .Rows(0)("Intracomunitario"), .Rows(0)("FechaAlta"), .Rows(0)("Divisa"), .Rows(0)("Serie"), .Rows(0)("Financiacion"), .Rows(0)("Pais"), .Rows(0)("Provincia"), .Rows(0)("Zona"), .Rows(0)("Grupo"), .Rows(0)("FechaBaja"), .Rows(0)("Idioma"), .Rows(0)("Imagen"), .Rows(0)("BancoHabitual"), .Rows(0)("ClienteGenerico"), .Rows(0)("CentroCoste"), .Rows(0)("Programa"), .Rows(0)("Nacional"), .Rows(0)("MostrarNotaDocumento"), .Rows(0)("Bloqueado"), .Rows(0)("AgruparFacturacionSuPedido"), .Rows(0)("EsGrupo"), .Rows(0)("ForzarEnFactura"), .Rows(0)("Tienda"), .Rows(0)("ClientesExtendidoFecha1"), .Rows(0)("ClientesExtendidoFecha2"), .Rows(0)("ClientesExtendidoFecha3"), .Rows(0)("ClientesExtendidoObservaciones1"), .Rows(0)("ClientesExtendidoObservaciones2"), .Rows(0)("ClientesExtendidoObservaciones3"), .Rows(0)("ClientesExtendidoNombre1"), .Rows(0)("ClientesExtendidoNombre2"), .Rows(0)("ClientesExtendidoNombre3"), .Rows(0)("ClientesExtendidoNombreEx1"), .Rows(0)("ClientesExtendidoNombreEx2"), .Rows(0)("ClientesExtendidoNumerador1"), .Rows(0)("ClientesExtendidoNumerador2"), .Rows(0)("ClientesExtendidoNumerador3"), .Rows(0)("ClientesExtendidoAcumulado1"), .Rows(0)("ClientesExtendidoAcumulado2"), .Rows(0)("ClientesExtendidoAcumulado3"), .Rows(0)("ClientesExtendidoBooleano1"), .Rows(0)("ClientesExtendidoBooleano2"), .Rows(0)("ClientesExtendidoBooleano3"), .Rows(0)("GarsadexComunicacion"), .Rows(0)("TarjetaFidelizacion"), .Rows(0)("GenerarChequeRegalo"), .Rows(0)("MultiplicadorPuntos"), .Rows(0)("FacturaElectronica"), .Rows(0)("TipoCalculoPortes"), .Rows(0)("NumeroDeCopiasAlbaran"), .Rows(0)("AEAT_NIFRepresentanteLegal"), .Rows(0)("AEAT_TipoDocIdentificativo"), .Rows(0)("AEAT_ClaveOperacion"), .Rows(0)("DocumentosElectronicos"), .Rows(0)("UsarIBAN"), .Rows(0)("Activacion60"), .Rows(0)("Activacion75"), .Rows(0)("Activacion85"), .Rows(0)("ActivacionADiasPago"), .Rows(0)("BIC"), .Rows(0)("IBAN"), .Rows(0)("Juridica"), .Rows(0)("Mandato"), .Rows(0)("FechaMandato"), sMsgWeb)
                End With
                ' Replaces sMsg entirely, so messages left by the dependency imports are lost once
                ' the customer itself saves cleanly.
                sMsg = sMsgWeb
            ElseIf sMsgWeb <> "" Then
                sMsg = sMsgWeb
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        ' The early Return False exits always leave a non-empty sMsg, so they agree with this
        ' rule.
        Return sMsg = ""

    End Function
#End Region

End Class
