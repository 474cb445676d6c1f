' Copies single master-data records from the remote service into the local database: languages,
' groups, countries, provinces, users, tasks, special processes, seasons, alternative concept
' accounts, customer shipping addresses and per-language article descriptions. Each Grabar
' function asks Aplicacion.WS for one record by key and Aplicacion.iOfficeClienteID. It then looks
' up the same key locally to choose between new and existing, and passes the first returned row's
' columns to the matching AltaModificacion routine. Success is signalled by sMsg ending empty,
' which is also the Boolean result. The address and article-description functions first require
' the parent rows to exist locally. The article-description function tries to bring in a missing
' article or language before giving up.
Option Strict Off
Option Explicit On

Partial Public Class ServicioComunicaciones

#Region "Funciones de grabación de tablas comprimidas"
    ''' <summary>
    ''' Fetches one language by code and writes it locally. Returns True only when sMsg is empty at
    ''' the end.
    ''' </summary>
    Public Shared Function GrabarIdiomas(ByVal sIdioma As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        Dim dtDat As DataTable
        Try

            ' The service reports problems through sMensaje by reference. If the call returns
            ' Nothing or a DataSet without tables, the exception goes to the Catch and its text
            ' becomes sMsg.
            dtItem = Aplicacion.WS.ObtenerIdioma(Aplicacion.iOfficeClienteID, sIdioma, sMensaje).Tables(0).Copy

            ' Only the first row is used. A result with no rows writes nothing and leaves sMsg to
            ' the Else branch.
            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Single quotes are doubled so a key such as O'Neil becomes 'O''Neil'. The query
                ' only tells whether the language already exists locally.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM Idiomas WHERE Idioma='" & Replace(sIdioma, "'", "''") & "'", False, True)

                With dtItem

                    ' The first argument is True when the local lookup returned Nothing or no
                    ' rows, and False when a row with this key is already present.
                    AltaModificacionIdioma(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
           .Rows(0).Item("Idioma"), _
           .Rows(0).Item("NombreIdioma"), _
           .Rows(0).Item("Siglas"), _
                       sMensaje)

                End With

                ' sMensaje holds the service message plus anything the write routine added. It
                ' replaces whatever sMsg held on entry.
                sMsg = sMensaje

            Else
                ' When the service found nothing and reported nothing, sMsg keeps the caller's
                ' value. An empty incoming sMsg therefore yields True although nothing was
                ' written.
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        ' Every path ends here, including the Catch, so the result is True exactly when sMsg is
        ' empty.
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Same fetch, lookup and write sequence as GrabarIdiomas, applied to user groups keyed by
    ''' Codigo.
    ''' </summary>
    Public Shared Function GrabarGrupos(ByVal sGrupo As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        Dim dtDat As DataTable
        Try

            dtItem = Aplicacion.WS.ObtenerGrupo(Aplicacion.iOfficeClienteID, sGrupo, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' The local key column is Codigo, matched against the requested sGrupo rather than
                ' the code in the returned row.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM Grupos WHERE Codigo='" & Replace(sGrupo, "'", "''") & "'", False, True)

                With dtItem

                    ' Row values are passed as Object. Under Option Strict Off they are converted
                    ' to the routine's parameter types at call time, and a failed conversion is
                    ' reported through the Catch.
                    AltaModificacionGrupo(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                   .Rows(0).Item("Codigo"), _
                   .Rows(0).Item("Nombre"), _
                   .Rows(0).Item("FechaAlta"), _
                   .Rows(0).Item("Tiendas"), _
                   .Rows(0).Item("Series"), _
                   .Rows(0).Item("Nivel"), _
                   sMensaje)

                End With

                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Fetches one country by code and inserts or updates it locally, using the same message and
    ''' result rules as the other Grabar functions.
    ''' </summary>
    Public Shared Function GrabarPaises(ByVal sPais As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        Dim dtDat As DataTable
        Try

            dtItem = Aplicacion.WS.ObtenerPais(Aplicacion.iOfficeClienteID, sPais, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' The existence check uses the Pais column of the local Paises table.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM Paises WHERE Pais='" & Replace(sPais, "'", "''") & "'", False, True)

                With dtItem

                    ' All three ISO code columns and the flag value are forwarded unchanged from
                    ' the service row.
                    AltaModificacionPais(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                 .Rows(0).Item("Pais"), _
                 .Rows(0).Item("NombrePais"), _
                 .Rows(0).Item("Comunitario"), _
                 .Rows(0).Item("Bandera"), _
                 .Rows(0).Item("CodISO2"), _
                 .Rows(0).Item("CodISONUM"), _
                 .Rows(0).Item("CodISO3"), _
                 sMensaje)

                End With

                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Fetches one province by its code and writes its name and zone locally.
    ''' </summary>
    Public Shared Function GrabarProvincias(ByVal sProvincia As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        Dim dtDat As DataTable
        Try

            dtItem = Aplicacion.WS.ObtenerProvincia(Aplicacion.iOfficeClienteID, sProvincia, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Provinces are matched locally on CodigoDeProvincia, and the quoted requested
                ' code is compared as text.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM Provincias WHERE CodigoDeProvincia='" & Replace(sProvincia, "'", "''") & "'", False, True)

                With dtItem

                    ' ZonaID is copied as returned. Whether the zone exists locally is not checked
                    ' here.
                    AltaModificacionProvincia(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                            .Rows(0).Item("CodigoDeProvincia"), _
                            .Rows(0).Item("NombreDeProvincia"), _
                            .Rows(0).Item("ZonaID"), _
                            sMensaje)

                End With

                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Fetches one user record by code and stores it locally, with the same success rule based on
    ''' sMsg.
    ''' </summary>
    Public Shared Function GrabarUsuarios(ByVal sUsuario As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        Dim dtDat As DataTable
        Try

            dtItem = Aplicacion.WS.ObtenerUsuario(Aplicacion.iOfficeClienteID, sUsuario, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Users are looked up by Codigo in the local Usuarios table to decide between new
                ' and existing.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM Usuarios WHERE Codigo='" & Replace(sUsuario, "'", "''") & "'", False, True)

                With dtItem

                    ' Every column, including Clave and the SMTP credentials, is passed exactly as
                    ' the service returned it, and the first row decides all values.
                    AltaModificacionUsuario(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                           .Rows(0).Item("Codigo"), _
                           .Rows(0).Item("Nombre"), _
                           .Rows(0).Item("Clave"), _
                           .Rows(0).Item("FechaAlta"), _
                           .Rows(0).Item("Firma"), _
                           .Rows(0).Item("Tiendas"), _
                           .Rows(0).Item("Series"), _
                           .Rows(0).Item("Email"), _
                           .Rows(0).Item("Nivel"), _
                           .Rows(0).Item("TiendasStockVisible"), _
                           .Rows(0).Item("Departamento"), _
                           .Rows(0).Item("Outlook"), _
                           .Rows(0).Item("SMTPServidor"), _
                           .Rows(0).Item("SMTPPuerto"), _
                           .Rows(0).Item("SMTPUsuario"), _
                           .Rows(0).Item("SMTPPassword"), _
                           .Rows(0).Item("SMTPEnvio"), _
                           sMensaje)

                End With

                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Fetches one task definition (menu placement, toolbar, shortcut and visibility data) and
    ''' writes it locally.
    ''' </summary>
    Public Shared Function GrabarTareas(ByVal sTarea As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        Dim dtDat As DataTable
        Try

            dtItem = Aplicacion.WS.ObtenerTarea(Aplicacion.iOfficeClienteID, sTarea, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Tasks are keyed by the Tarea column, compared as a quoted string.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM Tareas WHERE Tarea='" & Replace(sTarea, "'", "''") & "'", False, True)

                With dtItem

                    ' Menu, folder and shortcut values go through untouched, so the local copy
                    ' mirrors the service row field by field.
                    AltaModificacionTarea(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                 .Rows(0).Item("Tarea"), _
                 .Rows(0).Item("NombreTarea"), _
                 .Rows(0).Item("Imagen"), _
                 .Rows(0).Item("CarpetaPrincipal"), _
                 .Rows(0).Item("Menu"), _
                 .Rows(0).Item("CarpetaPrincipal1"), _
                 .Rows(0).Item("Menu1"), _
                 .Rows(0).Item("BarraHerramientas"), _
                 .Rows(0).Item("SubMenu"), _
                 .Rows(0).Item("ShortcutKey"), _
                 .Rows(0).Item("Tipo"), _
                 .Rows(0).Item("ToolTip"), _
                 .Rows(0).Item("NombreCarpetaPrincipal"), _
                 .Rows(0).Item("VisibleOnline"), _
                 sMensaje)

                End With

                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Fetches one special process definition by IdProceso and stores its five procedure, message,
    ''' parameter and definition slots locally.
    ''' </summary>
    Public Shared Function GrabarProcesosEspeciales(ByVal sIdProceso As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        Dim dtDat As DataTable
        Try

            dtItem = Aplicacion.WS.ObtenerProceso(Aplicacion.iOfficeClienteID, sIdProceso, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' IdProceso is compared as quoted text even though the name suggests an
                ' identifier.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM ProcesosEspeciales WHERE IdProceso='" & Replace(sIdProceso, "'", "''") & "'", False, True)

                With dtItem

                    ' The five numbered slots of each kind are passed in order 1 to 5. Changing
                    ' the order here would shift values between slots in the local row.
                    AltaModificacionProcesosEspeciales(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                                                       .Rows(0).Item("IdProceso"), _
                                                       .Rows(0).Item("Descripcion"), _
                                                       .Rows(0).Item("Procedimiento1"), _
                                                       .Rows(0).Item("Procedimiento2"), _
                                                       .Rows(0).Item("Procedimiento3"), _
                                                       .Rows(0).Item("Procedimiento4"), _
                                                       .Rows(0).Item("Procedimiento5"), _
                                                       .Rows(0).Item("Mensaje1"), _
                                                       .Rows(0).Item("Mensaje2"), _
                                                       .Rows(0).Item("Mensaje3"), _
                                                       .Rows(0).Item("Mensaje4"), _
                                                       .Rows(0).Item("Mensaje5"), _
                                                       .Rows(0).Item("Parametros1"), _
                                                       .Rows(0).Item("Parametros2"), _
                                                       .Rows(0).Item("Parametros3"), _
                                                       .Rows(0).Item("Parametros4"), _
                                                       .Rows(0).Item("Parametros5"), _
                                                       .Rows(0).Item("Accion"), _
                                                       .Rows(0).Item("Link"), _
                                                       .Rows(0).Item("Nivel"), _
                                                       .Rows(0).Item("DefProcedimiento1"), _
                                                       .Rows(0).Item("DefProcedimiento2"), _
                                                       .Rows(0).Item("DefProcedimiento3"), _
                                                       .Rows(0).Item("DefProcedimiento4"), _
                                                       .Rows(0).Item("DefProcedimiento5"), _
                                                       sMensaje)

                End With

                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Fetches one season with its date range and obsolete flag and writes it locally.
    ''' </summary>
    Public Shared Function GrabarTemporadas(ByVal sTemporada As String, ByRef sMsg As String) As Boolean

        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        Dim dtDat As DataTable
        Try

            dtItem = Aplicacion.WS.ObtenerTemporada(Aplicacion.iOfficeClienteID, sTemporada, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Seasons are matched on the Temporada column of the local Temporadas table.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM Temporadas WHERE Temporada='" & Replace(sTemporada, "'", "''") & "'", False, True)

                With dtItem

                    ' FechaInicio and FechaFin are forwarded as returned, and no check is made
                    ' that the start date precedes the end date.
                    AltaModificacionTemporadas(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                                               .Rows(0).Item("Temporada"), _
                                               .Rows(0).Item("Descripcion"), _
                                               .Rows(0).Item("Obsoleta"), _
                                               .Rows(0).Item("FechaInicio"), _
                                               .Rows(0).Item("FechaFin"), _
                                               sMensaje)

                End With

                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")

    End Function

    'ConceptosCuentasAlternativas
    Public Overloads Shared Function GrabarConceptosCuentasAlternativas(ByVal Almacen As Integer, ByVal sConcepto As String, ByRef sMsg As String) As Boolean

        Dim bOk As Boolean
        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        bOk = True
        Dim dtDat As DataTable

        Try

            ' The record is identified by two keys, the integer warehouse code and the concept id,
            ' and both are sent to the service.
            dtItem = Aplicacion.WS.ObtenerConceptosCuentasAlternativa(Aplicacion.iOfficeClienteID, Almacen, sConcepto, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' The warehouse code is an Integer, so it is concatenated unquoted. For example,
                ' Almacen 3 and concept A'B give WHERE CodigoDeAlmacen=3 AND IdConcepto='A''B'.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM ConceptosCuentasAlternativas WHERE CodigoDeAlmacen=" & Almacen & " AND IdConcepto='" & Replace(sConcepto, "'", "''") & "'", False, True)

                With dtItem

                    ' The new-or-existing flag depends on both key columns matching locally, so
                    ' the same concept under another warehouse counts as new.
                    AltaModificacionConceptosCuentasAlternativa(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                        .Rows(0).Item("CodigoDeAlmacen"), _
                        .Rows(0).Item("IdConcepto"), _
                        .Rows(0).Item("CuentaDebe"), _
                        .Rows(0).Item("CuentaHaber"), _
                        .Rows(0).Item("FormaDePago"), _
                        .Rows(0).Item("Valor"), _
                        sMensaje)

                End With

                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")

    End Function

    'DireccionesEnvioCliente
    Public Overloads Shared Function GrabarDireccionesEnvioCliente(ByVal Cliente As Integer, ByVal sCentro As String, ByRef sMsg As String) As Boolean

        Dim bOk As Boolean
        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        bOk = True
        Dim dtDat, dtRelacionada As DataTable

        Try

            ' Shipping addresses are keyed by customer number and centre name, and both are sent
            ' to the service.
            dtItem = Aplicacion.WS.ObtenerDireccionesEnvioCliente(Aplicacion.iOfficeClienteID, Cliente, sCentro, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' The N prefix makes the centre literal Unicode, so non-ASCII centre names compare
                ' correctly.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente WHERE Cliente=" & Cliente & " AND Centro=N'" & Replace(sCentro, "'", "''") & "'", False, True)

                ' The parent customer is checked only when the address is new. An update of an
                ' existing address skips this check.
                If dtDat Is Nothing OrElse dtDat.Rows.Count = 0 Then
                    ' The customer number comes from the service row rather than the Cliente
                    ' parameter, and it is concatenated unquoted as a number.
                    dtRelacionada = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dtItem.Rows(0)("Cliente"), False, True)
                    If dtRelacionada Is Nothing OrElse dtRelacionada.Rows.Count = 0 Then
                        ' With bOk False the write is skipped and this text reaches sMsg below, so
                        ' the function returns False.
                        bOk = False
                        sMensaje = "Error grabando DireccionesEnvioCliente, cliente " & dtItem.Rows(0)("Cliente").ToString & " no encontrado"
                    End If
                End If

                If bOk Then

                    With dtItem

                        ' This point is reached only when the address already exists locally or
                        ' its customer was found.
                        AltaModificacionDireccionesEnvioCliente(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                            .Rows(0).Item("Cliente"), _
                            .Rows(0).Item("Centro"), _
                            .Rows(0).Item("Direccion"), _
                            .Rows(0).Item("CodigoPostal"), _
                            .Rows(0).Item("Poblacion"), _
                            .Rows(0).Item("Pais"), _
                            .Rows(0).Item("Telefono1"), _
                            .Rows(0).Item("Telefono2"), _
                            .Rows(0).Item("Fax"), _
                            .Rows(0).Item("Email"), _
                            .Rows(0).Item("Habitual"), _
                            .Rows(0).Item("Observaciones"), _
                            sMensaje)

                    End With
                End If
                ' Either the write routine's message or the missing-customer text is copied out.
                ' The message is empty only when the write succeeded silently.
                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")

    End Function

    'DescripcionArticulosIdioma
    Public Overloads Shared Function GrabarDescripcionArticulosIdioma(ByVal sArticulo As String, ByVal sIdioma As String, ByRef sMsg As String) As Boolean

        Dim bOk As Boolean
        Dim dtItem As DataTable
        Dim sMensaje As String = ""
        bOk = True
        Dim dtDat, dtRelacionada As DataTable

        Try

            dtItem = Aplicacion.WS.ObtenerDescripcionArticulosIdioma(Aplicacion.iOfficeClienteID, sArticulo, sIdioma, sMensaje).Tables(0).Copy

            If Not dtItem Is Nothing AndAlso dtItem.Rows.Count > 0 Then

                ' Descriptions are keyed by article code and language, both as Unicode literals
                ' with quotes doubled.
                dtDat = VGSQL.ExecuteSQL2DT("SELECT * FROM DescripcionArticulosIdioma WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "' AND Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)
                ' Parent checks run only for a new description. Updating an existing one assumes
                ' its article and language are present.
                If dtDat Is Nothing OrElse dtDat.Rows.Count = 0 Then
                    dtRelacionada = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
                    If dtRelacionada Is Nothing OrElse dtRelacionada.Rows.Count = 0 Then
                        ' When the article is missing it is fetched through GrabarArticulos. Any
                        ' message that call leaves in sMsg is overwritten later when sMsg is set
                        ' from sMensaje.
                        Call ServicioComunicaciones.GrabarArticulos(sArticulo, sMsg)
                    End If
                    ' The article is queried again because the earlier fetch may have failed. Only
                    ' this second lookup decides whether to continue.
                    dtRelacionada = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
                    If dtRelacionada Is Nothing OrElse dtRelacionada.Rows.Count = 0 Then
                        bOk = False
                        sMensaje = "Error grabando DescripcionArticulosIdioma, artículo " & sArticulo & " no encontrado"
                    End If
                    If bOk Then
                        ' The language is checked only when the article step succeeded, so at most
                        ' one "not found" message is produced.
                        dtRelacionada = VGSQL.ExecuteSQL2DT("SELECT * FROM Idiomas WHERE Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)
                        If dtRelacionada Is Nothing OrElse dtRelacionada.Rows.Count = 0 Then
                            ' A missing language is fetched through GrabarIdiomas. Its message is
                            ' likewise discarded unless an exception follows.
                            Call ServicioComunicaciones.GrabarIdiomas(sIdioma, sMsg)
                        End If
                        ' As with the article, the second query confirms that the language row now
                        ' exists before the description is written.
                        dtRelacionada = VGSQL.ExecuteSQL2DT("SELECT * FROM Idiomas WHERE Idioma=N'" & Replace(sIdioma, "'", "''") & "'", False, True)
                        If dtRelacionada Is Nothing OrElse dtRelacionada.Rows.Count = 0 Then
                            bOk = False
                            sMensaje = "Error grabando DescripcionArticulosIdioma, idioma " & sIdioma & " no encontrado"
                        End If
                    End If
                End If

                If bOk Then

                    With dtItem

                        ' Modelo, Color and Talla are stored with the translated texts exactly as
                        ' the service returned them.
                        AltaModificacionDescripcionArticulosIdioma(dtDat Is Nothing OrElse dtDat.Rows.Count = 0, _
                            .Rows(0).Item("CodigoDeArticulo"), _
                            .Rows(0).Item("Idioma"), _
                            .Rows(0).Item("DescripcionIdioma"), _
                            .Rows(0).Item("DescripcionTecnicaIdioma"), _
                            .Rows(0).Item("DescripcionAbreviadaIdioma"), _
                            .Rows(0).Item("Modelo"), _
                            .Rows(0).Item("Color"), _
                            .Rows(0).Item("Talla"), _
                            sMensaje)

                    End With
                End If
                ' Only sMensaje is reported, so the result reflects the service call, the parent
                ' checks and the final write, not the nested Grabar calls.
                sMsg = sMensaje

            Else
                If sMensaje <> "" Then
                    sMsg = sMensaje
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")

    End Function
#End Region

End Class
