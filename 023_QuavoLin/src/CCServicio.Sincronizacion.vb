' Pulls the shop's pending changes from a central web service and replays them into the local
' database, one row at a time. The shop's last applied date is read first. Then either every
' change since that date is fetched, or the list left over from an earlier stopped run is resumed.
' That list is kept in the shared dttOperaciones. Each row is dispatched on its table name, either
' to a delete built from its key fields or to a matching Grabar routine, and the stored date moves
' forward after each row that succeeds. Processing stops at the first failing row, which is
' reported back to the service. Applied rows are then dropped from the list, and the CRM and
' promotion refreshes run only once the list is empty. CampoSql, TextoSql and NumeroSql quote the
' field names and values used in the delete WHERE clauses.
Imports System.Data.SqlServerCe
Imports QuavoLin.Aplicacion
Imports System.Net.Mail

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase

#Region " FUNCIONES PARTICULARES "

#Region " SINCRONIZACION "

    ''' <summary>
    ''' Applies one batch of central changes to the local store. A non-empty sForzarFecha replaces
    ''' the stored date, so the service is asked for everything changed since that date instead.
    ''' Every early exit and error path shown sets blnProcesando to False; the normal end of the
    ''' method does not touch it.
    ''' </summary>
    Private Shared Sub SincronizarConLaBaseDeCentral(Optional ByVal sForzarFecha As String = "")

        ' Last WHERE text built. It is not cleared per row, so for an upsert row of a single-key
        ' text table it still holds the text of an earlier delete when an error is logged.
        Dim sWhere As String

        ' Dataset returned by the service; only its first table is used.
        Dim oDS As DataSet
        ' Date the fetch starts from, kept as text and parsed with CDate and IsDate.
        Dim sFechaUltimaIncorporacion As String
        ' Table name of the current row, despite the prefix it holds a String.
        Dim oTabla As String
        ' Filled by the fetch, the Grabar routines and EliminarDatos; an empty string after a call
        ' is taken as success.
        Dim sError As String = ""
        ' Starts as the current time, used as the fallback start date, and later reused to carry
        ' each row date written back with SincronizacionOK.
        Dim sFechaAHora As String = CStr(Now)
        ' Passed empty to the fetch call and not read afterwards.
        Dim sSql As String

        ' Loop index kept after the loop. A VB For leaves it at Rows.Count when all rows finish,
        ' or at the failing row index after Exit For. The removal loops use it as the count of
        ' applied rows.
        Dim jjj As Integer

        ' True when an earlier list is being resumed, which skips adding the Error column that
        ' list already has.
        Dim bContinuar As Boolean = False
        ' Counter for the loops that drop applied rows from the head of dttOperaciones.
        Dim iContadorAntes As Integer = 0
        Dim oColumna As DataColumn
        ' Receives only rows that carry an error text, to be sent back to the service.
        Dim dttErrores As DataTable

        ' Any exception while loading the shop or fetching ends the whole run here, with nothing
        ' applied.
        Try

            'Contador cambios de precios

            iContadorCambiosDePrecios = 0
            ' Both ends of this range are read at the end of the method, when the counter is above
            ' zero, to fill FechaDesde and FechaHasta of the price change message.
            sFechaDesdeCambiosDePrecios = ""
            sFechaHastaCambiosDePrecios = ""

            ' Loads the local row for shop number Tienda. Every later step reads Rows(0), so if
            ' the shop is missing the next access throws and the Catch below ends the run.
            dttTienda = ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & Tienda)
            ' The till's Grabar* read the till's shop, loaded as the till's start loads it.
            CynoRex.TPV.Net.Aplicacion.CargarDatosTienda()

            ' Start date fallback chain: a NULL, a value that is not a date, or an empty text all
            ' fall back to the current time. For example, a shop with NULL starts at now, so the
            ' first run only asks for changes made from now on.
            If dttTienda.Rows(0).Item("FechaUltimaIncorporacion") Is System.DBNull.Value Then
                sFechaUltimaIncorporacion = sFechaAHora
            Else
                If Not IsDate(dttTienda.Rows(0).Item("FechaUltimaIncorporacion")) Then
                    sFechaUltimaIncorporacion = sFechaAHora
                Else
                    If dttTienda.Rows(0).Item("FechaUltimaIncorporacion").ToString = "" Then
                        sFechaUltimaIncorporacion = sFechaAHora
                    Else
                        ' A valid stored date is used as is; the fetch formats it again below.
                        sFechaUltimaIncorporacion = dttTienda.Rows(0).Item("FechaUltimaIncorporacion")
                    End If
                End If
            End If

            ' A forced date overrides every case above, including a valid stored date.
            If sForzarFecha <> "" Then sFechaUltimaIncorporacion = sForzarFecha

            sSql = ""

            ' Only a forced date can fail this check. For example, sForzarFecha "abc" ends the run
            ' without contacting the service.
            If Not IsDate(sFechaUltimaIncorporacion) Then
                blnProcesando = False
                Exit Sub
            End If

            ' Raised before the fetch, since that call returns the whole change set in one
            ' response.
            oweb.Timeout = 3600000

            'Obtengo los datos a sincronizar...o continuo con los ya obtenidos
            If dttOperaciones Is Nothing OrElse dttOperaciones.Rows.Count = 0 Then

                ' The date is sent as dd/MM/yyyy HH:mm:ss whatever the local culture. When the
                ' call returns Nothing, the text left in sError is logged below.
                oDS = oweb.ObtenerDatosSincronizar(oAplicacion.IdClienteSydeRel, Format(CDate(sFechaUltimaIncorporacion), "dd/MM/yyyy HH:mm:ss"), dttTienda.Rows(0).Item("NumeroDeTienda"), sSql, sError)

                If Not oDS Is Nothing Then

                    'Convierto fechas en función de la diferencia horaria
                    AdjustDSTimeZone(oDS)

                    ' Copy detaches the list from oDS. It lives in the shared field, so rows left
                    ' unapplied survive until the next call.
                    dttOperaciones = oDS.Tables(0).Copy

                    ' No changes since the start date: the stored date is left as it was and the
                    ' run ends.
                    If dttOperaciones Is Nothing OrElse dttOperaciones.Rows.Count = 0 Then
                        If oAplicacion.LogExtendido Then
                            EscribeLog(Now & "   Sin datos para sincronizar " & " (" & Format(CDate(sFechaUltimaIncorporacion), "dd/MM/yyyy HH:mm:ss") & ")")
                        End If
                        blnProcesando = False
                        Exit Sub
                    End If

                Else

                    ' A failed fetch leaves dttOperaciones empty, so the next run fetches again
                    ' from the same stored date.
                    EscribeLog(Now & "   Error obteniendo datos sincronizar: " & sError)
                    blnProcesando = False
                    Exit Sub

                End If

            Else
                ' Resuming: no new fetch is made. Changes on the central side after the earlier
                ' fetch wait until this list is drained. Its first row is the one that stopped the
                ' previous run.
                bContinuar = True
                EscribeLog(Now & "   Continuar sincronizacion")
            End If

        Catch ex As Exception
            ' Unlike the other entries, this one logs only the time of day.
            EscribeLog(Now.TimeOfDay.ToString & "   Error ObtenerDatosSincronizar: " & ex.Message)
            blnProcesando = False
            Exit Sub
        End Try

        ' A fresh list gets an Error column. A resumed list keeps the one it was given the first
        ' time, and a failure to add is swallowed.
        If Not bContinuar Then

            'añado la columna para los errores que pudieran producirse
            Try
                oColumna = New DataColumn
                oColumna.DataType = System.Type.GetType("System.String")
                oColumna.ColumnName = "Error"
                ' Default "" means the later Select("Error <> ''") matches only rows that were
                ' given an error text.
                oColumna.DefaultValue = ""
                dttOperaciones.Columns.Add(oColumna)
            Catch ex As Exception

            End Try

        End If

        sWhere = ""
        oTabla = ""
        ' Used only for extended logging, to log a line whenever the table name changes.
        Dim oTablaAnterior As String = ""
        ' Set by Promociones, PromocionesEscalado and Tiendas upserts. It makes
        ' ActualizarPromociones run once the list is drained.
        Dim bFinPromociones As Boolean = False
        ' Set by TpvCrm upserts, which apply nothing themselves. It makes ActualizarCRM run once
        ' the list is drained.
        Dim bCrm As Boolean = False

        With dttOperaciones

            ' An exception anywhere in the loop, such as a key with fewer parts than expected, is
            ' handled by the Catch below. That Catch keeps the row that threw and every row after
            ' it.
            Try

                ' Logged on every run, resumed or fresh, together with the start date.
                EscribeLog(Now & "   Registros a sincronizar: " & .Rows.Count & " (" & Format(CDate(sFechaUltimaIncorporacion), "dd/MM/yyyy HH:mm:ss") & ")")

                ' Rows are applied in the order received. The stored date is overwritten with each
                ' successful row's FechaUltimaModificacion, so the last applied row decides where
                ' the next fetch starts.
                For jjj = 0 To .Rows.Count - 1

                    ' Reset per row, so only the current row's call decides success.
                    sError = ""

                    oTabla = .Rows(jjj).Item("Tabla")

                    If oAplicacion.LogExtendido Then
                        ' With extended logging, a line is written every 100 rows and whenever the
                        ' table changes. For example, 250 Articulos rows log at 0, 100 and 200.
                        If jjj Mod 100 = 0 Then
                            EscribeLog(Now & "   contador: " & jjj & "   --> Tabla: " & oTabla)
                            oTablaAnterior = oTabla
                        Else
                            If jjj > 0 Then
                                If oTablaAnterior <> oTabla Then
                                    oTablaAnterior = oTabla
                                    EscribeLog(Now & "   contador: " & jjj & "   --> Tabla: " & oTabla)
                                End If
                            End If
                        End If
                    End If

                    'FUNCIONES PARA ENVIAR DATOS AL CLIENTE
                    'Tablas con clave Id numerico
                    Select Case oTabla
                        ' Tables keyed by one text code. A delete builds [Field]=N'code', with an
                        ' N prefix for a Unicode literal. For example, CampoClave Id and Codigo 12
                        ' give [Id]=N'12'. Any other action passes Codigo to the table's Grabar
                        ' routine.
                        Case "ArticulosModelo", "Articulos", "CodigosDeBarras", "TiposDeTarifa", "Promociones", "PromocionesEscalado", "ClientesPreciosEscalado", "Colores", "Fabricantes", _
                             "FamiliasDeArticulos", "FormasDePago", "IvaEmpresa", "Modistas", "SeriesDocumentos", "Tallas", "TiposDeDocumento", "TiposDeCliente", "TiposDeDesglose", "TiposMovimientoAlmacen", "Zonas", "TiposDeReparto", _
                             "PerfilesTienda", "PerfilesCaja", "TpvTareas", "AgenciasDeTransporte", "ConceptosCuentas", _
                             "Departamentos", "DireccionesVarias", "Divisas", "Idiomas", "Grupos", "Paises", "Provincias", "Usuarios", "Tareas", _
                             "Temporadas", "ProcesosEspeciales", "Secciones"

                            ' Accion "D" means delete; every other value is treated as insert or
                            ' update.
                            If .Rows(jjj).Item("Accion") = "D" Then
                                sWhere = CampoSql(.Rows(jjj).Item("CampoClave")) & "=N" & TextoSql(.Rows(jjj).Item("Codigo"))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)
                            Else

                                Select Case oTabla
                                    Case "ArticulosModelo"
                                        ' Each Grabar routine receives the single code and reports
                                        ' failure through sError, which is checked after the
                                        ' Select.
                                        GrabarArticulosModelo(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Articulos"
                                        GrabarArticulos(.Rows(jjj).Item("Codigo"), sError)
                                    Case "CodigosDeBarras"
                                        GrabarCodigosDeBarras(.Rows(jjj).Item("Codigo"), sError)
                                    Case "TiposDeTarifa"
                                        GrabarTipoTarifa(.Rows(jjj).Item("Codigo"), sError)
                                        'cambio en el 1.12.9
                                    Case "Promociones"
                                        ' Promotion rows set bFinPromociones, so the promotion
                                        ' refresh runs at the end.
                                        GrabarPromociones(.Rows(jjj).Item("Codigo"), sError)
                                        bFinPromociones = True
                                    Case "PromocionesEscalado"
                                        GrabarPromocionesEscalado(.Rows(jjj).Item("Codigo"), sError)
                                        bFinPromociones = True
                                    Case "ClientesPreciosEscalado"
                                        GrabarClientesPreciosEscalado(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Colores"
                                        GrabarColores(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Fabricantes"
                                        GrabarFabricante(.Rows(jjj).Item("Codigo"), sError)
                                    Case "FamiliasDeArticulos"
                                        GrabarFamilia(.Rows(jjj).Item("Codigo"), sError)
                                    Case "FormasDePago"
                                        GrabarFormaDePago(.Rows(jjj).Item("Codigo"), sError)
                                    Case "IvaEmpresa"
                                        GrabarIvaEmpresa(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Modistas"
                                        GrabarModista(.Rows(jjj).Item("Codigo"), sError)
                                    Case "SeriesDocumentos"
                                        GrabarSeriesDocumentos(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Tallas"
                                        GrabarTallas(.Rows(jjj).Item("Codigo"), sError)
                                    Case "TiposDeDocumento"
                                        GrabarTiposDeDocumento(.Rows(jjj).Item("Codigo"), sError)
                                    Case "TiposDeCliente"
                                        GrabarTiposDeCliente(.Rows(jjj).Item("Codigo"), sError)
                                    Case "TiposDeDesglose"
                                        GrabarTiposDeDesglose(.Rows(jjj).Item("Codigo"), sError)
                                    Case "TiposMovimientoAlmacen"
                                        GrabarTiposDeMovimientoAlmacen(.Rows(jjj).Item("Codigo"), sError)
                                    Case "TiposDeReparto"
                                        GrabarTiposDeReparto(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Zonas"
                                        GrabarZona(.Rows(jjj).Item("Codigo"), sError)
                                    Case "PerfilesTienda"
                                        GrabarPerfilesTienda(.Rows(jjj).Item("Codigo"), sError)
                                    Case "PerfilesCaja"
                                        GrabarPerfilesCaja(.Rows(jjj).Item("Codigo"), sError)
                                    Case "TpvTareas"
                                        GrabarTpvTareas(.Rows(jjj).Item("Codigo"), sError)
                                    Case "AgenciasDeTransporte"
                                        GrabarAgenciasDeTransporte(.Rows(jjj).Item("Codigo"), sError)
                                    Case "ConceptosCuentas"
                                        GrabarConceptosCuentas(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Departamentos"
                                        GrabarDepartamentos(.Rows(jjj).Item("Codigo"), sError)
                                    Case "DireccionesVarias"
                                        GrabarDireccionesVarias(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Divisas"
                                        GrabarDivisas(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Idiomas"
                                        GrabarIdiomas(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Grupos"
                                        GrabarGrupos(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Paises"
                                        GrabarPaises(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Provincias"
                                        GrabarProvincias(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Usuarios"
                                        GrabarUsuarios(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Tareas"
                                        GrabarTareas(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Temporadas"
                                        GrabarTemporadas(.Rows(jjj).Item("Codigo"), sError)
                                    Case "ProcesosEspeciales"
                                        GrabarProcesosEspeciales(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Secciones"
                                        GrabarSecciones(.Rows(jjj).Item("Codigo"), sError)
                                End Select

                            End If

                        ' Tables keyed by one numeric code. The WHERE is built before the branch,
                        ' so it is also set for upserts and shows in their error log lines. For
                        ' example, [Field]=500. NumeroSql quotes a code that is not a plain
                        ' number, such as A1, as 'A1'.
                        Case "Vendedores", "Clientes", "Tiendas", "Almacenes", "Proveedores", "Bancos", "Empresa"

                            sWhere = CampoSql(.Rows(jjj).Item("CampoClave")) & "=" & NumeroSql(.Rows(jjj).Item("Codigo"))
                            If .Rows(jjj).Item("Accion") = "D" Then
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)
                            Else

                                Select Case oTabla
                                    Case "Vendedores"
                                        GrabarVendedores(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Clientes"
                                        GrabarClientes(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Tiendas"
                                        GrabarTiendas(.Rows(jjj).Item("Codigo"), sError)
                                        ' A shop change also triggers the promotion refresh at the
                                        ' end.
                                        bFinPromociones = True
                                    Case "Almacenes"
                                        GrabarAlmacenes(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Proveedores"
                                        GrabarProveedores(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Bancos"
                                        GrabarBancos(.Rows(jjj).Item("Codigo"), sError)
                                    Case "Empresa"
                                        GrabarEmpresa(.Rows(jjj).Item("Codigo"), sError)
                                End Select

                            End If

                        ' Deletes split Codigo and CampoClave on a vertical bar, while upserts
                        ' split them on a slash; both keys are numeric.
                        Case "Cajas", "TiendasGrupo" 'Son claves dobles e independientes ---> 500|1   5000   
                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                ' If Codigo splits into fewer parts than the fields need, indexing
                                ' throws, and the loop Catch ends the run with this row kept.
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                ' For example, Codigo 500|1 with CampoClave A|B gives [A]=500 AND
                                ' [B]=1.
                                sWhere = CampoSql(sCampos(0)) & "=" & NumeroSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & NumeroSql(sClaves(1))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                ' Upserts pass the two slash-separated parts in order to the
                                ' Grabar routine.
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "Cajas"
                                        GrabarCajas(sClaves(0), sClaves(1), sError)
                                    Case "TiendasGrupo"
                                        GrabarTiendasGrupo(sClaves(0), sClaves(1), sError)
                                End Select

                            End If

                        ' Two keys: the first is numeric and the second is text, quoted with
                        ' TextoSql.
                        Case "TpvPermisosVendedores", "ProveedoresAlternativos", "ConceptosCuentasAlternativas", "DireccionesEnvioCliente", "TPVPerifericosCodigosDeControl", "ArticulosTienda"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & NumeroSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & TextoSql(sClaves(1))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "TpvPermisosVendedores"
                                        GrabarTpvPermisosVendedores(sClaves(0), sClaves(1), sError)
                                    Case "ProveedoresAlternativos"
                                        GrabarProveedoresAlternativos(sClaves(0), sClaves(1), sError)
                                    Case "ConceptosCuentasAlternativas"
                                        GrabarConceptosCuentasAlternativas(sClaves(0), sClaves(1), sError)
                                    Case "DireccionesEnvioCliente"
                                        GrabarDireccionesEnvioCliente(sClaves(0), sClaves(1), sError)
                                    Case "TPVPerifericosCodigosDeControl"
                                        GrabarTPVPerifericosCodigosDeControl(sClaves(0), sClaves(1), sError)
                                    Case "ArticulosTienda"
                                        GrabarArticulosTienda(sClaves(0), sClaves(1), sError)
                                End Select

                            End If

                        ' Two keys, both text, on delete; upserts pass both slash-separated parts.
                        Case "Tarifas", "ArticulosAlternativos", "ArticulosComplementarios", "ArticulosModeloAlternativos", _
                        "ArticulosModeloComplementarios", "DescripcionArticulosIdioma", "DescripcionFamiliasIdiomas", _
                        "DescripcionSubFamiliasIdiomas", "Poblaciones", "PermisosUsuarios", "PermisosGrupos", "EmpresaParametros"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & TextoSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & TextoSql(sClaves(1))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "Tarifas"
                                        GrabarTarifas(sClaves(0), sClaves(1), sError)
                                    Case "ArticulosAlternativos"
                                        GrabarArticulosAlternativos(sClaves(0), sClaves(1), sError)
                                    Case "ArticulosComplementarios"
                                        GrabarArticulosComplementarios(sClaves(0), sClaves(1), sError)
                                    Case "ArticulosModeloAlternativos"
                                        GrabarArticulosModeloAlternativos(sClaves(0), sClaves(1), sError)
                                    Case "ArticulosModeloComplementarios"
                                        GrabarArticulosModeloComplementarios(sClaves(0), sClaves(1), sError)
                                    Case "DescripcionArticulosIdioma"
                                        GrabarDescripcionArticulosIdioma(sClaves(0), sClaves(1), sError)
                                    Case "DescripcionFamiliasIdiomas"
                                        GrabarDescripcionFamiliasIdiomas(sClaves(0), sClaves(1), sError)
                                    Case "DescripcionSubFamiliasIdiomas"
                                        GrabarDescripcionSubFamiliasIdiomas(sClaves(0), sClaves(1), sError)
                                    Case "Poblaciones"
                                        GrabarPoblaciones(sClaves(0), sClaves(1), sError)
                                    Case "PermisosUsuarios"
                                        GrabarPermisosUsuarios(sClaves(0), sClaves(1), sError)
                                    Case "PermisosGrupos"
                                        GrabarPermisosGrupos(sClaves(0), sClaves(1), sError)
                                    Case "EmpresaParametros"
                                        GrabarEmpresaParametros(sClaves(0), sClaves(1), sError)
                                End Select

                            End If

                        ' Deletes split on a vertical bar, but upserts split Codigo on a double
                        ' slash and CampoClave on a single slash. Split treats the whole double
                        ' slash as one separator, so R//X gives R and X.
                        Case "ColoresDesglose", "TallasDesglose"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & TextoSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & TextoSql(sClaves(1))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "//")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "ColoresDesglose"
                                        GrabarColoresDesglose(sClaves(0), sClaves(1), sError)
                                    Case "TallasDesglose"
                                        GrabarTallasDesglose(sClaves(0), sClaves(1), sError)
                                End Select

                            End If

                        ' The first key may be empty. For example, Codigo |M1 gives ([A]='' OR [A]
                        ' IS NULL ) AND ([B]='M1'), which matches local rows that hold an empty
                        ' text or NULL there.
                        Case "Marcas", "Subfamilias", "TPVPerifericosCharset"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = "(" & CampoSql(sCampos(0)) & "=" & TextoSql(sClaves(0)) & " "
                                ' The extra OR is added only when the first key is empty, so a
                                ' non-empty key matches exact text only.
                                If sClaves(0) = "" Then sWhere = sWhere & " OR " & CampoSql(sCampos(0)) & " IS NULL "
                                sWhere = sWhere & ") AND (" & CampoSql(sCampos(1)) & "=" & TextoSql(sClaves(1)) & ")"
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")


                                Select Case oTabla
                                    Case "Marcas"
                                        GrabarMarcas(sClaves(0), sClaves(1), sError)
                                    Case "Subfamilias"
                                        GrabarSubFamilias(sClaves(0), sClaves(1), sError)
                                    Case "TPVPerifericosCharset"
                                        GrabarTPVPerifericosCharset(sClaves(0), sClaves(1), sError)
                                End Select

                            End If

                        ' Four keys: three numeric, then one text. Upserts pass all four parts to
                        ' GrabarMesas.
                        Case "Mesas"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & NumeroSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & NumeroSql(sClaves(1)) & " AND " & CampoSql(sCampos(2)) & "=" & NumeroSql(sClaves(2)) & " AND " & CampoSql(sCampos(3)) & "=" & TextoSql(sClaves(3))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "Mesas"
                                        GrabarMesas(sClaves(0), sClaves(1), sClaves(2), sClaves(3), sError)
                                End Select

                            End If

                        ' Three numeric keys on delete; upserts pass three parts.
                        Case "TPVPerifericos" 'Siempre tres claves

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & NumeroSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & NumeroSql(sClaves(1)) & " AND " & CampoSql(sCampos(2)) & "=" & NumeroSql(sClaves(2))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "TPVPerifericos"
                                        GrabarTPVPerifericos(sClaves(0), sClaves(1), sClaves(2), sError)
                                End Select

                            End If

                        ' A text key followed by a numeric key.
                        Case "DesgloseMonetario"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & TextoSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & NumeroSql(sClaves(1))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "DesgloseMonetario"
                                        GrabarDesgloseMonetario(sClaves(0), sClaves(1), sError)
                                End Select

                            End If

                        ' Three keys: text, numeric, text.
                        Case "TpvArticulosConfiguracion"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & TextoSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & NumeroSql(sClaves(1)) & " AND " & CampoSql(sCampos(2)) & "=" & TextoSql(sClaves(2))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "TpvArticulosConfiguracion"
                                        GrabarTpvArticulosConfiguracion(sClaves(0), sClaves(1), sClaves(2), sError)
                                End Select

                            End If

                        ' Two text keys. Deletes are applied here, but TpvCrm upserts write
                        ' nothing in this loop.
                        Case "TpvCrm", "Escandallos"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & TextoSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & TextoSql(sClaves(1))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)

                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "TpvCrm"
                                        'se actualiza en la funcion sincronizarBasedeDatosTienda, ya que interviene el almacen.
                                        bCrm = True

                                    Case "Escandallos"
                                        ' Escandallos upserts are applied directly, unlike TpvCrm.
                                        GrabarEscandallos(sClaves(0), sClaves(1), sError)
                                End Select

                            End If

                        ' Three text keys.
                        Case "TpvParametros"
                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & TextoSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & TextoSql(sClaves(1)) & " AND " & CampoSql(sCampos(2)) & "=" & TextoSql(sClaves(2))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)
                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "TpvParametros"
                                        GrabarTpvParametros(sClaves(0), sClaves(1), sClaves(2), sError)
                                End Select
                            End If

                        ' Five keys: two numeric, then three text, passed in the same order to the
                        ' Grabar routine.
                        Case "TpvParametrosAlternativos"
                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & NumeroSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & NumeroSql(sClaves(1)) & " AND " & CampoSql(sCampos(2)) & "=" & TextoSql(sClaves(2)) & " AND " & CampoSql(sCampos(3)) & "=" & TextoSql(sClaves(3)) & " AND " & CampoSql(sCampos(4)) & "=" & TextoSql(sClaves(4))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)
                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "TpvParametrosAlternativos"
                                        GrabarTpvParametrosAlternativos(sClaves(0), sClaves(1), sClaves(2), sClaves(3), sClaves(4), sError)
                                End Select

                            End If

                        ' Three keys: two numeric, then one text.
                        Case "TpvTareasAlternativos"
                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & NumeroSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & NumeroSql(sClaves(1)) & " AND " & CampoSql(sCampos(2)) & "=" & TextoSql(sClaves(2))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)
                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "TpvTareasAlternativos"
                                        GrabarTpvTareasAlternativos(sClaves(0), sClaves(1), sClaves(2), sError)
                                End Select

                            End If

                        ' Eight keys: two text, then six numeric. The WHERE is built across three
                        ' statements.
                        Case "PuntosDesglose"

                            If .Rows(jjj).Item("Accion") = "D" Then
                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "|")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "|")
                                sWhere = CampoSql(sCampos(0)) & "=" & TextoSql(sClaves(0)) & " AND " & CampoSql(sCampos(1)) & "=" & TextoSql(sClaves(1)) & " AND " & CampoSql(sCampos(2)) & "=" & NumeroSql(sClaves(2))
                                sWhere = sWhere & " AND " & CampoSql(sCampos(3)) & "=" & NumeroSql(sClaves(3)) & " AND " & CampoSql(sCampos(4)) & "=" & NumeroSql(sClaves(4)) & " AND " & CampoSql(sCampos(5)) & "=" & NumeroSql(sClaves(5))
                                sWhere = sWhere & " AND " & CampoSql(sCampos(6)) & "=" & NumeroSql(sClaves(6)) & " AND " & CampoSql(sCampos(7)) & "=" & NumeroSql(sClaves(7))
                                EliminarDatos(.Rows(jjj).Item("Tabla"), sWhere, sError)
                            Else

                                Dim sClaves() As String
                                sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                                Dim sCampos() As String
                                sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                                Select Case oTabla
                                    Case "PuntosDesglose"
                                        GrabarPuntosDesglose(sClaves(0), sClaves(1), sClaves(2), sClaves(3), sClaves(4), sClaves(5), sClaves(6), sClaves(7), sError)
                                End Select

                            End If

                        ' There is no delete branch here: any action, including D, calls
                        ' GrabarAlbaranCliente with three slash-separated parts.
                        Case "AlbaranCliente"

                            Dim sClaves() As String
                            sClaves = Split(.Rows(jjj).Item("Codigo"), "/")
                            Dim sCampos() As String
                            sCampos = Split(.Rows(jjj).Item("CampoClave"), "/")

                            Select Case oTabla
                                Case "AlbaranCliente"
                                    GrabarAlbaranCliente(sClaves(0), sClaves(1), sClaves(2), sError)
                            End Select

                    End Select

                    ' A table name that matches no case runs nothing, leaves sError empty, and so
                    ' counts as applied here. On failure, the row's Error column gets the message
                    ' plus the last WHERE text, the failure is logged, and the loop stops.
                    If sError <> "" Then
                        .Rows(jjj).Item("Error") = sError & " -> " & sWhere
                        EscribeLog(Now & "  Error sincronizando: " & sError & " tabla: " & oTabla & " -> " & sWhere)
                        ' Repair is tried only when the message contains this exact text and the
                        ' local store is SQL Server Compact.
                        If InStr(sError, "External component has thrown an exception") > 0 Then
                            If blnSQLCompact = True Then
                                'tengo que reparar la base de datos 
                                RepararSQLCompact()
                            End If
                        End If
                        ' Exit For leaves jjj on the failing row, so the removal below keeps it at
                        ' the head of the list.
                        blnProcesando = False
                        ' The values are compared as late-bound Objects. They are equal when the
                        ' failing row has the same date as the stored one, for example because an
                        ' earlier row with the same timestamp succeeded. In that case the stored
                        ' date is set earlier than that date and saved, so a fetch starting from
                        ' the stored date begins before the failing row's timestamp.
                        If .Rows(jjj).Item("FechaUltimaModificacion") = dttTienda.Rows(0).Item("FechaUltimaIncorporacion") Then
                            'guardo el anterior
                            sFechaAHora = DateAdd(DateInterval.Second, -1.5, CDate(dttTienda.Rows(0).Item("FechaUltimaIncorporacion")))
                            ' Writes the shop's date through Sincronizar, and then the cached
                            ' dttTienda row is updated to match.
                            Sincronizar.SincronizacionOK(dttTienda.Rows(0).Item("NumeroDeTienda"), sFechaAHora)
                            dttTienda.Rows(0).Item("FechaUltimaIncorporacion") = sFechaAHora
                        End If
                        Exit For
                    Else
                        ' Only inserts and updates are reported to the service with their table
                        ' and date; deletes are not.
                        If .Rows(jjj).Item("Accion") <> "D" Then
                            oweb.ActualizarComunicacionesTienda(oAplicacion.IdClienteSydeRel, dttTienda.Rows(0).Item("NumeroDeTienda"), oTabla, .Rows(jjj).Item("FechaUltimaModificacion"))
                        End If
                        ' The stored date moves forward after each successful row. A stop on a
                        ' later row then resumes from the last good date rather than the batch
                        ' start.
                        sFechaAHora = .Rows(jjj).Item("FechaUltimaModificacion")
                        Sincronizar.SincronizacionOK(dttTienda.Rows(0).Item("NumeroDeTienda"), sFechaAHora)
                        dttTienda.Rows(0).Item("FechaUltimaIncorporacion") = sFechaAHora
                        ' Clears any error text left on a resumed row from its earlier failure, so
                        ' it is not reported again.
                        .Rows(jjj).Item("Error") = ""
                    End If

                Next

            Catch ex As Exception
                ' Exception path: nothing is sent back to the service and the end-of-run refreshes
                ' do not run. Rows 0 to jjj-1 are dropped, and the row that threw stays first for
                ' the next run.
                EscribeLog(Now & "   Error procesando: " & oTabla & " contador:" & jjj & " ->" & sError & " " & ex.Message)
                blnProcesando = False

                EnviarNotificaciones()
                'Paso las lineas OK 
                For iContadorAntes = 0 To jjj - 1
                    ' Each RemoveAt(0) shifts the rest up, so jjj repetitions remove exactly the
                    ' first jjj rows.
                    dttOperaciones.Rows.RemoveAt(0)
                Next
                Exit Sub
            End Try

        End With

        'Grabo los errores segun exista posibilidad de configuracion

        'por si hay errores hago 2 tablas distintas
        dttErrores = dttOperaciones.Clone

        ' Rows matched by the error filter.
        Dim dtrFila As DataRow()

        ' Recorro y busco la expresión de filtro específica
        dtrFila = dttOperaciones.Select("Error <> ''")

        ' Rows are copied into the schema-only Clone made above.
        For iFila As Integer = 0 To dtrFila.Length - 1
            ' Agrego manualmente (Necesita el mismo esquema de la tabla)
            dttErrores.ImportRow(dtrFila(iFila))
        Next


        'Elimino los datos sincronizados
        For iContadorAntes = 0 To jjj - 1
            ' Example: 10 rows with a failure at index 3 gives jjj = 3, so rows 0 to 2 go and the
            ' failing row becomes first. A full pass gives jjj = 10 and empties the list.
            dttOperaciones.Rows.RemoveAt(0)
        Next

        ' Error upload runs only when some row failed, and any exception here is swallowed.
        If dttErrores.Rows.Count > 0 Then


            Try

                ' The log line carries the shop number and the number of failed rows.
                EscribeLog(Now & "   Errores de sincronizacion de la tienda : " & dttTienda.Rows(0).Item("NumeroDeTienda") & " = " & dttErrores.Rows.Count)
                ' The local UTC offset, in ticks, travels with the table as the UTCDifference
                ' extended property.
                dttErrores.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString

                ' The service's reply overwrites sError and is not read afterwards.
                sError = oweb.ErroresSincronizacion(oAplicacion.IdClienteSydeRel, dttTienda.Rows(0).Item("NumeroDeTienda"), dttErrores)

                EnviarNotificaciones()

            Catch ex As Exception

            End Try


        End If

        'Actualizo las tablas de Estado de la Tienda/Almacén
        If dttOperaciones.Rows.Count = 0 Then


            ' These refreshes run only when no rows are left pending, that is after a pass with no
            ' failure.
            If bCrm = True Then
                ActualizarCRM()
            End If

            'actualizo los escandallados de los articulos con promociones diarias
            If bFinPromociones = True OrElse oAplicacion.bActualizarPromocionesDiarias Then
                ' This refresh also runs without promotion rows when
                ' oAplicacion.bActualizarPromocionesDiarias is set.
                ActualizarPromociones()

            End If

            ' The OK line is logged only with extended logging on.
            If oAplicacion.LogExtendido Then
                EscribeLog(Now & "   Sincronización OK")
            End If

        End If

        'Envio notificaciones nuevas
        Try

            ' Runs whether or not the loop stopped early, so it counts every price change reported
            ' during this pass. Failures are ignored.
            If iContadorCambiosDePrecios > 0 Then
                ' Inserts one message for the shop carrying the count of price changes.
                Dim sSqlMensaje As String = "INSERT INTO Mensajes (Tipo, Asunto, Mensaje, Propietario, Tienda, Enviado, Leido, GarsadexComunicacion, FechaDesde, FechaHasta) "
                sSqlMensaje = sSqlMensaje + " VALUES ('Tarifas', 'Cambio de precios', 'Se han recibido " & iContadorCambiosDePrecios & " cambios de precios.', 'C.Administrador',"
                ' Both dates are parsed on the database side with style 103, day/month/year.
                sSqlMensaje = sSqlMensaje & dttTienda.Rows(0).Item("NumeroDeTienda") & ", 1, 0, 0, CONVERT(Datetime,'" & sFechaDesdeCambiosDePrecios & "',103),CONVERT(Datetime,'" & sFechaHastaCambiosDePrecios & "',103))"
                ' Runs through ExecuteSQL; the second argument is passed as 0.
                ExecuteSQL(sSqlMensaje, 0)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Bracket-quotes a field name and doubles any closing bracket. For example, Id]x becomes
    ''' [Id]]x].
    ''' </summary>
    Private Shared Function CampoSql(ByVal sCampo As String) As String
        Return "[" & Replace(sCampo, "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Single-quotes a value and doubles embedded quotes. For example, O'Brien becomes 'O''Brien'.
    ''' </summary>
    Private Shared Function TextoSql(ByVal sValor As String) As String
        Return "'" & Replace(sValor, "'", "''") & "'"
    End Function

    ''' <summary>
    ''' Returns the text unquoted only if it parses as a decimal with an optional leading sign and a
    ''' dot decimal point in the invariant culture. Otherwise it is quoted as text.
    ''' </summary>
    Private Shared Function NumeroSql(ByVal sValor As String) As String
        Dim dValor As Decimal
        ' Thousands separators, spaces and exponents are not allowed. For example, -12.5 stays as
        ' -12.5, while 1,5 and " 5" become '1,5' and ' 5'.
        If Decimal.TryParse(sValor, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, dValor) Then
            Return sValor
        End If
        ' Anything that is not a plain number, including an empty key, falls back to a quoted text
        ' literal.
        Return TextoSql(sValor)
    End Function

#End Region

#End Region

End Class
