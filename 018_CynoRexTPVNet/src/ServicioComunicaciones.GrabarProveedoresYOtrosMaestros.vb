' Pulls master records (suppliers, per-article alternative suppliers, transport agencies, account
' concepts, departments, assorted addresses and currencies) from the remote web service and writes
' each into the matching local table. Every Grabar function follows the same path: fetch one
' record through Aplicacion.WS for the current office client, copy its first table, query the
' local table by key to choose insert or update, then hand the first row's fields and that flag to
' an AltaModificacion routine. Service and write errors come back in sError and end up in the
' ByRef sMsg, and the Boolean result is True only when sMsg is empty at the end. A supplier's
' payment method is created locally before the supplier itself, and a new alternative-supplier row
' is written only when its supplier already exists locally, so suppliers should be synchronised
' before their alternative rows.
Imports CynoRex.TPV.Net.Clases
Imports System.Net.Mail
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports SkinTpvNetVerdeNET

Partial Public Class ServicioComunicaciones


#Region "Maestros"
    ''' <summary>
    ''' Synchronises one supplier by code, first making sure its payment method exists locally so
    ''' the supplier row can refer to it. Returns True when sMsg ends empty.
    ''' </summary>
    Shared Function GrabarProveedores(ByVal Proveedor As Integer, ByRef sMsg As String) As Boolean

        ' Collects errors reported by the web service call and by the local write; it is copied
        ' into sMsg once the work finishes.
        Dim sError As String = ""
        Try

            ' Only the first table of the returned DataSet is used, and only its first row is read
            ' further down. If the service hands back no DataSet or no table, reading it throws,
            ' and the Catch below turns the exception message into sMsg.
            Dim tabProveedor As DataTable = Aplicacion.WS.ObtenerProveedor(Aplicacion.iOfficeClienteID, Proveedor, sError).Tables(0).Copy

            If tabProveedor IsNot Nothing AndAlso tabProveedor.Rows.Count > 0 Then

                With tabProveedor

                    Dim tabExiste As DataTable
                    Dim tabFormaDePago As DataTable

                    ' Local lookup by supplier code. No rows (or Nothing) later becomes the True
                    ' "insert" flag for AltaModificacionProveedores; any row means update.
                    tabExiste = VGSQL.ExecuteSQL2DT("SELECT * FROM Proveedores WHERE CodigoDeProveedor= " & Proveedor)

                    ' The payment method is checked only when the remote value is neither DBNull
                    ' nor an empty string; otherwise the supplier is written without this step.
                    If Not .Rows(0)!FormaDePago Is DBNull.Value AndAlso .Rows(0)!FormaDePago <> "" Then

                        ' Single quotes are doubled so a value such as Pago 30' becomes the
                        ' literal N'Pago 30''', and the N prefix keeps it a Unicode literal.
                        tabFormaDePago = VGSQL.ExecuteSQL2DT("SELECT * FROM FormasDePago WHERE FormaDePago=N'" & Replace(.Rows(0)!FormaDePago, "'", "''") & "'")

                        If tabFormaDePago Is Nothing OrElse tabFormaDePago.Rows.Count = 0 Then
                            ' GrabarFormaDePago's Boolean result is not used here; whether it
                            ' worked is judged by querying the table again just below.
                            GrabarFormaDePago(.Rows(0)!FormaDePago, sMsg)
                        End If

                        ' Re-reads the payment method after the attempted creation, so the
                        ' supplier is written only if the method is now really present locally.
                        tabFormaDePago = VGSQL.ExecuteSQL2DT("SELECT * FROM FormasDePago WHERE FormaDePago=N'" & Replace(.Rows(0)!FormaDePago, "'", "''") & "'")

                        If tabFormaDePago Is Nothing OrElse tabFormaDePago.Rows.Count = 0 Then
                            ' Appends to whatever sMsg already holds and returns False at once, so
                            ' the supplier is neither inserted nor updated.
                            sMsg = sMsg & "   No se ha podido dar de alta la forma de pago: " & .Rows(0)!FormaDePago & " para el proveedor: " & .Rows(0)!CodigoDeProveedor
                            Return False
                        End If

                    End If

                    ' First argument True means insert, False means update. Every remaining
                    ' argument is taken straight from the first remote row, so DBNull values are
                    ' passed on as they are and the column order must match the parameter order of
                    ' AltaModificacionProveedores.
                    AltaModificacionProveedores(tabExiste Is Nothing OrElse tabExiste.Rows.Count = 0, _
                                                .Rows(0)!CodigoDeProveedor, _
                                                .Rows(0)!Nombre, _
                                                .Rows(0)!RazonSocial, _
                                                .Rows(0)!Domicilio, _
                                                .Rows(0)!Poblacion, _
                                                .Rows(0)!CodigoPostal, _
                                                .Rows(0)!CIF, _
                                                .Rows(0)!Importacion, _
                                                .Rows(0)!Telefono1, _
                                                .Rows(0)!Telefono2, _
                                                .Rows(0)!Fax, _
                                                .Rows(0)!BancoPrevistoParaPago, _
                                                .Rows(0)!FormaDePago, _
                                                .Rows(0)!DiaDePago1, _
                                                .Rows(0)!DiaDePago2, _
                                                .Rows(0)!CodigoDeClienteSegunProveedor, _
                                                .Rows(0)!DtoComercial1, _
                                                .Rows(0)!DescuentoPp, _
                                                .Rows(0)!Portes, _
                                                .Rows(0)!PorIrpf, _
                                                .Rows(0)!Observaciones, _
                                                .Rows(0)!ImportePedidoMinimo, _
                                                .Rows(0)!ObservacionesEnPedido, _
                                                .Rows(0)!CodigoArticuloDelProveedor, _
                                                .Rows(0)!CuentaContable, _
                                                .Rows(0)!CuentaContableCompras, _
                                                .Rows(0)!CuentaContableCartera, _
                                                .Rows(0)!Web, _
                                                .Rows(0)!Email1, _
                                                .Rows(0)!Email2, _
                                                .Rows(0)!Intracomunitario, _
                                                .Rows(0)!FechaAlta, _
                                                .Rows(0)!NumeroDeCuentaCorriente, _
                                                .Rows(0)!Divisa, _
                                                .Rows(0)!Serie, _
                                                .Rows(0)!Pais, _
                                                .Rows(0)!Provincia, _
                                                .Rows(0)!Zona, _
                                                .Rows(0)!FechaBaja, _
                                                .Rows(0)!ProveedorObsoleto, _
                                                .Rows(0)!TipoIva, _
                                                .Rows(0)!Fecha1, _
                                                .Rows(0)!Fecha2, _
                                                .Rows(0)!Fecha3, _
                                                .Rows(0)!Observaciones1, _
                                                .Rows(0)!Observaciones2, _
                                                .Rows(0)!Observaciones3, _
                                                .Rows(0)!Nombre1, _
                                                .Rows(0)!Nombre2, _
                                                .Rows(0)!Nombre3, _
                                                .Rows(0)!NombreEx1, _
                                                .Rows(0)!NombreEx2, _
                                                .Rows(0)!Numerador1, _
                                                .Rows(0)!Numerador2, _
                                                .Rows(0)!Numerador3, _
                                                .Rows(0)!Acumulado1, _
                                                .Rows(0)!Acumulado2, _
                                                .Rows(0)!Acumulado3, _
                                                .Rows(0)!Acreedor, _
                                                .Rows(0)!CentroCoste, _
                                                .Rows(0)!Programa, _
                                                .Rows(0)!IncluirRecargosEnCostes, _
                                                .Rows(0)!Nacional, _
                                                .Rows(0)!DtoComercial2, _
                                                .Rows(0)!MostrarNotaDocumento, _
                                                .Rows(0)!DiasDeAprovisionamiento, _
                                                .Rows(0)!TipoIRPF, _
                                                .Rows(0)!RecargoMargen, _
                                                .Rows(0)!TipoIrpfEmpresa, _
                                                .Rows(0)!IncluirEnGeneracionPedidos, _
                                                .Rows(0)!AEAT_NIFRepresentanteLegal, _
                                                .Rows(0)!AEAT_TipoDocIdentificativo, _
                                                .Rows(0)!AEAT_ClaveOperacion, _
                                                .Rows(0)!AECOC, _
                                                .Rows(0)!DocumentosElectronicos, _
                                                .Rows(0)!AlbaranValorado, _
                                                .Rows(0)!Activacion60, _
                                                .Rows(0)!Activacion75, _
                                                .Rows(0)!Activacion85, _
                                                .Rows(0)!ActivacionADiasPago, _
                                                .Rows(0)!UsarIBAN, _
                                                .Rows(0)!BIC, _
                                                .Rows(0)!ProveedorGenerico, _
                                                .Rows(0)!PermitirComprasDeTiendas, _
                                                sError)

                End With

                ' Overwrites sMsg with the write result. Any text GrabarFormaDePago put into sMsg
                ' earlier is dropped here when the supplier is then written.
                sMsg = sError

            Else

                ' When the service returns no rows and no error, sMsg keeps the value the caller
                ' passed in. With an empty input the missing supplier counts as success.
                If sError <> "" Then
                    sMsg = sError
                End If

            End If

        Catch ex As Exception
            ' Any exception, from the service call, a missing column or a failed conversion,
            ' becomes the message and makes the function return False.
            sMsg = ex.Message
        End Try

        ' The result depends only on sMsg being empty, not on any return value from the called
        ' routines.
        Return sMsg = ""

    End Function

    ''' <summary>
    ''' Synchronises one alternative-supplier entry, keyed by supplier and article, and writes it
    ''' only after checking its supplier exists locally when the entry is new.
    ''' </summary>
    Shared Function GrabarProveedoresAlternativos(ByVal Proveedor As Integer, ByVal sArticulo As String, ByRef sMsg As String) As Boolean

        Dim sError As String = ""

        ' Stays True unless a new entry's supplier is missing locally, in which case nothing is
        ' written.
        Dim bContinuar As Boolean = True

        Try

            ' A pipe in the article code is replaced by a slash before both the service call and
            ' the local lookup, so A|1 is searched as A/1.
            sArticulo = Replace(sArticulo, "|", "/")

            ' Same single-row fetch pattern as the supplier method. A missing DataSet or table
            ' throws into the Catch.
            Dim tabProveedorAlternativo As DataTable = Aplicacion.WS.ObtenerProveedorAlternativo(Aplicacion.iOfficeClienteID, Proveedor, sArticulo, sError).Tables(0).Copy

            If tabProveedorAlternativo IsNot Nothing AndAlso tabProveedorAlternativo.Rows.Count > 0 Then

                With tabProveedorAlternativo

                    Dim tabExiste As DataTable
                    Dim tabProveedores As DataTable

                    ' Existence is checked on the supplier and article pair, using the already
                    ' rewritten article code.
                    tabExiste = VGSQL.ExecuteSQL2DT("SELECT * FROM ProveedoresAlternativos WHERE Proveedor=" & Proveedor & " AND CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'")

                    ' The supplier check runs only for inserts; an existing entry is updated
                    ' without it.
                    If tabExiste Is Nothing OrElse tabExiste.Rows.Count = 0 Then

                        ' Uses the supplier value from the remote row, not the Proveedor
                        ' parameter, to find the parent supplier locally.
                        tabProveedores = VGSQL.ExecuteSQL2DT("SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & .Rows(0)!Proveedor)

                        If tabProveedores Is Nothing OrElse tabProveedores.Rows.Count = 0 Then
                            bContinuar = False
                        End If

                    End If

                    ' When the write is skipped, sError stays empty, so sMsg becomes empty below
                    ' and the function returns True with no message.
                    If bContinuar Then

                        ' The article code written is the remote row's CodigoDeArticulo, not the
                        ' rewritten sArticulo. The first argument again selects insert when the
                        ' local lookup found no row.
                        AltaModificacionProveedoresAlternativos(tabExiste Is Nothing OrElse tabExiste.Rows.Count = 0, .Rows(0)!CodigoDeArticulo, .Rows(0)!Proveedor, .Rows(0)!Precio, .Rows(0)!Fecha, .Rows(0)!Observaciones, .Rows(0)!CodigoArticuloDelProveedor, .Rows(0)!Modelo, .Rows(0)!Color, .Rows(0)!Talla, .Rows(0)!PrecioCosteReal, .Rows(0)!Dto, .Rows(0)!ImporteGastos, .Rows(0)!FechaInicioOferta, .Rows(0)!FechaFinOferta, .Rows(0)!BloquearPrecio, .Rows(0)!FijarPrecio, .Rows(0)!IdOferta, .Rows(0)!DtoCascada, .Rows(0)!EsOferta, sError)

                    End If

                End With

                ' Replaces any previous sMsg content with the write result.
                sMsg = sError

            Else

                ' No remote row and no error leaves the caller's sMsg untouched.
                If sError <> "" Then
                    sMsg = sError
                End If

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        ' True exactly when sMsg is empty after the steps above.
        Return sMsg = ""

    End Function

    ''' <summary>
    ''' Synchronises one transport agency by its code. No other master record is checked first.
    ''' </summary>
    Shared Function GrabarAgenciasDeTransporte(ByVal sAgencia As String, ByRef sMsg As String) As Boolean
        Dim sError As String = ""

        Try

            ' Fetches the agency for the current office client, and only the first row is used.
            Dim tabAgenciasDeTransporte As DataTable = Aplicacion.WS.ObtenerAgenciaDeTransporte(Aplicacion.iOfficeClienteID, sAgencia, sError).Tables(0).Copy

            If tabAgenciasDeTransporte IsNot Nothing AndAlso tabAgenciasDeTransporte.Rows.Count > 0 Then
                Dim tabExiste As DataTable

                ' Local key is the agency code with single quotes doubled. The literal here has no
                ' N prefix, unlike the supplier queries.
                tabExiste = VGSQL.ExecuteSQL2DT("SELECT * FROM AgenciasDeTransporte WHERE AgenciaDeTransporte='" & Replace(sAgencia, "'", "''") & "'")

                With tabAgenciasDeTransporte
                    ' The insert/update flag comes from the lookup. The remaining values are
                    ' passed positionally from the remote row, ending with sError for the write
                    ' result.
                    AltaModificacionAgenciaDeTransporte(tabExiste Is Nothing OrElse tabExiste.Rows.Count = 0, _
                                                        .Rows(0)!AgenciaDeTransporte, _
                                                        .Rows(0)!NombreDeLaAgencia, _
                                                        .Rows(0)!RazonSocial, _
                                                        .Rows(0)!Domicilio, _
                                                        .Rows(0)!Poblacion, _
                                                        .Rows(0)!CodigoPostal, _
                                                        .Rows(0)!Telefono1, _
                                                        .Rows(0)!Telefono2, _
                                                        .Rows(0)!Fax, _
                                                        .Rows(0)!Web, _
                                                        .Rows(0)!Email, _
                                                        sError)

                End With

                ' sError from the write becomes the outcome message.
                sMsg = sError

            Else

                ' With no row and no service error, the function leaves sMsg as received and
                ' returns based on it.
                If sError <> "" Then
                    sMsg = sError
                End If
            End If


        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""

    End Function

    ''' <summary>
    ''' Synchronises one accounting concept, identified by IdConcepto, between the service and the
    ''' local ConceptosCuentas table.
    ''' </summary>
    Shared Function GrabarConceptosCuentas(ByVal sConcepto As String, ByRef sMsg As String) As Boolean

        Dim sError As String = ""

        Try

            ' The concept text is passed to the service unchanged. Only the first row of the first
            ' table matters.
            Dim tabConceptosCuentas As DataTable = Aplicacion.WS.ObtenerConceptoCuenta(Aplicacion.iOfficeClienteID, sConcepto, sError).Tables(0).Copy

            If tabConceptosCuentas IsNot Nothing AndAlso tabConceptosCuentas.Rows.Count > 0 Then
                Dim tabExiste As DataTable

                ' Existence test on IdConcepto, with quotes doubled for the string literal.
                tabExiste = VGSQL.ExecuteSQL2DT("SELECT * FROM ConceptosCuentas WHERE IdConcepto='" & Replace(sConcepto, "'", "''") & "'")

                With tabConceptosCuentas
                    ' Insert when the lookup found nothing, otherwise update. Debit and credit
                    ' accounts and the table, field and value columns are copied as they come.
                    AltaModificacionConceptoCuenta(tabExiste Is Nothing OrElse tabExiste.Rows.Count = 0, _
                                                   .Rows(0)!IdConcepto, _
                                                   .Rows(0)!Descripcion, _
                                                   .Rows(0)!CuentaDebe, _
                                                   .Rows(0)!CuentaHaber, _
                                                   .Rows(0)!Tabla, _
                                                   .Rows(0)!Campo, _
                                                   .Rows(0)!Valor, _
                                                   .Rows(0)!Asiento, _
                                                   .Rows(0)!Apunte, _
                                                   .Rows(0)!Cobros, _
                                                   .Rows(0)!Pagos, _
                                                   .Rows(0)!Modificable, _
                                                   .Rows(0)!CodigoConcepto, _
                                                   .Rows(0)!DescripcionAbreviada, _
                                                   sError)

                End With

                ' The write's error text, empty on success, becomes sMsg.
                sMsg = sError

            Else

                ' Keeps the caller's sMsg when the service found nothing and reported no error.
                If sError <> "" Then
                    sMsg = sError
                End If

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""

    End Function


    ''' <summary>
    ''' Synchronises one department, whose only stored field is its description, which also serves
    ''' as the key.
    ''' </summary>
    Shared Function GrabarDepartamentos(ByVal sDepartamento As String, ByRef sMsg As String) As Boolean

        Dim sError As String = ""

        Try

            ' Requests the department by description from the service.
            Dim tabDepartamentos As DataTable = Aplicacion.WS.ObtenerDepartamento(Aplicacion.iOfficeClienteID, sDepartamento, sError).Tables(0).Copy

            If tabDepartamentos IsNot Nothing AndAlso tabDepartamentos.Rows.Count > 0 Then

                Dim tabExiste As DataTable

                ' Lookup by Descripcion. When it matches, the update passes the same description
                ' back, so the row's key value does not change.
                tabExiste = VGSQL.ExecuteSQL2DT("SELECT * FROM Departamentos WHERE Descripcion='" & Replace(sDepartamento, "'", "''") & "'")

                With tabDepartamentos
                    ' The only data passed is the description plus the insert/update flag.
                    AltaModificacionDepartamento(tabExiste Is Nothing OrElse tabExiste.Rows.Count = 0, _
                                                .Rows(0)!Descripcion, _
                                                sError)

                End With

                ' sMsg takes the write result.
                sMsg = sError

            Else

                ' No remote row and no error leaves sMsg as passed in.
                If sError <> "" Then
                    sMsg = sError
                End If

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""

    End Function

    ''' <summary>
    ''' Synchronises one address record identified by a numeric Id that arrives as a string.
    ''' </summary>
    Shared Function GrabarDireccionesVarias(ByVal sId As String, ByRef sMsg As String) As Boolean

        Dim sError As String = ""

        Try

            ' CInt throws on a non-numeric Id such as abc, before the service is called, and the
            ' Catch reports that message.
            Dim tabDireccionesVarias As DataTable = Aplicacion.WS.ObtenerDireccionesVarias(Aplicacion.iOfficeClienteID, CInt(sId), sError).Tables(0).Copy

            If tabDireccionesVarias IsNot Nothing AndAlso tabDireccionesVarias.Rows.Count > 0 Then

                Dim tabExiste As DataTable

                ' The local lookup compares Id against a quoted string rather than the converted
                ' integer.
                tabExiste = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesVarias WHERE Id='" & Replace(sId, "'", "''") & "'")

                With tabDireccionesVarias

                    ' Id is passed among the other fields rather than first, so the argument order
                    ' must follow the AltaModificacionDireccionesVarias parameter list exactly.
                    AltaModificacionDireccionesVarias(tabExiste Is Nothing OrElse tabExiste.Rows.Count = 0, _
                                                      .Rows(0)!Nombre, _
                                                      .Rows(0)!Domicilio, _
                                                      .Rows(0)!CodigoPostal, _
                                                      .Rows(0)!Poblacion, _
                                                      .Rows(0)!Telefono1, _
                                                      .Rows(0)!Movil, _
                                                      .Rows(0)!Fax, _
                                                      .Rows(0)!Empresa, _
                                                      .Rows(0)!Email, _
                                                      .Rows(0)!Observaciones, _
                                                      .Rows(0)!Pais, _
                                                      .Rows(0)!Tipo, _
                                                      .Rows(0)!ValorTipo, _
                                                      .Rows(0)!ValorTipoT, _
                                                      .Rows(0)!EsBase, _
                                                      .Rows(0)!Id, _
                                                      .Rows(0)!Provincia, _
                                                      .Rows(0)!Zona, _
                                                      .Rows(0)!Departamento, _
                                                      sError)

                End With

                ' The write's error text becomes sMsg.
                sMsg = sError

            Else

                ' With no remote row and no error, sMsg stays as the caller supplied it.
                If sError <> "" Then
                    sMsg = sError
                End If

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""

    End Function

    ''' <summary>
    ''' Synchronises one currency by its code, including its exchange rate, base, rounding and
    ''' last-change date.
    ''' </summary>
    Shared Function GrabarDivisas(ByVal sDivisa As String, ByRef sMsg As String) As Boolean

        Dim sError As String = ""

        Try

            ' Fetches the currency for the current office client, and only the first row is used.
            Dim tabDivisa As DataTable = Aplicacion.WS.ObtenerDivisa(Aplicacion.iOfficeClienteID, sDivisa, sError).Tables(0).Copy

            If tabDivisa IsNot Nothing AndAlso tabDivisa.Rows.Count > 0 Then

                Dim tabExiste As DataTable

                ' Lookup by currency code, with quotes doubled and no N prefix.
                tabExiste = VGSQL.ExecuteSQL2DT("SELECT * FROM Divisas WHERE Divisa='" & Replace(sDivisa, "'", "''") & "'")

                With tabDivisa
                    ' Insert when the code is not found locally, otherwise update. The rate fields
                    ' are passed as raw row values.
                    AltaModificacionDivisa(tabExiste Is Nothing OrElse tabExiste.Rows.Count = 0, _
                                           .Rows(0)!Divisa, _
                                           .Rows(0)!NombreDivisa, _
                                           .Rows(0)!Bandera, _
                                           .Rows(0)!BaseCambio, _
                                           .Rows(0)!Cambio, _
                                           .Rows(0)!RedondeoImporte, _
                                           .Rows(0)!FechaUltimoCambio, _
                                           .Rows(0)!Comunitaria, _
                                           sError)

                End With

                ' sMsg becomes the write result, empty on success.
                sMsg = sError

            Else

                ' A missing remote currency with no service error leaves sMsg unchanged.
                If sError <> "" Then
                    sMsg = sError
                End If

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        ' Success is judged only by sMsg being empty, as in the other functions here.
        Return sMsg = ""

    End Function


#End Region

End Class
