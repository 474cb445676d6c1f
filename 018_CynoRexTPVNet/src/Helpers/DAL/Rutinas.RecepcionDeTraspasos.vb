' Receives a stock transfer delivery note into the local store inside one database transaction on
' VGCnn. It checks the origin warehouse first, then builds a working line table from the stored
' note or from the lines actually received. It writes one 'ET' entry movement per stock-tracked
' article or kit component, and skips any movement already recorded. The blnUtilizarWS flag
' together with the store's OnlineTraspasos column picks between updating the local note tables
' and notifying the web service. blnSQLCompac picks which of the two shared transaction objects is
' begun, rolled back and committed. Audit and printing run after the commit in a separate Try, so
' their failures never undo the receipt.
Imports CynoRex.VGSQL
Imports CynoRex.SupersDAL
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Xml.Schema
Imports CynoRex.Varios


Namespace Helpers.DAL
Partial Public Class Rutinas

#Region "Recepción de traspasos"

    ''' <summary>
    ''' Returns False when the receipt is cancelled or fails, and True once the stock part is
    ''' committed, even if auditing or printing then fail. sAlbaran is split into series, number and
    ''' year, which select this note's rows from dttAlbaranDet, which may hold lines of other notes
    ''' as well. When dttLineasVenta has rows, they replace the stored lines as the quantities to
    ''' receive. bPreguntarImpresion is passed through to ImprimirAlbaranTraspaso.
    ''' </summary>
    Public Shared Function RecepcionarAlbaranDeTraspaso(ByVal sAlbaran As String, ByVal iAlmacenOrigen As Integer, _
                ByVal iVendedor As Integer, ByVal dttAlbaranDet As DataTable, ByVal dttLineasVenta As DataTable, _
                Optional ByVal bPreguntarImpresion As Boolean = True) As Boolean

        ' dttMovAlm is the working list of lines to receive and has the same schema as
        ' dttAlbaranDet. dttMovAlm2Compac holds the result of each lookup for an already recorded
        ' movement.
        Dim dttMovAlm As System.Data.DataTable = Nothing
        Dim dttMovAlm2Compac As System.Data.DataTable = Nothing
        Dim iCont As Integer = 0

        ' These three are passed to CodigoDeDocumento and then key every query and insert for the
        ' note below.
        Dim cNumero As Long = 0
        Dim cCodigoDoc As String = ""
        Dim iAño As Integer = 0
        Dim iRow As Integer
        Dim Tabla As System.Data.DataTable
        Dim dttDatos As New System.Data.DataTable
        Dim aLineas As ArrayList

        ' aLineas gets the difference report lines from ComprobarCambiosRecibidos, and arrResto
        ' gets the text appended to the differences message body.
        aLineas = New ArrayList
        Dim arrResto As New ArrayList

        ' Becomes the EnviadoACentral value (1 or 0) of every movement inserted below.
        Dim blnAlbaranOrigenCentral As Boolean = False

        'Miramos si el albarán ya se encuentra en el segundo almacén y comprobamos: si no existe y el cliente virtual no tiene almacenes hay que permitir darlo de alta
        'entonces mostramos un mensaje de que no existe pero si el cliente tiene almacenes tenemos que mostrar el error y no dejar que se pueda dar de alta el albarán.
        Dim strRespuesta As String = ""
        ' strRespuesta comes back through the call. A False result with an empty answer lets the
        ' receipt go on as non-central, while a non-empty answer stops it.
        If ComprobarSiAlbaranOrigenCentralYNoTransito(iAlmacenOrigen, iVendedor, strRespuesta) Then
            'El albarán de origen es de central y no está en tránsito.
            blnAlbaranOrigenCentral = True
        Else
            If strRespuesta <> "" Then
                ' This exit happens before any transaction is begun, so there is nothing to roll
                ' back.
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & strRespuesta, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        ' Every write up to the commit runs inside this Try, and its Catch rolls back whichever
        ' transaction blnSQLCompac selected.
        Try
            'Comenzamos la transacción
            If blnSQLCompac Then
                ' The same blnSQLCompac test must guard every Rollback and Commit below, because
                ' only one of the two transaction objects is begun here.
                TransactionCobrarCOMPACT = VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGCnn.BeginTransaction
            End If

            ' The date is read once, so every movement of this receipt carries the same
            ' FechaMovimiento.
            Dim dtFechaRecepAlb As DateTime = ObtenerFecha(True)

            'Recogemos la información de: Año, Serie y Número del libro de facturas.
            cCodigoDoc = ""
            CodigoDeDocumento(sAlbaran, cCodigoDoc, cNumero, iAño)

            Dim SQL As String = ""

            'Añadimos el albarán y sus líneas
            Dim iNumLineas As Integer = dttAlbaranDet.Select(String.Format("Año={0} AND Serie='{1}' AND Numero={2}", iAño, cCodigoDoc, cNumero)).Length

            'CABECERA

            'Si no se trabaja en línea con los traspasos, marcamos el albarán como recepcionado en local.
            If blnUtilizarWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineTraspasos")) Then

            Else

                'Recogemos los datos
                SQL = "UPDATE AlbaranTraspaso SET Recepcionado=1, EnviadoACentral=0 WHERE Numero={0} AND Año={1} AND Serie='{2}'"
                ' Offline only: the note is flagged as received and EnviadoACentral is reset to 0.
                ' A later rollback, such as the user answering No to the differences prompt, is
                ' meant to discard this as well.
                SQL = String.Format(SQL, cNumero, iAño, cCodigoDoc)
                ExecuteSQL(SQL, False, True)

            End If

            ' Clone copies only the columns, so the rows for this note are imported one by one
            ' below.
            dttMovAlm = dttAlbaranDet.Clone

            Dim strWhere As String = "Año={0} AND Serie='{1}' AND Numero={2}"
            strWhere = String.Format(strWhere, iAño, cCodigoDoc, cNumero)

            ' Uses the same filter as the line count above, so dttMovAlm starts with exactly the
            ' iNumLineas stored lines.
            Dim dttDetAlbaranCambiado() As DataRow = dttAlbaranDet.Select(strWhere)

            'Copiamos las líneas del albarán que se va a recepcionar.
            For iRow = 0 To dttDetAlbaranCambiado.Length - 1
                dttMovAlm.ImportRow(dttDetAlbaranCambiado(iRow))
            Next

            ' With no received lines, the stored note lines are received as they are and no
            ' comparison is made.
            If dttLineasVenta.Rows.Count > 0 Then

                'Compramos la información recibida y la cargada de BBDD para ver si hay alguna diferencia y dejar un aviso.
                'Esta diferencia puede ser: cantidades de artículos o artículos que no han venido.
                '-No puede existir diferencia porque la cantidad se fozar para recibir las unidades que faltan y o se saca un error o NUNCA podrá venir una 
                'unidad más de la que se ha mandado.
                aLineas = ComprobarCambiosRecibidos(dttMovAlm, dttLineasVenta, arrResto)

                ' Any returned line means the received quantities or articles differ from the
                ' note. The report is written, opened in Notepad, and the user must confirm.
                If aLineas.Count > 0 Then

                    'Mostramos el aviso de la diferencia y sacamos informe.
                    Dim Fichero As String = strDirectorioAplicacion & "DiferenciasAlbaranes.txt"

                    'Escribimos en array list y luego en fichero
                    EscribeAFichero(Fichero, aLineas)

                    'Abrimos el fichero en notepad porque no tenemos herramientas para crear el fichero txt con textbox, etc...
                    Process.Start("notepad.exe", Fichero)

                    Dim Respuesta As DialogResult = XtraMessageBox.Show(CadenaTraducida("frmRecepcionAlbaranes", "msg_Confirmar", False), _
                                    CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                    ' Answering No undoes everything done so far, including the Recepcionado
                    ' update, and leaves the note unreceived.
                    If Respuesta = Windows.Forms.DialogResult.No Then
                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If

                        Return False
                    End If

                    'Enviamos el mensaje
                    Dim strDatos As String = ""
                    Dim strSQL As String = ""

                    ' Online, the message reference is built from this note's own keys in the form
                    ' "(Serie/Año-Numero)".
                    If blnUtilizarWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineTraspasos")) Then

                        strDatos = " (" & cCodigoDoc & "/" & iAño & "-" & cNumero & ")"

                    Else

                        'Recuperamos el número de albarán del traspaso de origen que nos ha enviado todo el item para meterlo en el mensaje
                        strSQL = _
                            "SELECT CASE WHEN NumDocOrigen IS NULL THEN '' ELSE NumDocOrigen END" & _
                            " FROM AlbaranTraspaso WHERE Año=" & iAño & " AND Serie='" & cCodigoDoc _
                            & "' AND Numero=" & cNumero
                        ' Offline, the reference is the NumDocOrigen stored on the local note, or
                        ' an empty string when that column is null.
                        strDatos = " (" & ExecuteSQLScalar(strSQL, True) & ")"

                    End If

                    ' The differences are also stored as a Mensajes row, so the warning exists
                    ' beyond the text file.
                    strSQL = "INSERT INTO Mensajes (Tipo,Asunto,Mensaje,Propietario,Fecha,FechaMensajeAnterior,Tienda,FechaUltimaModificacion,VgeComunicacion,"
                    strSQL &= "Enviado,Leido,Sistema) VALUES ("
                    ' Quotes are doubled so that a reference containing an apostrophe cannot end
                    ' the SQL literal early.
                    strSQL &= "'Diferencia','RECEPCION ALBARAN TRASPASO: " & Replace(strDatos, "'", "''") & "',"
                    ' The N prefix keeps the body as Unicode. The body is the reference, a line
                    ' break, then the arrResto lines joined by EscribeArrayToString.
                    strSQL &= "N'" & Replace(strDatos & vbNewLine & EscribeArrayToString(arrResto), "'", "''") & "',"
                    ' Propietario is composed as "T" plus the store number plus ".Administrador."
                    ' plus the upper-cased server name of the connection.
                    strSQL &= "'T" & intNumeroDeTienda & ".Administrador." & ConnectionParams.Server.ToUpper & "',"
                    ' Style 103 reads the text as day/month/year, so Now is written out that
                    ' way. The values are positional: Tienda gets the
                    ' origin warehouse, and the last four set VgeComunicacion=0, Enviado=0,
                    ' Leido=1 and Sistema=0.
                    strSQL &= "CONVERT(Datetime,'" & FechaEstilo103(Now) & "',103),CONVERT(Datetime,'" & FechaEstilo103(Now) & "',103)," & iAlmacenOrigen & ",CONVERT(Datetime,'" & FechaEstilo103(Now) & "',103),0,0,1,0)"
                    ' The insert runs inside the open transaction sequence, so a later failure in
                    ' the loop below rolls back to before this message as well.
                    ExecuteSQL(strSQL, False, True)

                End If

                'Finalmente, rellenamos las tablas que no están en sincronía para grabar un albarán acorde al contenido del traspaso.
                dttMovAlm.Clear()

                ' dttMovAlm is rebuilt from the received lines, so the movements and detail
                ' updates below use the quantities that arrived rather than those on the note.
                For iRow = 0 To dttLineasVenta.Rows.Count - 1

                    Dim dRow As DataRow = dttMovAlm.NewRow
                    dRow("CodigoDeArticulo") = dttLineasVenta.Rows(iRow).Item("CodigoDeArticulo")
                    dRow("Descripcion") = dttLineasVenta.Rows(iRow).Item("Descripcion")
                    ' CantidadFacturada of the received line becomes the quantity to enter into
                    ' stock.
                    dRow("Cantidad") = dttLineasVenta.Rows(iRow).Item("CantidadFacturada")
                    dRow("PrecioVenta") = dttLineasVenta.Rows(iRow).Item("PrecioVenta")
                    dRow("Serie") = cCodigoDoc
                    dRow("Año") = iAño
                    dRow("Numero") = cNumero
                    dRow("PorDescuento") = dttLineasVenta.Rows(iRow).Item("PorDescuento")
                    dRow("PorRecargoDeEquivalencia") = dttLineasVenta.Rows(iRow).Item("PorRecargoImpuestos")
                    dRow("TipoDeIva") = dttLineasVenta.Rows(iRow).Item("ArticulosTipoImpuesto")
                    dRow("PorIva") = dttLineasVenta.Rows(iRow).Item("PorImpuestos")
                    dRow("Comentario") = IIf(dttLineasVenta.Rows(iRow).Item("Observaciones") Is DBNull.Value, "", dttLineasVenta.Rows(iRow).Item("Observaciones"))
                    dRow("Importe") = dttLineasVenta.Rows(iRow).Item("Importe")
                    ' LineaDeDocumentoOrigen becomes Contador. A positive value turns on the
                    ' duplicate-movement check below and is stored as NumeroDetalleDocumento.
                    dRow("Contador") = dttLineasVenta.Rows(iRow).Item("LineaDeDocumentoOrigen")

                    ' Observaciones fills both Comentario and CodigoParLotSerie. On this path
                    ' CodigoParLotSerie is therefore never DBNull, so the movements below always
                    ' get PLS=1.
                    If dttLineasVenta.Rows(iRow).Item("Observaciones") IsNot DBNull.Value Then
                        dRow("CodigoParLotSerie") = dttLineasVenta.Rows(iRow).Item("Observaciones")
                    Else
                        dRow("CodigoParLotSerie") = ""
                    End If

                    dttMovAlm.Rows.Add(dRow)

                Next iRow

            End If

            '-Realizamos la recepción del albarán en los almacenes
            For iCont = 0 To dttMovAlm.Rows.Count - 1

                ' Each working line must name an existing article. The whole receipt is rejected
                ' on the first one that does not exist.
                Dim dttCheckArticulo As DataTable = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" _
                        & Replace(CStr(dttMovAlm.Rows(iCont).Item("CodigoDeArticulo")), "'", "''") & "'", False, True)

                ' A null table is treated the same as no rows. The rollback also discards the
                ' movements already inserted for earlier lines.
                If (dttCheckArticulo Is Nothing) OrElse (dttCheckArticulo.Rows.Count = 0) Then
                    Dim strMens As String = CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False)
                    strMens = String.Format(strMens, dttMovAlm.Rows(iCont).Item("CodigoDeArticulo"))
                    XtraMessageBox.Show(strMens, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Return False
                End If


                'Vemos si el artículo tiene escandallo
                strWhere = "ArticuloAlQueCompone='{0}'"
                ' Escandallos rows whose ArticuloAlQueCompone is this article are its components.
                ' They are read in component code order.
                strWhere = String.Format(strWhere, Replace(CStr(dttMovAlm.Rows(iCont).Item("CodigoDeArticulo")), "'", "''"))

                Dim dttEscand As DataTable = ExecuteSQL2DT("SELECT * FROM Escandallos WHERE " & strWhere & " ORDER BY CodigoDeArticulo", False, True)

                'En el caso de tener escandallo no lo tratamos directamente
                If dttEscand.Rows.Count > 0 AndAlso Not dttCheckArticulo.Rows(0).Item("TratarStock") Then

                    Dim iCont2 As Integer

                    'Recorremos todas las filas del escandallo realizando el descuento a todas las componentes
                    For iCont2 = 0 To dttEscand.Rows.Count - 1

                        'Vemos si la linea del escandallo trata stock
                        Dim dtr As DataTable = _
                                    ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" _
                                     & Replace(CStr(dttEscand.Rows(iCont2).Item("CodigoDeArticulo")), "'", "''") & "'", False, True)

                        ' The double negation means that the component must exist and have
                        ' TratarStock set. Other components are skipped silently.
                        If Not ((dtr Is Nothing) OrElse (dtr.Rows.Count <= 0)) AndAlso _
                                    Not (Not dtr.Rows(0).Item("TratarStock")) Then

                            'Comprobamos si ya tenemos el movimiento de salida del stock de la componente
                            Dim bGrabar As Boolean = True


                            'En el caso de corresponder realmente a un contador de maestro de albaranes se busca el movimiento
                            '   con el contador expresado
                            If dttMovAlm.Rows(iCont).Item("Contador") IsNot DBNull.Value AndAlso _
                                            dttMovAlm.Rows(iCont).Item("Contador") > 0 Then

                                ' The lookup matches article, store warehouse, 'ET' type,
                                ' "Serie-Numero", quantity and detail line number, so receiving
                                ' the same line again does not add a second movement. The quantity
                                ' is component quantity times line quantity. For example, 2 per
                                ' kit and 3 kits give Cantidad=6, with the local decimal separator
                                ' replaced by a dot.
                                strWhere = "CodigoDeArticulo='{0}' AND Almacen={1} AND TipoDeMovimiento='ET' AND NumeroDocumento='{2}' AND Cantidad={3} AND NumeroDetalleDocumento={4}"
                                strWhere = String.Format(strWhere, Replace(CStr(dtr.Rows(0).Item("CodigoDeArticulo")), "'", "''"), intNumeroDeTienda, cCodigoDoc & "-" & cNumero.ToString, _
                                                              Replace(CStr(dttEscand.Rows(iCont2).Item("Cantidad") * dttMovAlm.Rows(iCont).Item("Cantidad")), sSeparadorDecimales, "."), dttMovAlm.Rows(iCont).Item("Contador"))
                                dttMovAlm2Compac = ExecuteSQL2DT("SELECT * FROM MovimientosAlmacen WHERE " & strWhere, False, True)

                                If (Not dttMovAlm2Compac Is Nothing) Then
                                    'Si el movimiento existe no se vuelve a grabar
                                    If dttMovAlm2Compac.Rows.Count > 0 Then
                                        ' A missing table (Nothing) or an empty result leaves
                                        ' bGrabar True, so the movement is written.
                                        bGrabar = False
                                    End If
                                End If
                            End If

                            If bGrabar Then

                                'Detectamos si hay que convertir la cantidad en otra unidad de medida
                                Dim dCantidad As Double = dttEscand.Rows(iCont2).Item("Cantidad") * dttMovAlm.Rows(iCont).Item("Cantidad")

                                'y actualizamos el stock real de ambos almacenes
                                If Not ((dtr.Rows(0).item("UnidadDeMedida") Is DBNull.Value) OrElse (dttEscand.Rows(iCont2).item("unidaddemedida") Is DBNull.Value)) AndAlso _
                                        dtr.Rows(0).item("UnidadDeMedida").ToUpper <> dttEscand.Rows(iCont2).item("unidaddemedida").tostring.ToUpper Then

                                    'Y si hay conversión entonces se calcula el stock real con lo que equivale 1 unidad del artículo 
                                    strWhere = "UnidadArticulo = '" & Replace(dtr.Rows(0).item("UnidadDeMedida").ToString, "'", "''") & "' AND UnidadEscandallo = '" _
                                                            & Replace(dttEscand.Rows(iCont2).item("unidaddemedida").ToString, "'", "''") & "'"
                                    ' The conversion applies only when both units are present and
                                    ' differ regardless of case. The first matching
                                    ' EquivalenciasUnidades row is used.
                                    Dim dttEquivalencias As System.Data.DataTable = _
                                                        ExecuteSQL2DT("SELECT * FROM EquivalenciasUnidades WHERE " & strWhere, False, True)

                                    If (Not dttEquivalencias Is Nothing) Then
                                        ' The quantity is divided by the equivalence, so 6 with a
                                        ' cantidad of 4 gives 1.5. Without a matching row the
                                        ' quantity stays unconverted.
                                        If dttEquivalencias.Rows.Count > 0 Then
                                            'En este caso para sacar las unidades reales que descontar de stock se debe calcular con la siguiente fórmula:
                                            dCantidad = dCantidad / dttEquivalencias.Rows(0).item("cantidad")
                                        End If
                                    End If
                                End If

                                ' The movement is an entry ('ET', 'E') into the store's own
                                ' warehouse. Referencia holds the origin warehouse, and
                                ' NumeroDocumento holds "Serie-Numero", which is what the
                                ' duplicate lookup searches for.
                                SQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                SQL &= " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                                SQL &= " PrecioCosteReal,CodigoDeCliente,EnviadoACentral,NumeroDetalleDocumento,ActivadoNumeroDetalle) "
                                SQL &= " VALUES ('" & Replace(dtr.Rows(0).item("CodigoDeArticulo"), "'", "''") & "'," & intNumeroDeTienda _
                                      & ",CONVERT(Datetime,'" & FechaEstilo103(dtFechaRecepAlb) & "',103),"
                                SQL &= "'ET','E','" & Replace(iAlmacenOrigen.ToString, "'", "''") & "','" & cCodigoDoc & "-" & cNumero.ToString & "',"
                                ' The decimal separator is replaced with a dot because the value
                                ' is written as a bare SQL number.
                                SQL &= Replace(dCantidad, sSeparadorDecimales, ".") & ","
                                ' The lot or serial code comes from the receiving line, not from
                                ' the component. PLS is 1 whenever that code is present, even when
                                ' it is empty.
                                If dttMovAlm.Rows(iCont).Item("CodigoParLotSerie") Is DBNull.Value Then
                                    SQL &= "null,"
                                Else
                                    SQL &= "'" & Replace(dttMovAlm.Rows(iCont).Item("CodigoParLotSerie").ToString, "'", "''") & "',"
                                End If
                                If dttMovAlm.Rows(iCont).Item("CodigoParLotSerie") Is DBNull.Value Then
                                    SQL &= "0,"
                                Else
                                    SQL &= "1,"
                                End If
                                If dtr.Rows(0).item("Modelo") Is DBNull.Value Then
                                    SQL &= "null,"
                                Else
                                    SQL &= "N'" & Replace(dtr.Rows(0).item("Modelo").ToString, "'", "''") & "',"
                                End If
                                If dtr.Rows(0).item("Color") Is DBNull.Value Then
                                    SQL &= "null,"
                                Else
                                    SQL &= "N'" & Replace(dtr.Rows(0).item("Color"), "'", "''") & "',"
                                End If
                                If dtr.Rows(0).item("Talla") Is DBNull.Value Then
                                    SQL &= "null,"
                                Else
                                    SQL &= "N'" & Replace(dtr.Rows(0).item("Talla"), "'", "''") & "',"
                                End If
                                ' CodigoDeAlmacen repeats the store number used for Almacen.
                                SQL &= intNumeroDeTienda & ","

                                'Recogemos los datos de coste real y medio del artículo a través del catálogo original que es el que menso 
                                'se podría deteriorar. 
                                If dtr.Rows(0).item("PrecioCosteMedio") Is DBNull.Value Then
                                    ' Costs and the model, colour and size attributes come from
                                    ' the component's own article row.
                                    SQL &= "null,"
                                Else
                                    SQL &= Replace(dtr.Rows(0).item("PrecioCosteMedio"), sSeparadorDecimales, ".") & ","
                                End If

                                If dtr.Rows(0).item("PrecioCosteReal") Is DBNull.Value Then
                                    SQL &= "null,"
                                Else
                                    SQL &= Replace(dtr.Rows(0).item("PrecioCosteReal"), sSeparadorDecimales, ".") & ","
                                End If

                                ' CodigoDeCliente is taken from the first row of Venta.Cabecera
                                ' and written without quotes, as a number.
                                SQL &= Venta.Cabecera.Rows(0).Item("CodigoDeCliente") & ","
                                SQL &= IIf(blnAlbaranOrigenCentral, 1, 0) & ","
                                ' The line's Contador becomes NumeroDetalleDocumento, with
                                ' ActivadoNumeroDetalle set to 1. This is the pair the duplicate
                                ' lookup relies on.
                                SQL &= dttMovAlm.Rows(iCont).Item("Contador") & ",1)"
                                ExecuteSQL(SQL, False, True)

                            End If

                        End If

                    Next iCont2

                ElseIf dttCheckArticulo.Rows(0).Item("TratarStock") Then

                    ' An article that tracks its own stock is moved directly, using the line
                    ' quantity with no unit conversion.
                    Dim bGrabar As Boolean = True

                    'En el caso de corresponder realmente a un contador de maestro de albaranes se busca el movimiento
                    '   con el contador expresado
                    If dttMovAlm.Rows(iCont).Item("Contador") IsNot DBNull.Value AndAlso _
                                    dttMovAlm.Rows(iCont).Item("Contador") > 0 Then

                        'Comprobamos si ya tenemos el movimiento de salida del artículo
                        strWhere = "CodigoDeArticulo='{0}' AND Almacen={1} AND TipoDeMovimiento='ET' AND NumeroDocumento='{2}' AND Cantidad={3} AND NumeroDetalleDocumento={4}"
                        ' The same duplicate check as for components, but with the article code
                        ' and the unmultiplied line quantity.
                        strWhere = String.Format(strWhere, Replace(CStr(dttMovAlm.Rows(iCont).Item("CodigoDeArticulo")), "'", "''"), intNumeroDeTienda, cCodigoDoc & "-" & cNumero.ToString, _
                                                      Replace(CStr(dttMovAlm.Rows(iCont).Item("Cantidad")), sSeparadorDecimales, "."), dttMovAlm.Rows(iCont).Item("Contador"))
                        dttMovAlm2Compac = ExecuteSQL2DT("SELECT * FROM MovimientosAlmacen WHERE " & strWhere, False, True)

                        If (Not dttMovAlm2Compac Is Nothing) Then
                            'Si el movimiento existe no se vuelve a grabar
                            If dttMovAlm2Compac.Rows.Count > 0 Then
                                bGrabar = False
                            End If
                        End If
                    End If

                    If bGrabar Then

                        ' This matches the component insert, except that the attributes and costs
                        ' come from dttCheckArticulo, the received article itself.
                        SQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                        SQL &= " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                        SQL &= " PrecioCosteReal,CodigoDeCliente,EnviadoACentral,NumeroDetalleDocumento,ActivadoNumeroDetalle) "
                        SQL &= " VALUES ('" & Replace(dttMovAlm.Rows(iCont).Item("CodigoDeArticulo"), "'", "''") & "'," & intNumeroDeTienda _
                              & ",CONVERT(Datetime,'" & FechaEstilo103(dtFechaRecepAlb) & "',103),"
                        SQL &= "'ET','E','" & Replace(iAlmacenOrigen.ToString, "'", "''") & "','" & cCodigoDoc & "-" & cNumero.ToString & "',"
                        ' The line quantity is written as received, with the local decimal
                        ' separator replaced by a dot.
                        SQL &= Replace(dttMovAlm.Rows(iCont).Item("Cantidad"), sSeparadorDecimales, ".") & ","
                        If dttMovAlm.Rows(iCont).Item("CodigoParLotSerie") Is DBNull.Value Then
                            SQL &= "null,"
                        Else
                            SQL &= "'" & Replace(dttMovAlm.Rows(iCont).Item("CodigoParLotSerie").ToString, "'", "''") & "',"
                        End If
                        If dttMovAlm.Rows(iCont).Item("CodigoParLotSerie") Is DBNull.Value Then
                            SQL &= "0,"
                        Else
                            SQL &= "1,"
                        End If
                        If dttCheckArticulo.Rows(0).Item("Modelo") Is DBNull.Value Then
                            SQL &= "null,"
                        Else
                            SQL &= "N'" & Replace(dttCheckArticulo.Rows(0).Item("Modelo"), "'", "''") & "',"
                        End If
                        If dttCheckArticulo.Rows(0).Item("Color") Is DBNull.Value Then
                            SQL &= "null,"
                        Else
                            SQL &= "N'" & Replace(dttCheckArticulo.Rows(0).Item("Color"), "'", "''") & "',"
                        End If
                        If dttCheckArticulo.Rows(0).Item("Talla") Is DBNull.Value Then
                            SQL &= "null,"
                        Else
                            SQL &= "N'" & Replace(dttCheckArticulo.Rows(0).Item("Talla"), "'", "''") & "',"
                        End If
                        SQL &= intNumeroDeTienda & ","

                        If dttCheckArticulo.Rows(0).Item("PrecioCosteMedio") Is DBNull.Value Then
                            SQL &= "null,"
                        Else
                            SQL &= Replace(dttCheckArticulo.Rows(0).Item("PrecioCosteMedio"), sSeparadorDecimales, ".") & ","
                        End If

                        If dttCheckArticulo.Rows(0).Item("PrecioCosteReal") Is DBNull.Value Then
                            SQL &= "null,"
                        Else
                            SQL &= Replace(dttCheckArticulo.Rows(0).Item("PrecioCosteReal"), sSeparadorDecimales, ".") & ","
                        End If

                        SQL &= Venta.Cabecera.Rows(0).Item("CodigoDeCliente") & ","
                        SQL &= IIf(blnAlbaranOrigenCentral, 1, 0) & ","
                        SQL &= dttMovAlm.Rows(iCont).Item("Contador") & ",1)"
                        ExecuteSQL(SQL, False, True)

                    End If

                End If

                'GRABAMOS LAS LINEAS QUE ESTAN AL COMPLETO
                If blnUtilizarWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineTraspasos")) Then

                Else
                    'A continuación rellenamos el albarán de traspaso en local con lo recibido de central.
                    strWhere = "Año={0} AND Serie='{1}' AND Numero={2} AND CodigoDeArticulo='{3}'"
                    ' Offline only: the local note detail is made to match what arrived. The
                    ' lookup is by article code, so only the first detail row of that article is
                    ' updated.
                    strWhere = String.Format(strWhere, iAño, cCodigoDoc, cNumero, Replace(CStr(dttMovAlm.Rows(iCont).Item("CodigoDeArticulo")), "'", "''"))
                    Tabla = ExecuteSQL2DT("SELECT * FROM DetalleAlbaranTraspaso WHERE " & strWhere, False, True)

                    'Si está el artículo modificamos la cantidad total al real recibido
                    If Not Tabla Is Nothing AndAlso Tabla.Rows.Count > 0 Then
                        ' Only CantidadRecepcionada changes. The sent Cantidad stays, so the
                        ' stored row keeps both the quantity sent and the quantity received.
                        ExecuteSQL("UPDATE DetalleAlbaranTraspaso SET CantidadRecepcionada=" & Replace(dttMovAlm.Rows(iCont).Item("Cantidad"), sSeparadorDecimales, ".") & " WHERE Contador=" & Tabla.Rows(0).Item("Contador"), False, True)
                    Else
                        'Si no está, lo insertamos generando todos los datos a partir del traspaso.
                        iNumLineas = iNumLineas + 1

                        ' An article that arrived but is not on the note is added with Cantidad 0
                        ' and the received quantity in CantidadRecepcionada. NumLinea and
                        ' NumLineaPadre continue from the stored line count. For example, with 3
                        ' stored lines, the first extra article gets 4 for both.
                        SQL = "INSERT INTO DetalleAlbaranTraspaso (Año,Serie,Numero,CodigoDeArticulo,Descripcion,PrecioVenta,PorDescuento,PorRecargoDeEquivalencia,"
                        SQL &= "TipoDeIva,PorIva,CantidadRecepcionada,Cantidad,NumLinea,NumLineaPadre,Almacen,CodigoParLotSerie) VALUES ("
                        SQL &= iAño & ",'" & cCodigoDoc & "'," & cNumero & ",'" & Replace(CStr(dttMovAlm.Rows(iCont).Item("CodigoDeArticulo")), "'", "''") & "',"
                        SQL &= "N'" & Replace(dttMovAlm.Rows(iCont).Item("Descripcion"), "'", "''") & "',"
                        SQL &= Replace(dttMovAlm.Rows(iCont).Item("PrecioVenta"), sSeparadorDecimales, ".") & ","
                        SQL &= Replace(dttMovAlm.Rows(iCont).Item("PorDescuento"), sSeparadorDecimales, ".") & ","
                        SQL &= Replace(dttMovAlm.Rows(iCont).Item("PorRecargoDeEquivalencia"), sSeparadorDecimales, ".") & ","
                        SQL &= "'" & Replace(dttMovAlm.Rows(iCont).Item("TipoDeIva").ToString, "'", "''") & "'," & Replace(dttMovAlm.Rows(iCont).Item("PorIva"), sSeparadorDecimales, ".") & ","
                        SQL &= Replace(dttMovAlm.Rows(iCont).Item("Cantidad"), sSeparadorDecimales, ".") & ",0,"
                        SQL &= iNumLineas & "," & iNumLineas & ","
                        ' Almacen is the origin warehouse here, unlike the movements, which use
                        ' the store number.
                        SQL &= iAlmacenOrigen & ","
                        If dttMovAlm.Rows(iCont).Item("CodigoParLotSerie") IsNot DBNull.Value Then
                            SQL &= "'" & Replace(dttMovAlm.Rows(iCont).Item("CodigoParLotSerie").ToString, "'", "''") & "'"
                        Else
                            SQL &= "null"
                        End If
                        SQL &= ")"
                        ExecuteSQL(SQL, False, True)
                    End If
                End If

            Next iCont

            ' Online, no local note tables were touched. Depending on configuration, a local copy
            ' of the note may be created from dttMovAlm, and the web service is then told about
            ' the receipt. Either failing rolls back all the movements.
            If blnUtilizarWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineTraspasos")) Then

                If CynoRex.TPV.Net.Parametros.AlbaranTraspaso.Configuracion.blnGenerarAlbaranEnLocal Then

                    If Not InsertarAlbaranDeTraspasoLocal(cCodigoDoc, cNumero, iAño, dttMovAlm) Then
                        If blnSQLCompac Then
                            TransactionCobrarCOMPACT.Rollback()
                        Else
                            TransactionCobrarSQL.Rollback()
                        End If
                        Return False
                    End If

                End If

                'Cancelamos en el servicio web la recepción del albarán de traspaso
                If Not CancelarAlbaranDeTraspasoWS(cCodigoDoc, cNumero, iAño, dttMovAlm) Then
                    ' Returning False after the rollback means no movement stays recorded without
                    ' the matching web-service call.
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Return False
                End If

            End If

            ' Reaching this commit means every line was processed. Nothing before it is permanent.
            If blnSQLCompac Then
                'AQUI ES DONDE HACEMOS EL COMMIT DE LA SQLCE, YA QUE PARA SQLCE NO HAY CONEXIÓN DIRECTA ENTRE DOS BASES DE DATOS DIFERENTES
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If

            If blnUtilizarWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineTraspasos")) Then
            Else

                'Actualizamos el número del albarán maestro con su propio datos tras el proceso de recepción 
                SQL = "UPDATE AlbaranTraspaso SET CodigoDeCuenta=CodigoDeCuenta WHERE Numero={0} AND Año={1} AND Serie='{2}'"
                ' This runs after the commit and rewrites CodigoDeCuenta with its own value, so
                ' the row is written without any value changing.
                SQL = String.Format(SQL, cNumero, iAño, cCodigoDoc)
                Try
                    ' This has its own Try because the receipt is already committed. A failure is
                    ' shown and logged but does not change the result.
                    ExecuteSQL(SQL, False, True)
                Catch ex As Exception
                    XtraMessageBox.Show(ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    GuardarError("RecepcionarAlbaranDeTraspaso: " & ex.Message, ex.StackTrace.ToString)
                End Try

            End If

        Catch ex As Exception

            ' Any unexpected exception before the commit discards the whole receipt. It is then
            ' shown and logged, and the function returns False.
            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Rollback()
            Else
                TransactionCobrarSQL.Rollback()
            End If

            XtraMessageBox.Show(ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            GuardarError("RecepcionarAlbaranDeTraspaso: " & ex.Message, ex.StackTrace.ToString)
            Return False

        End Try

        ' Only auditing and printing remain. Exceptions here are reported as a print error, and
        ' the function still returns True.
        Try
            'Grabamos auditoría
            If bPreguntarImpresion Then
                ' The action text is upper-cased with '&' characters removed. The audited
                ' reference has the form "Serie-Numero/Año".
                GrabarAuditoria(Replace(CadenaTraducidaT("Accion", "StocksRecepcionDeMercancias", False).ToUpper, "&", ""), CadenaTraducidaT("Generico", "Numero", False), cCodigoDoc & "-" & cNumero.ToString & "/" & iAño.ToString, "M")
            Else
                GrabarAuditoria(Replace(CadenaTraducidaT("Accion", "StocksRecepcionDeMercancias", False).ToUpper, "&", ""), CadenaTraducidaT("Generico", "Numero", False), cCodigoDoc & "-" & cNumero.ToString & "/" & iAño.ToString, "M")
            End If

            'Imprimimos el albarán
            Dim dttImp As DataTable = Nothing
            Dim dttLin As DataTable = Nothing
            Dim sSQL As String = "SELECT * FROM AlbaranTraspaso WHERE Numero={0} AND Serie='{1}' AND Año={2}"
            sSQL = String.Format(sSQL, cNumero, cCodigoDoc, iAño)
            ' Lines with CantidadRecepcionada equal to 0 are left out, so articles that were sent
            ' but not received do not print.
            Dim sSQLLin As String = "SELECT * FROM DetalleAlbaranTraspaso WHERE Numero={0} AND Serie='{1}' AND Año={2} AND CantidadRecepcionada<>0"
            sSQLLin = String.Format(sSQLLin, cNumero, cCodigoDoc, iAño)

            ' Online, the data to print comes from the web service. blnDesactivadosWS is cleared
            ' before the calls and set when they fail.
            If blnUtilizarWS AndAlso CBool(dttTienda.Rows(0).Item("OnlineTraspasos")) Then
                Try

                    'Recogemos los datos
                    blnDesactivadosWS = False
                    ' Copy detaches the first table of the returned DataSet. AdjustDSTimeZone is
                    ' then applied to each table before printing.
                    dttImp = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                    AdjustDSTimeZone(dttImp)
                    dttLin = WS.Obtener(iOfficeClienteID, sSQLLin).Tables(0).Copy
                    AdjustDSTimeZone(dttLin)
                Catch ex As Exception

                    blnDesactivadosWS = True

                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' The receipt is already committed here, so True is returned; only printing
                    ' is skipped.
                    Return True
                End Try
            Else
                ' Offline, the same two queries run against the local database.
                dttImp = ExecuteSQL2DT(sSQL, False, True)
                dttLin = ExecuteSQL2DT(sSQLLin, False, True)
            End If

            ' These columns are added for the printout. Color and Talla are not added, so they
            ' must already be columns of the detail query, or the assignments below throw.
            With dttLin
                .Columns.Add("FabricantesFabricante", GetType(String))
                .Columns.Add("FabricantesNombre", GetType(String))
                .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(String))
                .Columns.Add("DescripcionFamilia", GetType(String))
                .Columns.Add("ArticulosSubfamilia", GetType(String))
                .Columns.Add("DescripcionSubFamilia", GetType(String))
                .Columns.Add("ArticulosMarca", GetType(String))
                .Columns.Add("DescripcionMarca", GetType(String))
                .Columns.Add("DescripcionColor", GetType(String))
            End With

            'Recogemos las descripciones extentidas e incentivamos su uso
            If CynoRex.TPV.Net.Parametros.Impresion.Ticket.blnDescripcionExtendida Then

                ' Every field is returned as '' rather than null, so the printed columns never
                ' contain DBNull.
                Dim dttDatosExt As DataTable
                Dim strConsulta As String = ""
                strConsulta &= "SELECT Articulos.CodigoDeArticulo, "
                strConsulta &= "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
                strConsulta &= "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
                strConsulta &= "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
                strConsulta &= "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
                strConsulta &= "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
                strConsulta &= "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
                strConsulta &= "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
                strConsulta &= "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
                strConsulta &= "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
                strConsulta &= "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
                strConsulta &= "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla "
                ' The nested RIGHT and LEFT outer joins keep the article row even when its family,
                ' manufacturer, brand, subfamily or colour has no match.
                strConsulta &= "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
                strConsulta &= "     Fabricantes RIGHT OUTER JOIN "
                strConsulta &= "     Articulos LEFT OUTER JOIN "
                strConsulta &= "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "

                'Dependiendo de la Jerarquía de las Marcas
                If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca Then
                    ' When the manufacturer-brand hierarchy is active, a brand is matched by both
                    ' manufacturer and brand code, because the same brand code can exist under
                    ' different manufacturers.
                    strConsulta &= "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                Else
                    strConsulta &= "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                End If

                'Dependiendo de la Jerarquía de las Familias
                If CynoRex.TPV.Net.Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
                    ' When the family-subfamily hierarchy is active, a subfamily is matched by
                    ' both family and subfamily code.
                    strConsulta &= "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                Else
                    strConsulta &= "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                End If

                strConsulta &= "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
                ' {0} is filled per line with the escaped article code in the loop below.
                strConsulta &= "WHERE Articulos.CodigoDeArticulo = '{0}' "

                'Recorremos la tabla de lineas para actualizar las descripciones extendidas
                For iRow = 0 To dttLin.Rows.Count - 1

                    dttDatosExt = ExecuteSQL2DT(String.Format(strConsulta, Replace(CStr(dttLin.Rows(iRow).Item("CodigoDeArticulo")), "'", "''")), False, True)

                    ' An article that no longer exists leaves all the extended fields blank
                    ' instead of null.
                    If dttDatosExt.Rows.Count > 0 Then

                        With dttLin.Rows(iRow)
                            .Item("FabricantesFabricante") = dttDatosExt.Rows(0).Item("FabricantesFabricante")
                            .Item("FabricantesNombre") = dttDatosExt.Rows(0).Item("FabricantesNombre")
                            .Item("FamiliasDeArticulosCodigoDeFamilia") = dttDatosExt.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                            .Item("DescripcionFamilia") = dttDatosExt.Rows(0).Item("DescripcionFamilia")
                            .Item("ArticulosSubfamilia") = dttDatosExt.Rows(0).Item("ArticulosSubfamilia")
                            .Item("DescripcionSubFamilia") = dttDatosExt.Rows(0).Item("DescripcionSubFamilia")
                            .Item("ArticulosMarca") = dttDatosExt.Rows(0).Item("ArticulosMarca")
                            .Item("DescripcionMarca") = dttDatosExt.Rows(0).Item("DescripcionMarca")
                            .Item("Color") = dttDatosExt.Rows(0).Item("Color")
                            .Item("DescripcionColor") = dttDatosExt.Rows(0).Item("DescripcionColor")
                            .Item("Talla") = dttDatosExt.Rows(0).Item("Talla")
                        End With

                    Else

                        With dttLin.Rows(iRow)
                            .Item("FabricantesFabricante") = ""
                            .Item("FabricantesNombre") = ""
                            .Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                            .Item("DescripcionFamilia") = ""
                            .Item("ArticulosSubfamilia") = ""
                            .Item("DescripcionSubFamilia") = ""
                            .Item("ArticulosMarca") = ""
                            .Item("DescripcionMarca") = ""
                            .Item("Color") = ""
                            .Item("DescripcionColor") = ""
                            .Item("Talla") = ""
                        End With

                    End If
                Next

                'Si no se quiere la descripción, se vacían los valores utilizados para ello
            Else

                'Recorremos la tabla de lineas para actualizar las descripciones extendidas
                For iRow = 0 To dttLin.Rows.Count - 1

                    ' Without extended descriptions, only colour, size and colour description are
                    ' looked up. A null scalar result becomes an empty string.
                    With dttLin.Rows(iRow)
                        .Item("FabricantesFabricante") = ""
                        .Item("FabricantesNombre") = ""
                        .Item("FamiliasDeArticulosCodigoDeFamilia") = ""
                        .Item("DescripcionFamilia") = ""
                        .Item("ArticulosSubfamilia") = ""
                        .Item("DescripcionSubFamilia") = ""
                        .Item("ArticulosMarca") = ""
                        .Item("DescripcionMarca") = ""

                        Dim strDato As String = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Color IS NULL THEN '' ELSE Color END " _
                                    & "FROM Articulos WHERE CodigoDeArticulo=N'" _
                                    & Replace(dttLin.Rows(iRow).Item("CodigoDeArticulo"), "'", "''") & "'", True)

                        .Item("Color") = IIf(strDato Is Nothing, "", strDato)

                        strDato = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Talla IS NULL THEN '' ELSE Talla END " _
                                    & "FROM Articulos WHERE CodigoDeArticulo=N'" _
                                    & Replace(dttLin.Rows(iRow).Item("CodigoDeArticulo"), "'", "''") & "'", True)

                        .Item("Talla") = IIf(strDato Is Nothing, "", strDato)

                        ' The colour description is looked up using the Color value set just
                        ' above, so the order of these three lookups matters.
                        strDato = VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM Colores WHERE IdColor='" _
                                        & Replace(dttLin.Rows(iRow).Item("Color").ToString, "'", "''") & "'", True)

                        .Item("DescripcionColor") = IIf(strDato Is Nothing, "", strDato)

                    End With
                Next

            End If

            ' These names are given to the tables before they are handed to
            ' ImprimirAlbaranTraspaso, together with bPreguntarImpresion.
            dttImp.TableName = "Albaran"
            dttLin.TableName = "DetalleAlbaranTraspaso"

            ImprimirAlbaranTraspaso(dttImp, dttLin, True, bPreguntarImpresion)
        Catch ex As Exception

            ' The message says the note was saved, because the stock changes were committed before
            ' this Try began.
            XtraMessageBox.Show("Albarán grabado OK, error de impresión: " & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Reached after the commit whether or not printing succeeded.
        Return True

    End Function

#End Region

End Class
End Namespace
