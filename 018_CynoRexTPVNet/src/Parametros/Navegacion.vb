' Holds, in Shared fields, the keyboard shortcut and display text for each point-of-sale action,
' so other code can read them without an instance. Five actions (the ArchivoClientes,
' ArchivoVendedores, OcultoSeleccionarMesa, OcultoFacturarYCobrar and OcultoCobrar rows) take
' their key from the task tables for the current store and till. For each of those, the matching
' row with the highest store, then the highest till, is chosen. The remaining actions get fixed
' function keys, with captions from CadenaTraducida. The constructor sets the arrow, Home/End and
' paging keys on first construction only, and CargaValores later overwrites keyAnterior and
' keySiguiente. CargaValores reads intNumeroDeTienda and intNumeroDeCaja, so those and the
' database access must be ready before it is called.
Imports System.Data.SqlClient

Namespace Parametros

''' <summary>
''' Every member is Shared, so the values last for the whole application and are the same for all
''' callers; an instance matters only for running the constructor's one-time setup.
''' </summary>
Public Class Navegacion

    ''' <summary>
    ''' Stays 0 until the first constructor call sets it to 1, after which later constructions skip
    ''' the key setup. Setting it back to 0 would let the next New reassign the navigation keys.
    ''' </summary>
    Public Shared Instancia As Integer = 0
    'Select Venta
    Public Shared keySeleccionarVenta As Windows.Forms.Keys 'EN FUNCION DE APLICACION
    ''' <summary>
    ''' Caption for OcultoSeleccionarMesa in its VentasEnCurso wording, filled by CargaValores with
    ''' every '&amp;' removed. It keeps its previous value when no row or no Tecla is found.
    ''' </summary>
    Public Shared strSeleccionarVenta_VentasEnCurso As String
    Public Shared strSeleccionarVenta_RetenerVenta As String

    ''' <summary>
    ''' The SinKey variants come from the CadenaTraducida overload that receives only the DeSector
    ''' flag and no key name, also with '&amp;' removed.
    ''' </summary>
    Public Shared strSeleccionarVentaSinKey_VentasEnCurso As String
    Public Shared strSeleccionarVentaSinKey_RetenerVenta As String
    ''' <summary>
    ''' Key name exactly as stored in the Tecla column; keySeleccionarVenta is derived from the same
    ''' column through KeyFromString.
    ''' </summary>
    Public Shared strSeleccionarVentaKey As String
    ''' <summary>
    ''' DeSector value of the chosen row, passed to each of the four caption lookups for this
    ''' action.
    ''' </summary>
    Public Shared blnSeleccionarVentaDeSector As Boolean

    'Clientes
    Public Shared keyClientes As Windows.Forms.Keys 'EN FUNCION DE APLICACION
    ''' <summary>
    ''' Caption built from the ArchivoClientes translation with the Tecla key name passed in, then
    ''' stripped of '&amp;'.
    ''' </summary>
    Public Shared strClientes As String
    Public Shared strClientesSinKey As String
    Public Shared strClientesKey As String
    ''' <summary>
    ''' Receives the DeSector column; it is passed as is to one CadenaTraducida call and through
    ''' CBool to the other.
    ''' </summary>
    Public Shared blnClientesDeSector As String
    'Vendedores
    Public Shared keyVendedores As Windows.Forms.Keys 'EN FUNCION DE APLICACION
    Public Shared strVendedores As String
    Public Shared strVendedoresSinKey As String
    Public Shared strVendedoresKey As String
    Public Shared blnVendedoresDeSector As String

    'FacturarYCobrar
    Public Shared keyFacturarYCobrar As Windows.Forms.Keys  'EN FUNCION DE APLICACION
    ''' <summary>
    ''' Kept exactly as CadenaTraducida returns it, with no '&amp;' removal.
    ''' </summary>
    Public Shared strFacturarYCobrar As String
    Public Shared strFacturarYCobrarKey As String
    Public Shared blnFacturarYCobrarDeSector As String

    'Aceptar
    Public Shared keyAceptar As Windows.Forms.Keys          'FIJA
    ''' <summary>
    ''' The Keys value is always F12 after CargaValores; only the caption depends on the language in
    ''' use.
    ''' </summary>
    Public Shared strAceptar As String          'En función de aplicación tras hallar 
    ''' <summary>
    ''' Key-name text paired with keyAceptar; CargaValores sets both together, so changing one
    ''' without the other makes them disagree.
    ''' </summary>
    Public Shared strAceptarKey As String
    'Cancelar
    Public Shared keyCancelar As Windows.Forms.Keys         'FIJA
    Public Shared strCancelar As String          'En función de aplicación tras hallar 
    Public Shared strCancelarKey As String
    'Salir
    Public Shared keySalir As Windows.Forms.Keys            'FIJA
    Public Shared strSalir As String
    Public Shared strSalirKey As String

    'Redondeo
    Public Shared keyRedondeo As Windows.Forms.Keys         'FIJA
    Public Shared strRedondeo As String          'En función de aplicación tras hallar 
    Public Shared strRedondeoKey As String

    'Recibos
    Public Shared keyRecibos As Windows.Forms.Keys          'FIJA
    Public Shared strRecibos As String          'En función de aplicación tras hallar 
    Public Shared strRecibosKey As String

    'Lista
    Public Shared keyLista As Windows.Forms.Keys            'FIJA
    Public Shared strLista As String          'En función de aplicación tras hallar 
    Public Shared strListaKey As String

    'Ficha
    Public Shared keyFicha As Windows.Forms.Keys            'FIJA
    Public Shared strFicha As String          'En función de aplicación tras hallar 
    Public Shared strFichaKey As String

    'Siguiente
    Public Shared keySiguiente As Windows.Forms.Keys        'FIJA
    Public Shared strSiguiente As String          'En función de aplicación tras hallar 
    Public Shared strSiguienteKey As String

    'Anterior
    Public Shared keyAnterior As Windows.Forms.Keys         'FIJA
    Public Shared strAnterior As String          'En función de aplicación tras hallar 
    Public Shared strAnteriorKey As String

    'RePag
    Public Shared keyRePag As Windows.Forms.Keys            'FIJA
    Public Shared strRePag As String          'En función de aplicación tras hallar 
    Public Shared strRePagKey As String

    'AvPag
    Public Shared keyAvPag As Windows.Forms.Keys
    Public Shared strAvPag As String
    Public Shared strAvPagKey As String

    'Buscar
    Public Shared keyBuscar As Windows.Forms.Keys          'FIJA
    Public Shared strBuscar As String          'En función de aplicación tras hallar 
    Public Shared strBuscarKey As String

    'Editar
    Public Shared strEditarKey As String
    'Confirmar
    Public Shared strConfirmarKey As String

    'Eliminar
    Public Shared keyEliminar As Windows.Forms.Keys         'FIJA
    Public Shared strEliminar As String          'En función de aplicación tras hallar 
    ''' <summary>
    ''' Holds "Supr" while the caption lookup receives "[Supr]", so the two texts differ.
    ''' </summary>
    Public Shared strEliminarKey As String

    'Detalle
    Public Shared keyDetalle As Windows.Forms.Keys          'FIJA
    Public Shared strDetalle As String
    Public Shared strDetalleKey As String

    'Resumen
    Public Shared keyResumen As Windows.Forms.Keys
    Public Shared strResumen As String
    Public Shared strResumenKey As String

    'Ver Documento
    Public Shared keyVerDocumento As Windows.Forms.Keys
    Public Shared strVerDocumento As String
    ''' <summary>
    ''' Paired with keyVerDocumento and set to "F7" in CargaValores.
    ''' </summary>
    Public Shared strVerDocumentotKey As String

    'Imprimir
    Public Shared keyImprimir As Windows.Forms.Keys
    Public Shared strImprimir As String
    Public Shared strImprimirKey As String

    'Insertar
    Public Shared keyInsertar As Windows.Forms.Keys         'FIJA
    ''' <summary>
    ''' Insertar has no matching key-name field; CargaValores sets only this caption and
    ''' keyInsertar.
    ''' </summary>
    Public Shared strInsertar As String          'En función de aplicación tras hallar 

    'Editar
    Public Shared keyEditar As Windows.Forms.Keys
    Public Shared strEditar As String

    'Confirmar
    Public Shared keyConfirmar As Windows.Forms.Keys
    ''' <summary>
    ''' Confirmar gets F9, the same key as AvPag, Salida and ModificarTicket.
    ''' </summary>
    Public Shared strConfirmar As String          'En función de aplicación tras hallar 

    'Suprimir
    Public Shared keySuprimir As Windows.Forms.Keys         'FIJA
    Public Shared strSuprimir As String          'En función de aplicación tras hallar 

    'Recuperar Ticket
    Public Shared keyRecuperarTicket As Windows.Forms.Keys         'FIJA
    ''' <summary>
    ''' For this action and the three ticket actions after it, CargaValores sets only the Keys value
    ''' and this key name; no caption is loaded.
    ''' </summary>
    Public Shared strRecuperarTicketKey As String          'En función de aplicación tras hallar 

    'Recuperar Ticket Negativo
    Public Shared keyRecuperarTicketNegativo As Windows.Forms.Keys         'FIJA
    Public Shared strRecuperarTicketNegativoKey As String          'En función de aplicación tras hallar 

    'Modificar Ticket
    Public Shared keyModificarTicket As Windows.Forms.Keys         'FIJA
    Public Shared strModificarTicketKey As String          'En función de aplicación tras hallar 

    'Reconstruir Ticket
    Public Shared keyReconstruirTicket As Windows.Forms.Keys         'FIJA
    Public Shared strReconstruirTicketKey As String          'En función de aplicación tras hallar 

    'PaginaAnterior
    Public Shared keyPaginaAnterior As Windows.Forms.Keys

    'PaginaSiguiente
    Public Shared keyPaginaSiguiente As Windows.Forms.Keys

    'Inicio
    Public Shared keyInicio As Windows.Forms.Keys
    'Fin
    Public Shared keyFin As Windows.Forms.Keys


    'Pedidos
    Public Shared keyPedRepTie As Windows.Forms.Keys
    ''' <summary>
    ''' Caption loaded with True as the fourth CadenaTraducida argument, which most fixed captions
    ''' leave out.
    ''' </summary>
    Public Shared strPedRepTie As String
    Public Shared strPedRepTieKey As String

    Public Shared keyPedCliCen As Windows.Forms.Keys
    Public Shared strPedCliCen As String
    Public Shared strPedCliCenKey As String

    'Entrada dinero caja
    Public Shared keyEntrada As Windows.Forms.Keys
    ''' <summary>
    ''' Entrada uses F7 and Salida uses F9; both are fixed in CargaValores.
    ''' </summary>
    Public Shared strEntrada As String
    Public Shared strEntradaKey As String
    'Salida dinero caja
    Public Shared keySalida As Windows.Forms.Keys
    Public Shared strSalida As String
    Public Shared strSalidaKey As String

    ''' <summary>
    ''' Set to F7 with its caption from pnbRefrescar.
    ''' </summary>
    Public Shared keyRefrescar As Windows.Forms.Keys
    Public Shared strRefrescar As String
    Public Shared strRefrescarKey As String

    'Pedidos
    Public Shared keyPedido As Windows.Forms.Keys
    Public Shared strPedido As String
    Public Shared strPedidoKey As String

    'Albarán
    Public Shared keyAlbaran As Windows.Forms.Keys
    Public Shared strAlbaran As String
    Public Shared strAlbaranKey As String

    'Vales
    Public Shared keyVales As Windows.Forms.Keys
    Public Shared strVales As String
    Public Shared strValesKey As String

    'Puntos
    Public Shared keyPuntos As Windows.Forms.Keys
    Public Shared strPuntos As String
    Public Shared strPuntosKey As String

    'CobrarDeVenta
    Public Shared strCobrarKey As String
    ''' <summary>
    ''' Declared Boolean, so the DeSector column value is converted to Boolean when assigned.
    ''' </summary>
    Public Shared blnCobrarDeSector As Boolean
    ''' <summary>
    ''' Either the row's Literal text or, when Literal is null or empty, the translated OcultoCobrar
    ''' text.
    ''' </summary>
    Public Shared strCobrar As String
    Public Shared keyCobrar As Windows.Forms.Keys

    'Enviar SMS
    Public Shared keyEnviarSMS As Windows.Forms.Keys
    ''' <summary>
    ''' EnviarSMS also uses F4, as do Puntos, PedRepTie and Siguiente.
    ''' </summary>
    Public Shared strEnviarSMS As String
    Public Shared strEnviarSMSKey As String

    ''' <summary>
    ''' Because Instancia is Shared, only the first construction assigns these keys. Keys.Prior and
    ''' Keys.Next are the Page Up and Page Down keys.
    ''' </summary>
    Public Sub New()

        If Instancia = 0 Then
            Instancia = 1
            keyInicio = Windows.Forms.Keys.Home
            keyFin = Windows.Forms.Keys.End

            'Anterior
            keyAnterior = Windows.Forms.Keys.Up
            'Siguiente
            keySiguiente = Windows.Forms.Keys.Down
            'Pag->Anterior
            keyPaginaAnterior = Windows.Forms.Keys.Prior
            'Pag->Siguiente
            keyPaginaSiguiente = Windows.Forms.Keys.Next

        End If
    End Sub

    ''' <summary>
    ''' Reads the five database-configured shortcuts first, then assigns the fixed ones. A database
    ''' block sets its fields only when a row with a non-null Tecla comes back; otherwise they keep
    ''' what they held before, which is Nothing or Keys.None on the first call. Calling it again
    ''' reloads everything.
    ''' </summary>
    Public Shared Sub CargaValores()

        ' An exception in the database queries shows its message and skips the remaining
        ' queries. The fixed keys that follow are still assigned. An exception while assigning
        ' them shows its message and skips the rest of them.
        Try

            Dim strSQL As String
            ' Reused for each of the five queries; each result replaces the previous table.
            Dim dt As DataTable

            'Local
            If Not Aplicacion.blnSQLCompac Then
                ' Reads through the vTPVTareas view; the other branch builds the same kind of rows
                ' inline from the two tables.
                strSQL = "SELECT * "
                strSQL &= "FROM vTPVTareas AS T INNER JOIN ( "
                ' For each IdMenu, picks the store and till of the most specific matching row; the
                ' outer join then brings back that row's own columns.
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM vTPVTareas AS B "
                ' {0} is the store number and {1} the till number, and 0 in either column makes
                ' the row apply to every store or till. With store 5 and till 2, rows for (5,2),
                ' (5,0), (0,2) and (0,0) qualify.
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                ' Example: for one IdMenu with rows (0,0), (5,0) and (5,2), the subquery gives
                ' store 5. Among (5,0) and (5,2) the till maximum is 2, so the (5,2) row wins.
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT MAX(C.NumeroDeTienda) FROM vTPVTareas AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                ' The till maximum is taken only among rows of the highest store, so the pair
                ' always matches one real row. With only (5,0) and (0,2) present, the (5,0) row
                ' is used.
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                ' Keeps only the chosen row whose Accion is ArchivoClientes.
                strSQL &= "WHERE Accion='ArchivoClientes' "
            Else
                ' TPVTareas rows get store 0 and till 0 so they act as the general rows, while
                ' TPVTareasAlternativos keeps its own numbers. UNION also drops rows that are
                ' exact duplicates across the two tables.
                strSQL = "SELECT * "
                strSQL &= " FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= " UNION"
                strSQL &= " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= " FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos"
                strSQL &= " ) "
                strSQL &= " AS T INNER JOIN ( "
                ' Same MAX-per-IdMenu selection as the other branch, over the same inline union,
                ' so both branches pick the row by the same rule. TPVTareas rows count as store 0,
                ' so the highest store is the alternative rows' highest, or 0.
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                ' The grouping source repeats the union used for T, so the chosen store and till
                ' always name a row that T also contains.
                strSQL &= "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos"
                strSQL &= " ) AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                ' MAX over no matching alternative rows yields NULL. COALESCE turns that into 0,
                ' so rows coming from TPVTareas still pass this test.
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT COALESCE(MAX(C.NumeroDeTienda), 0) FROM TPVTareasAlternativos AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='ArchivoClientes' "
            End If
            ' Format puts intNumeroDeTienda at every {0} and intNumeroDeCaja at every {1}, in the
            ' outer filter and the correlated subquery alike.
            strSQL = String.Format(strSQL, intNumeroDeTienda, intNumeroDeCaja)
            ' The result is read by the column names Tecla, DeSector and Literal, so the view and
            ' the union must keep those names.
            dt = VGSQL.ExecuteSQL2DT(strSQL, , True)
            ' Only the first row is used. AndAlso keeps the Tecla check from running on an empty
            ' table, where Rows(0) would throw.
            If dt.Rows.Count > 0 AndAlso dt.Rows(0)("Tecla") IsNot DBNull.Value Then
                ' The Tecla value arrives as an Object and is converted to String on assignment.
                strClientesKey = dt.Rows(0)("Tecla")
                blnClientesDeSector = dt.Rows(0)("DeSector")
                strClientes = CadenaTraducida("Accion", "ArchivoClientes", strClientesKey, , True, blnClientesDeSector)
                ' Replace removes every ampersand, for example "&Clientes" becomes "Clientes".
                strClientes = Strings.Replace(strClientes, "&", "")
                ' The overload without a key name gives the variant kept in strClientesSinKey.
                strClientesSinKey = Strings.Replace(CadenaTraducida("Accion", "ArchivoClientes", CBool(blnClientesDeSector)), "&", "")
                ' KeyFromString turns the same Tecla text into the Keys value, so the key name and
                ' the Keys value always come from one column.
                keyClientes = KeyFromString(dt.Rows(0)("Tecla"))
            End If

            'Local
            If Not Aplicacion.blnSQLCompac Then
                ' Same selection as the ArchivoClientes block; only the Accion filter differs.
                strSQL = "SELECT * "
                strSQL &= "FROM vTPVTareas AS T INNER JOIN ( "
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM vTPVTareas AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT MAX(C.NumeroDeTienda) FROM vTPVTareas AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='ArchivoVendedores' "
            Else
                strSQL = "SELECT * "
                strSQL &= "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos"
                strSQL &= " ) AS T INNER JOIN ( "
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT COALESCE(MAX(C.NumeroDeTienda), 0) FROM TPVTareasAlternativos AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='ArchivoVendedores' "
            End If


            strSQL = String.Format(strSQL, intNumeroDeTienda, intNumeroDeCaja)
            dt = VGSQL.ExecuteSQL2DT(strSQL, , True)
            If dt.Rows.Count > 0 AndAlso dt.Rows(0)("Tecla") IsNot DBNull.Value Then
                strVendedoresKey = dt.Rows(0)("Tecla")
                blnVendedoresDeSector = dt.Rows(0)("DeSector")
                ' Caption lookup and '&' removal in one expression, the same result as the
                ' two-step form in the Clientes block.
                strVendedores = Strings.Replace(CadenaTraducida("Accion", "ArchivoVendedores", strVendedoresKey, , True, blnVendedoresDeSector), "&", "")

                strVendedoresSinKey = Strings.Replace(CadenaTraducida("Accion", "ArchivoVendedores", CBool(blnVendedoresDeSector)), "&", "")

                keyVendedores = KeyFromString(dt.Rows(0)("Tecla"))
            End If

            'Local
            If Not Aplicacion.blnSQLCompac Then
                ' Same selection again, for OcultoSeleccionarMesa.
                strSQL = "SELECT * "
                strSQL &= "FROM vTPVTareas AS T INNER JOIN ( "
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM vTPVTareas AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT MAX(C.NumeroDeTienda) FROM vTPVTareas AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='OcultoSeleccionarMesa' "
            Else
                strSQL = "SELECT * "
                strSQL &= "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos"
                strSQL &= " ) AS T INNER JOIN ( "
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT COALESCE(MAX(C.NumeroDeTienda), 0) FROM TPVTareasAlternativos AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='OcultoSeleccionarMesa' "
            End If


            strSQL = String.Format(strSQL, intNumeroDeTienda, intNumeroDeCaja)
            dt = VGSQL.ExecuteSQL2DT(strSQL, , True)
            If dt.Rows.Count > 0 AndAlso dt.Rows(0)("Tecla") IsNot DBNull.Value Then
                ' One Tecla and one DeSector serve both captions of this action.
                strSeleccionarVentaKey = dt.Rows(0)("Tecla")
                blnSeleccionarVentaDeSector = dt.Rows(0)("DeSector")
                ' The translation keys OcultoSeleccionarMesa_VentasEnCurso and
                ' OcultoSeleccionarMesa_RetenerVenta differ from the Accion filter, giving two
                ' captions from one row.
                strSeleccionarVenta_VentasEnCurso = CadenaTraducida("Accion", "OcultoSeleccionarMesa_VentasEnCurso", strSeleccionarVentaKey, , True, blnSeleccionarVentaDeSector)
                strSeleccionarVenta_VentasEnCurso = Strings.Replace(strSeleccionarVenta_VentasEnCurso, "&", "")

                strSeleccionarVenta_RetenerVenta = CadenaTraducida("Accion", "OcultoSeleccionarMesa_RetenerVenta", strSeleccionarVentaKey, , True, blnSeleccionarVentaDeSector)
                strSeleccionarVenta_RetenerVenta = Strings.Replace(strSeleccionarVenta_RetenerVenta, "&", "")

                strSeleccionarVentaSinKey_VentasEnCurso = Strings.Replace(CadenaTraducida("Accion", "OcultoSeleccionarMesa_VentasEnCurso", blnSeleccionarVentaDeSector), "&", "")

                strSeleccionarVentaSinKey_RetenerVenta = Strings.Replace(CadenaTraducida("Accion", "OcultoSeleccionarMesa_RetenerVenta", blnSeleccionarVentaDeSector), "&", "")

                keySeleccionarVenta = KeyFromString(dt.Rows(0)("Tecla"))
            End If

            'Local
            If Not Aplicacion.blnSQLCompac Then
                ' Same selection for OcultoFacturarYCobrar.
                strSQL = "SELECT * "
                strSQL &= "FROM vTPVTareas AS T INNER JOIN ( "
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM vTPVTareas AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT MAX(C.NumeroDeTienda) FROM vTPVTareas AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='OcultoFacturarYCobrar' "
            Else
                strSQL = "SELECT * "
                strSQL &= "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos"
                strSQL &= " ) AS T INNER JOIN ( "
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT COALESCE(MAX(C.NumeroDeTienda), 0) FROM TPVTareasAlternativos AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='OcultoFacturarYCobrar' "
            End If
            strSQL = String.Format(strSQL, intNumeroDeTienda, intNumeroDeCaja)
            dt = VGSQL.ExecuteSQL2DT(strSQL, , True)
            If dt.Rows.Count > 0 AndAlso dt.Rows(0)("Tecla") IsNot DBNull.Value Then
                strFacturarYCobrarKey = dt.Rows(0)("Tecla")
                blnFacturarYCobrarDeSector = dt.Rows(0)("DeSector")
                ' Stored as returned, without the '&' removal that the earlier blocks apply.
                strFacturarYCobrar = CadenaTraducida("Accion", "OcultoFacturarYCobrar", strFacturarYCobrarKey, , True, blnFacturarYCobrarDeSector)
                keyFacturarYCobrar = KeyFromString(dt.Rows(0)("Tecla"))

            End If

            'Local
            If Not Aplicacion.blnSQLCompac Then
                ' Same selection for OcultoCobrar.
                strSQL = "SELECT * "
                strSQL &= "FROM vTPVTareas AS T INNER JOIN ( "
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM vTPVTareas AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT MAX(C.NumeroDeTienda) FROM vTPVTareas AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='OcultoCobrar' "
            Else
                strSQL = "SELECT * "
                strSQL &= "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos"
                strSQL &= " ) AS T INNER JOIN ( "
                strSQL &= "		SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, IdMenu AS Menu "
                strSQL &= "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
                strSQL &= "      VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
                strSQL &= "      UNION"
                strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
                strSQL &= "      FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
                strSQL &= "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                strSQL &= "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                strSQL &= "		      AND B.NumeroDeTienda = (SELECT COALESCE(MAX(C.NumeroDeTienda), 0) FROM TPVTareasAlternativos AS C WHERE C.IdMenu = B.IdMenu AND (C.NumeroDeTienda = {0} OR C.NumeroDeTienda = 0) AND (C.NumeroDeCaja = {1} OR C.NumeroDeCaja = 0)) "
                strSQL &= "		GROUP BY B.IdMenu "
                strSQL &= "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
                strSQL &= "WHERE Accion='OcultoCobrar' "
            End If


            strSQL = String.Format(strSQL, intNumeroDeTienda, intNumeroDeCaja)
            dt = VGSQL.ExecuteSQL2DT(strSQL, , True)
            If dt.Rows.Count > 0 AndAlso dt.Rows(0)("Tecla") IsNot DBNull.Value Then
                strCobrarKey = dt.Rows(0)("Tecla")
                blnCobrarDeSector = dt.Rows(0)("DeSector")
                ' A non-empty Literal on the row overrides the translated text. IIf evaluates all
                ' its arguments, so CadenaTraducida runs even when Literal is used. OrElse keeps
                ' the empty-string comparison from running on DBNull.
                strCobrar = IIf(dt.Rows(0)("Literal") Is DBNull.Value OrElse _
                                dt.Rows(0)("Literal") = "", CadenaTraducida("Accion", "OcultoCobrar", False), dt.Rows(0)("Literal"))
                keyCobrar = KeyFromString(dt.Rows(0)("Tecla"))
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' None of the fixed keys below reads the database. Each caption lookup receives its key
        ' name, and the Keys value and key-name text are set to match.
        Try
            'Ponemos key y texto (sin key) acordes al idioma usado
            'Aceptar
            strAceptar = CadenaTraducida("Generico", "pnbAceptar", "F12", , True)
            ' F12 is given only to Aceptar in this method.
            keyAceptar = Windows.Forms.Keys.F12
            strAceptarKey = "F12"
            'Cancelar
            strCancelar = CadenaTraducida("Generico", "pnbCancelar", "F10", , True)
            ' F10 is also given to keyReconstruirTicket.
            keyCancelar = Windows.Forms.Keys.F10
            strCancelarKey = "F10"
            'Salir
            strSalir = CadenaTraducida("Generico", "pnbSalir", "Esc", , True)
            keySalir = Windows.Forms.Keys.Escape
            strSalirKey = "Esc"

            'Redondeo
            strRedondeo = CadenaTraducida("Generico", "pnbRedondeo", "F5", , True)
            ' F5 is also given to Lista, Ficha, Detalle, Resumen, Albaran, PedCliCen and
            ' RecuperarTicket; each is a separate field, so changing one leaves the others as they
            ' are.
            keyRedondeo = Windows.Forms.Keys.F5
            strRedondeoKey = "F5"

            'Recibos
            strRecibos = CadenaTraducida("Generico", "pnbRecibos", "F7", , True)
            ' F7 is also given to Vales, VerDocumento, Entrada, Refrescar and Pedido.
            keyRecibos = Windows.Forms.Keys.F7
            strRecibosKey = "F7"

            'Vales
            strVales = CadenaTraducida("Generico", "Vales", "F7", , True)
            ' The translation key here is Vales, without the pnb prefix most other captions use.
            keyVales = Windows.Forms.Keys.F7
            strValesKey = "F7"

            'Lista
            strLista = CadenaTraducida("Generico", "pnbLista", "F5", , True)
            keyLista = Windows.Forms.Keys.F5
            strListaKey = "F5"

            'Ficha
            strFicha = CadenaTraducida("Generico", "pnbFicha", "F5", , True)
            keyFicha = Windows.Forms.Keys.F5
            strFichaKey = "F5"

            'Anterior
            strAnterior = CadenaTraducida("Generico", "pnbAnterior", "F3", , True)
            ' Replaces the Up and Down values the constructor gave keyAnterior and keySiguiente,
            ' so after this method runs they are F3 and F4.
            keyAnterior = Windows.Forms.Keys.F3
            strAnteriorKey = "F3"
            'Siguiente
            strSiguiente = CadenaTraducida("Generico", "pnbSiguiente", "F4", , True)
            keySiguiente = Windows.Forms.Keys.F4
            strSiguienteKey = "F4"

            'RePag
            strRePag = CadenaTraducida("Generico", "pnbRePag", "F8", , True)
            ' keyRePag and keyAvPag become F8 and F9. They are separate from keyPaginaAnterior and
            ' keyPaginaSiguiente, which keep the Page Up and Page Down values from the
            ' constructor.
            keyRePag = Windows.Forms.Keys.F8
            strRePagKey = "F8"

            'AvPag
            strAvPag = CadenaTraducida("Generico", "pnbAvPag", "F9", , True)
            keyAvPag = Windows.Forms.Keys.F9
            strAvPagKey = "F9"

            'Buscar
            strBuscar = CadenaTraducida("Generico", "pnbBuscar", "F6", , True)
            keyBuscar = Windows.Forms.Keys.F6
            strBuscarKey = "F6"


            'Insertar
            strInsertar = CadenaTraducida("Generico", "pnbNuevo", "Ins", , True)
            ' Only the caption and Keys value are set; the caption uses "Ins" and the translation
            ' key pnbNuevo.
            keyInsertar = Windows.Forms.Keys.Insert

            'Editar
            strEditar = CadenaTraducida("Generico", "pnbEditar", "F2", , True)
            keyEditar = Windows.Forms.Keys.F2
            strEditarKey = "F2"

            'Confirmar
            strConfirmar = CadenaTraducida("Generico", "pnbConfirmar", "F9", , True)
            keyConfirmar = Windows.Forms.Keys.F9
            strConfirmarKey = "F9"

            'Suprimir
            strSuprimir = CadenaTraducida("Generico", "pnbSuprimir", "Del", , True)
            ' Delete is also keyEliminar; Suprimir has no key-name text field.
            keySuprimir = Windows.Forms.Keys.Delete

            'Detalle
            strDetalle = CadenaTraducida("Generico", "pnbDetalle", "F5", , True)
            keyDetalle = Windows.Forms.Keys.F5
            strDetalleKey = "F5"

            'Resumen
            strResumen = CadenaTraducida("Generico", "pnbResumen", "F5", , True)
            keyResumen = Windows.Forms.Keys.F5
            strResumenKey = "F5"

            'VerDocumento
            strVerDocumento = CadenaTraducida("Generico", "pnbVerDocumento", "F7", , True)
            keyVerDocumento = Windows.Forms.Keys.F7
            strVerDocumentotKey = "F7"

            'Imprimir
            strImprimir = CadenaTraducida("Generico", "pnbImprimir", "F8", , True)
            keyImprimir = Windows.Forms.Keys.F8
            strImprimirKey = "F8"

            'RecuperarTicket
            keyRecuperarTicket = Windows.Forms.Keys.F5
            ' The four ticket actions from here on get a Keys value and key name but no caption.
            strRecuperarTicketKey = "F5"

            'Recuperar Ticket Negativo
            keyRecuperarTicketNegativo = Windows.Forms.Keys.F6
            strRecuperarTicketNegativoKey = "F6"

            'Modificar Ticket
            keyModificarTicket = Windows.Forms.Keys.F9
            strModificarTicketKey = "F9"

            'Reconstruir Ticket
            keyReconstruirTicket = Windows.Forms.Keys.F10
            strReconstruirTicketKey = "F10"

            'Pedido a Reposicion Tienda
            strPedRepTie = CadenaTraducida("Generico", "PedidoReposicionTienda", "F4", True, True)
            keyPedRepTie = Windows.Forms.Keys.F4
            strPedRepTieKey = "F4"

            'Pedido a Cliente Central
            strPedCliCen = CadenaTraducida("Generico", "PedidoClienteCentral", "F5", True, True)
            keyPedCliCen = Windows.Forms.Keys.F5
            strPedCliCenKey = "F5"

            ' The pnbBorrar caption receives "[Supr]", while strEliminarKey is set to "Supr".
            strEliminar = CadenaTraducida("Generico", "pnbBorrar", "[Supr]", , True)
            keyEliminar = Windows.Forms.Keys.Delete
            strEliminarKey = "Supr"

            'Entrada dinero caja
            strEntrada = CadenaTraducida("Generico", "pnbEntrada", "F7", , True)
            keyEntrada = Windows.Forms.Keys.F7
            strEntradaKey = "F7"
            'Salida dinero caja
            strSalida = CadenaTraducida("Generico", "pnbSalida", "F9", , True)
            keySalida = Windows.Forms.Keys.F9
            strSalidaKey = "F9"

            'Refrescar
            strRefrescar = CadenaTraducida("Generico", "pnbRefrescar", "F7", , True)
            keyRefrescar = Windows.Forms.Keys.F7
            strRefrescarKey = "F7"

            'Pedidos
            strPedido = CadenaTraducida("Generico", "Pedido", "F7", , True)
            keyPedido = Windows.Forms.Keys.F7
            strPedidoKey = "F7"

            'Albarán
            strAlbaran = CadenaTraducida("Generico", "Albaran", "F5", , True)
            keyAlbaran = Windows.Forms.Keys.F5
            strAlbaranKey = "F5"

            'Puntos
            strPuntos = CadenaTraducida("Generico", "pnbPuntos", "F4", True, True)
            ' Puntos and EnviarSMS pass True as the fourth argument, as the two Pedido captions
            ' above do.
            keyPuntos = Windows.Forms.Keys.F4
            strPuntosKey = "F4"

            'Enviar SMS
            strEnviarSMS = CadenaTraducida("Generico", "EnviarSMS", "F4", True, True)
            keyEnviarSMS = Windows.Forms.Keys.F4
            strEnviarSMSKey = "F4"

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class

End Namespace
