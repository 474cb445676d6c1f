' Pulls single records from the central web service through Aplicacion.WS and writes them into the
' local database: client tiered prices, alternative and complementary article links, model
' alternatives and complements, colours, colour breakdowns and manufacturers. Each Grabar method
' follows the same path. It asks the service for the record, copies the first returned table,
' queries the local table through VGSQL to set an existing-or-new flag, makes sure dependent
' records exist (calling other Grabar methods when needed), then hands the first row's values to
' the matching AltaModificacion method. Errors travel through the ByRef sMsg string, and each
' Grabar method returns True exactly when sMsg is empty at the end. All service calls share
' Aplicacion.iOfficeClienteID, and the manufacturer path also reads Aplicacion.dttTienda.
Imports System.Web.Services.Protocols

Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports TelviZa.TPV
Imports TelviZa.TPV.Net.Winsock

Partial Public Class ServicioComunicaciones


#Region "Metodos Miscelanea"
    ''' <summary>
    ''' Preparar los datos del cliente de preciosescalado Nuevo
    ''' </summary>
    Public Shared Function GrabarClientesPreciosEscalado(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        ' Only the first row of the table returned by the service is ever used; any further rows
        ' are ignored.
        Dim dttRes As DataTable
        Dim sError As String = ""
        Dim retorno As Boolean = True

        Try
            'Obtenemos los precios escalados de clientes de la central
            dttRes = Aplicacion.WS.ObtenerClientesPreciosEscalado(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            ' An empty result writes nothing. sMsg is only replaced if the service filled sError,
            ' so an empty result with no error leaves the caller's incoming sMsg, and therefore
            ' the return value, as it was passed in.
            If (Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0) Then
                With dttRes
                    'Comprovem que existeixi al Client
                    Dim oDtbPromo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ClientesPreciosEscalado WHERE IdPromo='" & Replace(.Rows(0)("IdPromo") & "", "'", "''") & "'", False, True)
                    ' oDtbPromo is used twice: here to skip the dependency check for a promotion
                    ' already stored, and below to set the flag passed to
                    ' AltaModificacionClientesPreciosEscalado.
                    If (Not oDtbPromo Is Nothing AndAlso oDtbPromo.Rows.Count <> 0) Then
                        'Ya existe
                    Else
                        'Es nuevo, comprobamos que exista el cliente o el tipo de cliente
                        Dim oDtb As DataTable
                        ' A null or zero CodigoDeCliente means the promotion targets a client
                        ' type, so TiposDeCliente is checked by the quoted TipoDeCliente.
                        ' Otherwise Clientes is checked by the numeric code, which is concatenated
                        ' without quotes.
                        If .Rows(0)("CodigoDeCliente") Is DBNull.Value OrElse .Rows(0)("CodigoDeCliente") = 0 Then
                            'Tipo clientes
                            oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeCliente WHERE TipoDeCliente='" & Replace(.Rows(0)("TipoDeCliente") & "", "'", "''") & "'", False, True)
                        Else
                            'Cliente
                            oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & .Rows(0)("CodigoDeCliente"), False, True)
                        End If
                        ' A missing client or client type sets retorno to False, which only skips
                        ' the write below. No text is added to sMsg here, so the outcome still
                        ' depends on sError alone.
                        If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
                            'No existe algo
                            retorno = False
                        End If
                    End If
                    If retorno Then
                        ' lId is True when no local row has this IdPromo and False when one does.
                        ' That flag is the first argument of the save call.
                        Dim lId As Boolean = True
                        If (Not oDtbPromo Is Nothing AndAlso oDtbPromo.Rows.Count <> 0) Then
                            'Ya existe
                            lId = False
                        End If
                        ' The first row's columns are passed positionally, so their order must
                        ' match the parameter list of AltaModificacionClientesPreciosEscalado. Any
                        ' failure text comes back in sError.
                        AltaModificacionClientesPreciosEscalado(lId, .Rows(0)("CodigoDeCliente"), _
                        .Rows(0)("TipoPromocion"), .Rows(0)("FechaInicio"), .Rows(0)("FechaFin"), .Rows(0)("Activa"), _
                        .Rows(0)("Modelo"), .Rows(0)("CodigoDeArticulo"), .Rows(0)("Familia"), .Rows(0)("Subfamilia"), .Rows(0)("Fabricante"), .Rows(0)("Marca"), .Rows(0)("Temporada"), _
                        .Rows(0)("DesdeCantidad"), .Rows(0)("DesdeImporteVenta"), .Rows(0)("CodigoDeArticuloRegalo"), .Rows(0)("CantidadRegalo"), .Rows(0)("PrecioNeto"), .Rows(0)("IvaIncluidoEnPrecioNeto"), _
                        .Rows(0)("PorDto"), .Rows(0)("DtoLinealPrecio"), .Rows(0)("Tienda"), .Rows(0)("TipoDeCliente"), .Rows(0)("Id"), .Rows(0)("IdPromo"), sError)
                    End If
                End With
                ' On this path sMsg is overwritten with sError, which discards any text the caller
                ' passed in.
                sMsg = sError
            Else
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        ' A service error, a save error or an exception message all make sMsg non-empty and the
        ' result False.
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Preparar los datos de articulos alternativos
    ''' </summary>
    Public Shared Function GrabarArticulosAlternativos(ByVal sCodi As String, ByVal sAlternativo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Dim retorno As Boolean = True

        Try
            ' Both codes have every "|" turned into "/" before the service call. For example,
            ' "AB|12" is sent as "AB/12".
            sCodi = Replace(sCodi, "|", "/")
            sAlternativo = Replace(sAlternativo, "|", "/")
            'Obtenemos los articulos alternativos de la central
            dttRes = Aplicacion.WS.ObtenerArticulosAlternativos(Aplicacion.iOfficeClienteID, sCodi, sAlternativo, sError).Tables(0).Copy
            If (Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0) Then
                With dttRes
                    'Comprovem que existeixi al Client
                    Dim oDtbAlternativo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosAlternativos WHERE Codi=N'" & Replace(.Rows(0)("Codi"), "'", "''") & "' AND Alternativo=N'" & Replace(.Rows(0)("Alternativo"), "'", "''") & "'", False, True)
                    ' An existing pair sets retorno to False but still reaches the save call below
                    ' with that flag. A new pair first needs its base article to exist locally.
                    If (Not oDtbAlternativo Is Nothing AndAlso oDtbAlternativo.Rows.Count <> 0) Then
                        'Ya existe
                        retorno = False
                    Else
                        'Es nuevo, comprobamos que exista el articulo
                        Dim oDtb As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("Codi"), "'", "''") & "'", False, True)
                        ' GrabarArticulos receives sMsg directly, so its messages land in sMsg. On
                        ' the success path they are later replaced by sError.
                        If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
                            'Que grabamos y comprobamos
                            GrabarArticulos(.Rows(0)("Codi"), sMsg)
                        End If
                        ' The article is queried again after the attempted save, because only a
                        ' second lookup shows whether GrabarArticulos actually created it.
                        oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(0)("Codi"), "'", "''") & "'", False, True)
                        If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
                            'Error no se da de alta el articulo
                            sMsg &= "   No se ha podido dar de alta el ArticulosAlternativos: " & .Rows(0)("Codi")
                            ' Returning here skips the final assignment of sError, so the appended
                            ' message stays in sMsg for the caller.
                            Return False
                        End If
                    End If
                    ' retorno here is True for a new pair and False for one already stored, so it
                    ' serves as the existing-or-new flag.
                    AltaModificacionArticulosAlternativos(retorno, .Rows(0)("Codi"), .Rows(0)("Alternativo"), sError)
                End With
                sMsg = sError
            Else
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
    ''' Returns True when the article exists locally, either already or after one GrabarArticulos
    ''' attempt. There is no Try here, so an exception from VGSQL reaches the caller, and
    ''' GrabarArticulos messages stay in the local sError and are dropped.
    ''' </summary>
    Public Shared Function ComprobarArticuloExiste(ByVal sCodi As String) As Boolean
        Dim sError As String = ""
        Dim retorno As Boolean = True
        Dim oDtb As DataTable
        'Comprobamos que exista el articulo
        oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodi, "'", "''") & "'", False, True)
        ' Only a missing article triggers the fetch; an article already present is never written
        ' again.
        If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
            'Que grabamos
            GrabarArticulos(sCodi, sError)
        End If
        ' The same query runs again so the result reflects the table after the GrabarArticulos
        ' attempt, not before it.
        oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodi, "'", "''") & "'", False, True)
        If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
            'Error no se da de alta el articulo
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Preparar los datos de articulos complementarios
    ''' </summary>
    Public Shared Function GrabarArticulosComplementarios(ByVal sCodi As String, ByVal sComplementario As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Dim retorno As Boolean = True

        Try
            sCodi = Replace(sCodi, "|", "/")
            sComplementario = Replace(sComplementario, "|", "/")
            'Obtenemos los articulos complementarios de la central
            dttRes = Aplicacion.WS.ObtenerArticulosComplementarios(Aplicacion.iOfficeClienteID, sCodi, sComplementario, sError).Tables(0).Copy
            If (Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0) Then
                ' The base-article check is delegated here. When it fails, sError gets a message
                ' naming the article, the save is skipped, and the function returns False.
                retorno = ComprobarArticuloExiste(dttRes.Rows(0)("Codi"))
                If Not retorno Then
                    sError = "Error grabando Articulos complementarios, artículo " & dttRes.Rows(0)("Codi") & " no encontrado"
                End If
                If retorno Then
                    With dttRes
                        'Comprovem que existeixi al Client
                        Dim oDtb As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosComplementarios WHERE Codi='" & Replace(.Rows(0)("Codi") & "", "'", "''") & "' AND Complementario='" & Replace(.Rows(0)("Complementario") & "", "'", "''") & "'", False, True)
                        Dim id As Boolean = True
                        ' A row already stored for this Codi and Complementario pair turns id to
                        ' False. With no row, id stays True.
                        If (Not oDtb Is Nothing AndAlso oDtb.Rows.Count <> 0) Then
                            'Ya existe
                            id = False
                        End If
                        AltaModificacionArticulosComplementarios(id, .Rows(0)("Codi"), .Rows(0)("Complementario"), sError)
                    End With
                End If
                ' sError holds either the missing-article message or whatever
                ' AltaModificacionArticulosComplementarios reported.
                sMsg = sError
            Else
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
    ''' Preparar los datos de articulosmodelo alternativos
    ''' </summary>
    Public Shared Function GrabarArticulosModeloAlternativos(ByVal sCodi As String, ByVal sAlternativo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""

        Try
            ' The pipe-to-slash conversion matches the article variants, so "X|1" is sent as
            ' "X/1".
            sCodi = Replace(sCodi, "|", "/")
            sAlternativo = Replace(sAlternativo, "|", "/")
            'Obtenemos los articulosmodelo alternativos de la central
            dttRes = Aplicacion.WS.ObtenerArticulosModeloAlternativos(Aplicacion.iOfficeClienteID, sCodi, sAlternativo, sError).Tables(0).Copy
            ' Unlike the article variants, no base record is checked or fetched here. Only the
            ' existence of the pair decides id.
            If (Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0) Then
                With dttRes
                    'Esta creado previamente
                    Dim oDtb As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModeloAlternativos WHERE Codi='" & Replace(.Rows(0)("Codi") & "", "'", "''") & "' AND Alternativo='" & Replace(.Rows(0)("Alternativo") & "", "'", "''") & "'", False, True)
                    Dim id As Boolean = True
                    If (Not oDtb Is Nothing AndAlso oDtb.Rows.Count <> 0) Then
                        'Ya existe
                        id = False
                    End If
                    ' The values saved come from the service row, not from the parameters, so the
                    ' service's spelling of the codes is what gets stored.
                    AltaModificacionArticulosModeloAlternativos(id, .Rows(0)("Codi"), .Rows(0)("Alternativo"), sError)
                End With
                sMsg = sError
            Else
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
    ''' Preparar los datos de articulosmodelo complementarios
    ''' </summary>
    Public Shared Function GrabarArticulosModeloComplementarios(ByVal sCodi As String, ByVal sComplementario As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""

        Try
            sCodi = Replace(sCodi, "|", "/")
            sComplementario = Replace(sComplementario, "|", "/")
            'Obtenemos los articulosmodelo complementarios de la central
            dttRes = Aplicacion.WS.ObtenerArticulosModeloComplementarios(Aplicacion.iOfficeClienteID, sCodi, sComplementario, sError).Tables(0).Copy
            ' Same flow as the model alternatives: no dependency check, only the pair lookup
            ' decides id.
            If (Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0) Then
                With dttRes
                    'Esta creado previamente
                    Dim oDtb As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModeloComplementarios WHERE Codi='" & Replace(.Rows(0)("Codi") & "", "'", "''") & "' AND Complementario='" & Replace(.Rows(0)("Complementario") & "", "'", "''") & "'", False, True)
                    Dim id As Boolean = True
                    If (Not oDtb Is Nothing AndAlso oDtb.Rows.Count <> 0) Then
                        'Ya existe
                        id = False
                    End If
                    ' id is True for a new pair and False when the pair already exists.
                    AltaModificacionArticulosModeloComplementarios(id, .Rows(0)("Codi"), .Rows(0)("Complementario"), sError)
                End With
                sMsg = sError
            Else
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
    ''' Grabamos el color
    ''' </summary>
    Public Shared Function GrabarColores(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            ' No pipe conversion is applied to colour codes before the service call.
            dttRes = Aplicacion.WS.ObtenerColores(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If (Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0) Then
                With dttRes
                    Dim bId As Boolean = True
                    'Comprovem que existeixi al Client
                    Dim oDtb As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Colores WHERE IdColor='" & Replace(sCodigo, "'", "''") & "'", False, True)
                    If (Not oDtb Is Nothing AndAlso oDtb.Rows.Count <> 0) Then
                        'Ya existe
                        bId = False
                    End If
                    ' Only IdColor and Descripcion are passed on; other columns of the returned
                    ' row are not used.
                    AltaModificacionColores(bId, .Rows(0)("IdColor"), .Rows(0)("Descripcion"), sError)
                End With
                ' This assignment replaces sMsg entirely, which matters when GrabarColoresDesglose
                ' calls this method with its own sMsg.
                sMsg = sError
            Else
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
    ''' Grabamos los colores del desglose
    ''' </summary>
    Public Shared Function GrabarColoresDesglose(ByVal sIdMatriz As String, ByVal sIdColor As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Dim bId As Boolean

        Try
            ' The breakdown is identified by the IdMatriz and IdColor pair. Both parameters are
            ' also reused below for the dependency lookups.
            dttRes = Aplicacion.WS.ObtenerColoresDesglose(Aplicacion.iOfficeClienteID, sIdMatriz, sIdColor, sError).Tables(0).Copy
            If (Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0) Then
                With dttRes
                    bId = True
                    'Comprovem que existeixi al Client
                    Dim oDtb As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ColoresDesglose WHERE IdMatriz=N'" & Replace(sIdMatriz, "'", "''") & "' AND IdColor=N'" & Replace(sIdColor, "'", "''") & "'", False, True)
                    ' bId is set from the breakdown pair before the dependencies are checked, so
                    ' creating a missing type or colour does not change it.
                    If (Not oDtb Is Nothing AndAlso oDtb.Rows.Count <> 0) Then
                        'Ya existe
                        bId = False
                    End If
                    'Comprobamos si existe el TiposDeDesglose
                    oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose WHERE Matriz=N'" & Replace(sIdMatriz, "'", "''") & "'", False, True)
                    ' A missing breakdown type is fetched through GrabarTiposDeDesglose, which
                    ' receives sMsg, so its messages accumulate there.
                    If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
                        'No existe
                        GrabarTiposDeDesglose(sIdMatriz, sMsg)
                    End If
                    oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeDesglose WHERE Matriz=N'" & Replace(sIdMatriz, "'", "''") & "'", False, True)
                    ' The second lookup confirms the type now exists. If not, the method returns
                    ' False before touching the colour or the breakdown.
                    If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
                        'Que grabamos y comprobamos
                        sMsg &= "   No se ha podido dar de alta el TiposDeDesglose: " & sIdMatriz
                        Return False
                    End If
                    'Comprobamos si existe el color
                    oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM Colores WHERE IdColor=N'" & Replace(sIdColor, "'", "''") & "'", False, True)
                    ' GrabarColores assigns sMsg itself when the service returns a row, so text
                    ' left by the type step can be replaced at this point.
                    If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
                        'No existe
                        GrabarColores(sIdColor, sMsg)
                    End If
                    oDtb = VGSQL.ExecuteSQL2DT("SELECT * FROM Colores WHERE IdColor=N'" & Replace(sIdColor, "'", "''") & "'", False, True)
                    ' If the colour is still missing after the fetch attempt, the message is
                    ' appended and the breakdown row is never written.
                    If (oDtb Is Nothing OrElse oDtb.Rows.Count = 0) Then
                        'Que grabamos y comprobamos
                        sMsg &= "   No se ha podido dar de alta Colores: " & sIdColor
                        Return False
                    End If
                    ' The save runs only after both the type and the colour are confirmed locally,
                    ' and Orden comes straight from the service row.
                    AltaModificacionColoresDesglose(bId, .Rows(0)("IdMatriz"), .Rows(0)("IdColor"), .Rows(0)("Orden"), sError)
                End With
                ' Reaching this line means both dependencies exist, so sError alone decides the
                ' outcome.
                sMsg = sError
            Else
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
    ''' Preparar los datos del fabricante
    ''' </summary>
    Public Shared Function GrabarFabricante(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Dim bId As Boolean

        Try
            ' Manufacturer codes are sent without the pipe conversion used for articles.
            dttRes = Aplicacion.WS.ObtenerFabricante(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If (Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0) Then
                With dttRes
                    bId = True
                    'Comprovem que existeixi al Client
                    Dim oDtb As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Fabricantes WHERE Fabricante='" & Replace(.Rows(0)("Fabricante") & "", "'", "''") & "'", False, True)
                    ' The condition holds only when Franquicia and OcultarDescripcionFabricante
                    ' are both non-null and both True, and Aplicacion.dttTienda must have at least
                    ' one row. In that case Nombre is replaced in the copied row by the code, so
                    ' Fabricante "F01" with Nombre "Norte" is saved with name "F01".
                    If Not (Aplicacion.dttTienda.Rows(0)("Franquicia") Is DBNull.Value OrElse Aplicacion.dttTienda.Rows(0)("Franquicia") = False OrElse Aplicacion.dttTienda.Rows(0)("OcultarDescripcionFabricante") Is DBNull.Value OrElse Aplicacion.dttTienda.Rows(0)("OcultarDescripcionFabricante") = False) Then
                        .Rows(0)("Nombre") = .Rows(0)("Fabricante")
                    End If
                    ' The existing-or-new check uses the Fabricante value from the service row,
                    ' not the sCodigo parameter.
                    If (Not oDtb Is Nothing AndAlso oDtb.Rows.Count <> 0) Then
                        'Ya existe
                        bId = False
                    End If
                    ' The possibly rewritten Nombre and the other columns are passed positionally
                    ' to AltaModificacionFabricante, with errors coming back in sError.
                    AltaModificacionFabricante(bId, .Rows(0)("Fabricante"), .Rows(0)("Nombre"), .Rows(0)("EnInternet"), .Rows(0)("FechaAlta"), .Rows(0)("FechaBaja"), .Rows(0)("ProveedorHabitual"), .Rows(0)("Imagen"), sError)
                End With
                sMsg = sError
            Else
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        ' As with the other methods, an empty sMsg means success; an exception from dttTienda
        ' access or the save is reported through sMsg.
        Return sMsg = ""
    End Function
#End Region


End Class
