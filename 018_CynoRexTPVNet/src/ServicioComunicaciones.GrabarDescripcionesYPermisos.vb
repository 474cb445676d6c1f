' Pulls single records from the remote service for the current client and copies them into the
' local SQL database, one kind of record per function. Each function asks the service for one item
' by its key and takes a copy of the first returned table. If that table has rows, it looks up the
' same key locally, and the matching AltaModificacion routine is told whether a local row already
' exists. Some functions first make sure that parent rows exist locally before a first insert,
' creating them through the matching Grabar routine and checking again; when a parent is still
' missing, the write is skipped. The service and the write report text through sResult, which is
' copied into the ByRef sMsg; every function returns True exactly when sMsg ends empty, and caught
' exceptions put their message there.
Imports System.Data
Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' Copies one family description in one language into DescripcionFamiliasIdiomas. Before a
    ''' first insert, the family must be in FamiliasDeArticulos and the language in Idiomas; each is
    ''' created through GrabarFamilia or GrabarIdiomas when absent.
    ''' </summary>
    Public Shared Function GrabarDescripcionFamiliasIdiomas(ByVal sFamilia As String, ByVal sIdioma As String, ByRef sMsg As String) As Boolean

        ' Result only decides whether the write runs: it starts True and turns False only when a
        ' parent row is still missing after trying to create it.
        Dim Result As Boolean
        Dim dtItem As DataTable
        Dim sResult As String = ""
        Dim dtLocal As DataTable
        Dim dtRef As DataTable

        Result = True

        Try
            ' Only the first table of the returned set is used, copied into a table of its own. A
            ' Nothing result makes .Tables raise, and the Catch turns that into the message in
            ' sMsg.
            dtItem = Aplicacion.WS.ObtenerDescripcionFamiliasIdiomas( _
                Aplicacion.iOfficeClienteID, _
                sFamilia, _
                sIdioma, _
                sResult _
                ).Tables(0).Copy

            ' With no rows there is nothing to write, so sMsg changes only if the service gave
            ' text.
            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Quotes in the keys are doubled so they stay inside the literal; for example, a
                ' family O'K is sent as N'O''K'. An empty result here marks the later write as a
                ' new row.
                dtLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM DescripcionFamiliasIdiomas WHERE Familia=N'" & Replace(sFamilia, "'", "''") & "' AND Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)

                ' Parents are checked only when the description is not yet stored locally;
                ' updating an existing row skips these checks.
                If dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0 Then
                    'Control de existencia y creación en opción de referencias: Tablas de referencia de Familias
                    dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM FamiliasDeArticulos WHERE CodigoDeFamilia=N'" & Replace(sFamilia, "'", "''") & "'", False, True)
                    If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                        ' GrabarFamilia may write its own text into sMsg; what decides whether to
                        ' go on is the re-read below, not that text.
                        GrabarFamilia(sFamilia, sMsg)
                    End If
                    ' Re-read whether or not creation was attempted, so a family that is still
                    ' absent is caught the same way in both cases.
                    dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM FamiliasDeArticulos WHERE CodigoDeFamilia=N'" & Replace(sFamilia, "'", "''") & "'", False, True)
                    If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                        'No se crea por alguna razón, se sale y se avisa
                        Result = False
                        ' This text reaches the return, because the later copy of sResult into
                        ' sMsg is skipped while Result is False, so the call returns False.
                        sMsg = "Error grabando DescripcionFamiliasIdiomas, artículo " & sFamilia & " no encontrado"
                    End If

                    'Control de existencia y creación en opción de referencias: Tablas de referencia de Idiomas
                    If Result Then
                        ' The language is checked only once the family is known to exist locally.
                        dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Idiomas WHERE Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)
                        If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                            GrabarIdiomas(sIdioma, sMsg)
                        End If
                        dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Idiomas WHERE Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)
                        If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                            'No se crea por alguna razón, se sale y se avisa
                            Result = False
                            sMsg = "Error grabando DescripcionFamiliasIdiomas, idioma " & sIdioma & " no encontrado"
                        End If
                    End If

                End If


                If Result Then
                    With dtItem
                        ' The stored values come from the service's first row, not from the
                        ' parameters; the leading flag is True when no local row matched the key.
                        AltaModificacionDescripcionFamiliasIdiomas( _
                            (dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0), _
                            .Rows(0)("Familia"), _
                            .Rows(0)("Idioma"), _
                            .Rows(0)("Descripcion"), _
                            sResult _
                            )
                    End With
                End If
                ' When the write runs, this replaces any message left by the parent calls above with
                ' sResult, which is the text from the service call or from the write.
                If Result Then sMsg = sResult
            Else
                ' When the service returns no row and no text, sMsg keeps whatever the caller
                ' passed in, so a caller must pass it empty to get True in that case.
                If sResult <> "" Then sMsg = sResult
            End If
        Catch exc As Exception
            ' Exceptions from the fetch, the parent creation or the write all end here, and the
            ' non-empty message makes the return False.
            sMsg = exc.Message
        End Try

        ' Success is judged only by sMsg being empty. Result only decides whether the write runs,
        ' and sMsg is reassigned from sResult in the found branch when the write runs.
        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Same flow for subfamily descriptions, but only the language is required as a parent; the
    ''' subfamily itself is neither checked nor created here.
    ''' </summary>
    Public Shared Function GrabarDescripcionSubFamiliasIdiomas(ByVal sSubFamilia As String, ByVal sIdioma As String, ByRef sMsg As String) As Boolean

        Dim Result As Boolean
        Dim dtItem As DataTable
        Dim sResult As String = ""
        Dim dtLocal As DataTable
        Dim dtRef As DataTable

        Result = True

        Try
            dtItem = Aplicacion.WS.ObtenerDescripcionSubFamiliasIdiomas( _
                Aplicacion.iOfficeClienteID, _
                sSubFamilia, _
                sIdioma, _
                sResult _
                ).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                dtLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM DescripcionSubFamiliasIdiomas WHERE SubFamilia=N'" & Replace(sSubFamilia, "'", "''") & "' AND Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)

                ' Only a description that is new locally needs its language checked.
                If dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0 Then
                    'Control de existencia y creación en opción de referencias: Tablas de referencia de Idiomas
                    dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Idiomas WHERE Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)
                    If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                        ' Any text GrabarIdiomas leaves in sMsg is overwritten later if the write
                        ' runs.
                        GrabarIdiomas(sIdioma, sMsg)
                    End If
                    ' The re-read confirms whether the creation above actually produced the
                    ' language row.
                    dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Idiomas WHERE Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)
                    If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                        'No se crea por alguna razón, se sale y se avisa
                        Result = False
                        sMsg = "Error grabando DescripcionSubFamiliasIdiomas, idioma " & sIdioma & " no encontrado"
                    End If
                End If

                If Result Then
                    With dtItem
                        ' The flag is True when the earlier lookup found no local row for this
                        ' subfamily and language.
                        AltaModificacionDescripcionSubFamiliasIdiomas( _
                            (dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0), _
                            .Rows(0)("SubFamilia"), _
                            .Rows(0)("Idioma"), _
                            .Rows(0)("Descripcion"), _
                            sResult _
                            )
                    End With
                End If
                ' When the write runs, sMsg becomes sResult even if GrabarIdiomas left text in it;
                ' when the language stayed missing, the error text from above is kept.
                If Result Then sMsg = sResult
            Else
                If sResult <> "" Then sMsg = sResult
            End If
        Catch exc As Exception
            sMsg = exc.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Copies the cash breakdown for one payment method and amount. There are no parent checks, so
    ''' the write always runs once the service returns a row.
    ''' </summary>
    Public Shared Function GrabarDesgloseMonetario(ByVal sFormaPago As String, ByVal dImporte As Double, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sResult As String = ""
        Dim dtLocal As DataTable

        Try
            dtItem = Aplicacion.WS.ObtenerDesgloseMonetario( _
                Aplicacion.iOfficeClienteID, _
                sFormaPago, dImporte, _
                sResult _
                ).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' CStr formats the amount with the current culture, so a decimal comma is turned
                ' into a point for the SQL literal; for example, 12,5 becomes Base=12.5. Base is
                ' compared as a number, without quotes.
                dtLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM DesgloseMonetario WHERE FormaDePago=N'" & Replace(sFormaPago, "'", "''") & "' AND Base=" & Replace(CStr(dImporte), ",", "."), False, True)

                With dtItem
                    AltaModificacionDesgloseMonetario( _
                        (dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0), _
                        .Rows(0)("FormaDePago"), _
                        .Rows(0)("Base"), _
                        .Rows(0)("Divisa"), _
                        .Rows(0)("UnidadMonetaria"), _
                        .Rows(0)("Moneda"), _
                        .Rows(0)("Imagen"), _
                        .Rows(0)("Ocultar"), _
                        sResult _
                        )
                End With
                ' Here sMsg is always replaced by the write's text, so success depends only on the
                ' sResult left by the write.
                sMsg = sResult
            Else
                If sResult <> "" Then sMsg = sResult
            End If
        Catch exc As Exception
            sMsg = exc.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Copies a town by country and postal code. The country must already exist locally in Paises,
    ''' because this function never creates it.
    ''' </summary>
    Public Shared Function GrabarPoblaciones(ByVal sPais As String, ByVal sCP As String, ByRef sMsg As String) As Boolean

        Dim Result As Boolean
        Dim dtItem As DataTable
        Dim sResult As String = ""
        Dim dtLocal As DataTable
        Dim dtRef As DataTable

        Result = True

        Try
            dtItem = Aplicacion.WS.ObtenerPoblacion( _
                Aplicacion.iOfficeClienteID, _
                sPais, sCP, sResult _
                ).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                dtLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM Poblaciones WHERE Pais=N'" & Replace(sPais, "'", "''") & "' AND CodigoPostal=N'" & Replace(sCP, "'", "''") & "'", False, True)

                If dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0 Then
                    'Control de existencia y creación en opción de referencias: Tablas de referencia de Países
                    dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Paises WHERE Pais=N'" & Replace(sPais, "'", "''") & "'", False, True)
                    ' A missing country turns Result False and skips the write, but no error text
                    ' is set here.
                    If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                        'No puede crear el país porque no lo tenemos, lo dejamos para otra ocasión
                        Result = False
                    End If
                End If


                If Result Then
                    With dtItem
                        AltaModificacionPoblacion( _
                            (dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0), _
                            .Rows(0)("Pais"), _
                            .Rows(0)("CodigoPostal"), _
                            .Rows(0)("NombreDeLaPoblacion"), _
                            sResult _
                            )
                    End With
                End If
                ' Runs whether or not the write ran, so with a missing country sMsg holds the
                ' service's text from the fetch, and the return follows that text.
                sMsg = sResult
            Else
                If sResult <> "" Then sMsg = sResult
            End If
        Catch exc As Exception
            sMsg = exc.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Copies one user's permission flags for one task. For a new row, both the user and the task
    ''' must exist locally; each is created through GrabarUsuarios or GrabarTareas when absent and
    ''' then read again.
    ''' </summary>
    Public Shared Function GrabarPermisosUsuarios(ByVal sCodigo As String, ByVal sTarea As String, ByRef sMsg As String) As Boolean

        Dim Result As Boolean
        Dim dtItem As DataTable
        Dim sResult As String = ""
        Dim sResultSilent As String = ""
        Dim dtLocal As DataTable
        Dim dtRef As DataTable

        Result = True

        Try
            dtItem = Aplicacion.WS.ObtenerPermisosUsuarios( _
                Aplicacion.iOfficeClienteID, _
                sCodigo, _
                sTarea, _
                sResult _
                ).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Codigo plus Tarea identify a permission row; if it is absent, the write is
                ' marked as new and the parent checks run.
                dtLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM PermisosUsuarios WHERE Codigo='" & Replace(sCodigo, "'", "''") & "' AND Tarea='" & Replace(sTarea, "'", "''") & "'", False, True)

                If dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0 Then
                    'Control de existencia y creación en opción de referencias: Tablas de referencia de Usuarios
                    dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Usuarios WHERE Codigo='" & Replace(sCodigo, "'", "''") & "'", False, True)
                    ' The re-read runs only after a creation attempt; a user who was already
                    ' present skips straight to the task check.
                    If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                        GrabarUsuarios(sCodigo, sMsg)
                        dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Usuarios WHERE Codigo='" & Replace(sCodigo, "'", "''") & "'", False, True)

                        If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                            'No se crea el usuario, lo dejamos para otra ocasión
                            Result = False
                            sMsg = "Error grabando Permisos de usuarios, usuario " & sCodigo & " no encontrado"
                        End If
                    End If

                    ' The task is checked only once the user is known to exist.
                    If Result Then

                        'Control de existencia y creación en opción de referencias: Tablas de referencia de Tareas
                        dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Tareas WHERE Tarea='" & Replace(sTarea, "'", "''") & "'", False, True)
                        If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                            GrabarTareas(sTarea, sMsg)
                            dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Tareas WHERE Tarea='" & Replace(sTarea, "'", "''") & "'", False, True)

                            If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                                'No se crea la tarea, lo dejamos para otra ocasión
                                Result = False
                                sMsg = "Error grabando Permisos de usuarios, tarea " & sTarea & " no encontrada"
                            End If
                        End If
                    End If

                End If


                If Result Then
                    With dtItem

                        ' ControlTotal, Lectura and Escritura are passed exactly as the service
                        ' returned them.
                        AltaModificacionPermisosUsuarios( _
                            (dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0), _
                            .Rows(0)("Codigo"), _
                            .Rows(0)("Tarea"), _
                            .Rows(0)("ControlTotal"), _
                            .Rows(0)("Lectura"), _
                            .Rows(0)("Escritura"), _
                            sResult _
                            )
                    End With
                End If
                ' The error text for a missing user or task survives because this copy only
                ' happens when Result stayed True.
                If Result Then sMsg = sResult

            Else
                If sResult <> "" Then sMsg = sResult
            End If
        Catch exc As Exception
            sMsg = exc.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Same flow as user permissions, but groups and tasks are never created here: if either is
    ''' missing locally, the write is skipped without setting an error text.
    ''' </summary>
    Public Shared Function GrabarPermisosGrupos(ByVal sCodigo As String, ByVal sTarea As String, ByRef sMsg As String) As Boolean

        Dim Result As Boolean
        Dim dtItem As DataTable
        Dim sResult As String = ""
        Dim dtLocal As DataTable
        Dim dtRef As DataTable

        Result = True

        Try
            dtItem = Aplicacion.WS.ObtenerPermisosGrupos( _
                Aplicacion.iOfficeClienteID, _
                sCodigo, _
                sTarea, _
                sResult _
                ).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                dtLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM PermisosGrupos WHERE Codigo='" & Replace(sCodigo, "'", "''") & "' AND Tarea='" & Replace(sTarea, "'", "''") & "'", False, True)

                If dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0 Then
                    'Control de existencia y creación en opción de referencias: Tablas de referencia de Grupos
                    dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Grupos WHERE Codigo='" & Replace(sCodigo, "'", "''") & "'", False, True)
                    ' The task check below is reached only when the group exists.
                    If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                        'No puede crear el grupo porque no lo tenemos, lo dejamos para otra ocasión
                        Result = False
                    End If


                    If Result Then
                        'Control de existencia y creación en opción de referencias: Tablas de referencia de Tareas
                        dtRef = VGSQL.ExecuteSQL2DT("SELECT * FROM Tareas WHERE Tarea='" & Replace(sTarea, "'", "''") & "'", False, True)
                        If dtRef Is Nothing OrElse dtRef.Rows.Count = 0 Then
                            'No puede crear la tarea porque no la tenemos, la dejamos para otra ocasión
                            Result = False
                        End If
                    End If
                End If


                If Result Then
                    With dtItem

                        AltaModificacionPermisosGrupos( _
                            (dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0), _
                            .Rows(0)("Codigo"), _
                            .Rows(0)("Tarea"), _
                            .Rows(0)("ControlTotal"), _
                            .Rows(0)("Lectura"), _
                            .Rows(0)("Escritura"), _
                            sResult _
                            )
                    End With
                End If
                ' Runs even when the write was skipped, so in that case the return depends only on
                ' the text the service gave with the fetch.
                sMsg = sResult

            Else
                If sResult <> "" Then sMsg = sResult
            End If
        Catch exc As Exception
            sMsg = exc.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Copies one company setting, identified by section and key, together with its value,
    ''' alternative, hidden flag and note. There are no parent checks before the write.
    ''' </summary>
    Public Shared Function GrabarEmpresaParametros(ByVal sSeccion As String, ByVal sClave As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sResult As String = ""
        Dim dtLocal As DataTable

        Try
            dtItem = Aplicacion.WS.ObtenerEmpresaParametros( _
                Aplicacion.iOfficeClienteID, _
                sSeccion, _
                sClave, _
                sResult _
                ).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Section and key together decide whether the setting already exists locally.
                dtLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM EmpresaParametros WHERE Seccion=N'" & Replace(sSeccion, "'", "''") & "' AND Clave=N'" & Replace(sClave, "'", "''") & "'", False, True)

                With dtItem
                    AltaModificacionEmpresaParametros( _
                        (dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0), _
                        .Rows(0)("Seccion"), _
                        .Rows(0)("Clave"), _
                        .Rows(0)("Valor"), _
                        .Rows(0)("Alternativo"), _
                        .Rows(0)("Oculto"), _
                        .Rows(0)("Nota"), _
                        sResult _
                        )
                End With
                ' The write's text alone now decides the return.
                sMsg = sResult
            Else
                If sResult <> "" Then sMsg = sResult
            End If
        Catch exc As Exception
            sMsg = exc.Message
        End Try

        Return (sMsg = "")

    End Function


    ''' <summary>
    ''' Copies a points rule for a promotion and product code; the six Boolean flags are part of the
    ''' key, both for the service call and for the local lookup.
    ''' </summary>
    Public Shared Function GrabarPuntosDesglose(ByVal sPromocion As String, _
                        ByVal sArticulo As String, _
                        ByVal EsArticulo As Boolean, _
                        ByVal EsTemporada As Boolean, _
                        ByVal EsMarca As Boolean, _
                        ByVal EsFabricante As Boolean, _
                        ByVal EsSubFamilia As Boolean, _
                        ByVal EsFamilia As Boolean, _
                        ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sResult As String = ""
        Dim dtLocal As DataTable
        Dim sSQL As String

        Try
            ' A | in the code becomes a /, and the replaced value is used for both the service
            ' call and the local lookup; for example, A|B is looked up as A/B.
            sArticulo = Replace(sArticulo, "|", "/")

            dtItem = Aplicacion.WS.ObtenerPuntosDesglose( _
                Aplicacion.iOfficeClienteID, _
                sPromocion, _
                sArticulo, EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, _
                sResult _
                ).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then
                sSQL = "SELECT * FROM PuntosDesglose " & _
                       "WHERE CodigoPromocion=N'" & Replace(sPromocion, "'", "''") & "' " & _
                       "AND CodigoProducto=N'" & Replace(sArticulo, "'", "''") & "'"
                ' IIf yields 1 or 0, so every flag must match exactly. A call with only EsFamilia
                ' True adds EsArticulo=0 through EsSubFamilia=0 and EsFamilia=1, and a local row
                ' with the same codes but other flags counts as absent.
                sSQL &= " AND EsArticulo=" & IIf(EsArticulo, 1, 0)
                sSQL &= " AND EsTemporada=" & IIf(EsTemporada, 1, 0)
                sSQL &= " AND EsMarca=" & IIf(EsMarca, 1, 0)

                sSQL &= " AND EsFabricante=" & IIf(EsFabricante, 1, 0)
                sSQL &= " AND EsSubFamilia=" & IIf(EsSubFamilia, 1, 0)
                sSQL &= " AND EsFamilia=" & IIf(EsFamilia, 1, 0)

                dtLocal = VGSQL.ExecuteSQL2DT(sSQL, False, True)

                With dtItem
                    ' All values, including FechaAlta and FechaBaja, come from the service row and
                    ' are passed on as they are.
                    AltaModificacionPuntosDesglose( _
                    (dtLocal Is Nothing OrElse dtLocal.Rows.Count = 0), _
                    .Rows(0)("CodigoPromocion"), _
                    .Rows(0)("CodigoProducto"), _
                    .Rows(0)("EsArticulo"), _
                    .Rows(0)("EsTemporada"), _
                    .Rows(0)("EsMarca"), _
                    .Rows(0)("EsFabricante"), _
                    .Rows(0)("EsSubFamilia"), _
                    .Rows(0)("EsFamilia"), _
                    .Rows(0)("PorPrecioTarifa"), _
                    .Rows(0)("PorPrecioPromocion"), _
                    .Rows(0)("FechaAlta"), _
                    .Rows(0)("FechaBaja"), _
                    sResult _
                    )
                End With
                ' The write's sResult replaces sMsg and alone decides the return.
                sMsg = sResult
            Else
                If sResult <> "" Then sMsg = sResult
            End If
        Catch exc As Exception
            sMsg = exc.Message
        End Try

        Return (sMsg = "")

    End Function

End Class
