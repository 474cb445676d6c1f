' Builds a customer order's print data and prints it, optionally followed by shipping labels. The
' order header comes from the web service or from the local PedidosClientes table, and its
' customer decides which customer and delivery-address rows are loaded. From there a single
' DataSet is filled table by table, with later steps looking tables up by name. The detail table
' must be added before the header table, and the header gets computed columns for total quantity
' and barcode. The finished set is written to PedidoCliente.xml and printed as a ticket or a
' report, driven by shared settings under Parametros.Impresion. The label step reuses the same
' DataSet and overwrites the customer's address with the usual delivery centre.
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Parametros.General.Configuracion

Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' Order type picks the web-service path and the barcode kind. When lngPosicionCinta is
        ''' zero on entry, a fresh value from NuevaPosicionCinta replaces it. Any early Exit Sub
        ''' leaves nothing printed and no XML written.
        ''' </summary>
        Public Shared Sub ImprimirPedido(ByVal lAño As Long, ByVal sSerie As String, ByVal lNumero As Long, Optional ByVal iTipoPedido As Integer = 0, Optional ByVal lngPosicionCinta As Long = 0)
            Dim dtsImpresion As DataSet = Nothing
            Dim dttClientePrincipal As DataTable
            Dim dttPedido As DataTable
            Dim dttDireccionEnvio As DataTable
            Dim dttSerie As DataTable
            Dim sSQL As String
            Dim sSufijoTrabajo As String
            If lngPosicionCinta = 0 Then
                lngPosicionCinta = NuevaPosicionCinta()
            End If

            Try
                ' blnMostrarMensajesError turns on a chain of message boxes that trace each stage,
                ' so a failing step can be located on the till.
                If blnMostrarMensajesError Then MsgBox("Obteniendo pedido")

                ' AndAlso binds tighter than OrElse, so these are three separate cases. The web
                ' service is used only when blnUtilizarWS is set and the shop row's Online flag
                ' matching this order type is true. Every other combination reads the local table.
                If iTipoPedido = Constantes.TipoDePedido.PedidoClienteContado AndAlso blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosCliente") OrElse
                    iTipoPedido = Constantes.TipoDePedido.Encargo AndAlso blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineEncargos") OrElse
                    iTipoPedido = Constantes.TipoDePedido.PedidoProductoRestauracion AndAlso blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosClientePRT") Then
                    Try
                        dttPedido = WS.CargarPedidoCliente(iOfficeClienteID, lAño, sSerie, lNumero).Tables(0).Copy
                    Catch ex As Exception
                        ' A failed web-service call is retried once after a two-second pause. If
                        ' the second call also fails, the user is warned, the error is logged with
                        ' the retry's exception and the whole print is abandoned.
                        System.Threading.Thread.Sleep(2000)
                        Try
                            dttPedido = WS.CargarPedidoCliente(iOfficeClienteID, lAño, sSerie, lNumero).Tables(0).Copy
                        Catch ex1 As Exception
                            XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorImpresionWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            GuardarError("Error ImprimirPedido Obtener datatable pedidos: " & ex1.Message, ex1.StackTrace.ToString)
                            Exit Sub
                        End Try
                    End Try
                Else
                    sSQL = "Año={0} AND Serie='{1}' AND Numero={2}"
                    ' Single quotes in the series are doubled so the value stays a valid SQL
                    ' string literal. For example, a series of O'B becomes 'O''B'.
                    sSQL = String.Format(sSQL, lAño, Replace(sSerie, "'", "''"), lNumero)
                    dttPedido = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE " & sSQL & " ORDER BY Numero", False, True)
                End If

                If blnMostrarMensajesError Then MsgBox("pedido: " & lAño.ToString & " " & sSerie & " " & lNumero.ToString)

                ' Row 0 is taken as the order. An empty result throws here and is handled by the
                ' catch below, which shows the generic print error and exits.
                If blnMostrarMensajesError Then MsgBox("Obteniendo cliente: " & dttPedido.Rows(0).Item("CodigoDeCliente").ToString)

                'rellenamos los datos del cliente en el dataset
                dttClientePrincipal = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttPedido.Rows(0).Item("CodigoDeCliente"), False, True)

                If blnMostrarMensajesError Then MsgBox("Cliente obtenido")

                ' Tables are added under fixed names, and later steps fetch them by name
                ' ("Pedido", "DetallePedidosCliente", "Cliente", "SeriesDocumentos"), so those
                ' names must not change.
                dtsImpresion = New DataSet("PedidoClientesPC")

                dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa())
                dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))
                dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))

                If blnMostrarMensajesError Then MsgBox("comparando clientes")
                'CLIENTE
                If dttClienteHabitual.Rows(0).Item("CodigoDeCliente") = dttClientePrincipal.Rows(0).Item("CodigoDeCliente") Then
                    dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(-1))
                Else
                    dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(CInt(dttClientePrincipal.Rows(0).Item("CodigoDeCliente"))))
                End If
            Catch ex As Exception
                ' Any failure while loading the order, customer or base tables ends here. The user
                ' sees the web-service print message and the error is logged before leaving.
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorImpresionWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                GuardarError("Error ImprimirPedido Obtener datatable pedidos: " & ex.Message, ex.StackTrace.ToString)
                Exit Sub
            End Try

            If blnMostrarMensajesError Then MsgBox("Obteniendo vendedor")
            'Vendedor
            dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Vendedor(CInt(Venta.Vendedor.Rows(0).Item("Vendedor"))))
            dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Modista(dttPedido.Rows(0).Item("Modista")))

            If blnMostrarMensajesError Then MsgBox("Obteniendo detalle pedido")
            dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.DetallePedidos(lAño, sSerie, lNumero, iTipoPedido, ""))

            If blnMostrarMensajesError Then MsgBox("Obteniendo pedido en dataset")
            ' PedidoCliente receives the detail table already in the set, so DetallePedidos must
            ' run first. Reversing these two calls would pass Nothing.
            dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.PedidoCliente(lAño, sSerie, lNumero, iTipoPedido, dtsImpresion.Tables("DetallePedidosCliente")))

            ' If the header table was not produced, nothing more happens: no XML, no print, no
            ' labels.
            If Not dtsImpresion.Tables("Pedido") Is Nothing Then

                If dtsImpresion.Tables("DetallePedidosCliente") Is Nothing Then Exit Sub

                ' A null carrier still adds an AgenciaDeTransporte table, built with an empty
                ' code, so the set always has the same tables.
                If Not dtsImpresion.Tables("Pedido").Rows(0).Item("AgenciaDeTransporte") Is DBNull.Value Then
                    dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.AgenciaDeTransporte(CStr(dtsImpresion.Tables("Pedido").Rows(0).Item("AgenciaDeTransporte"))))
                Else
                    dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.AgenciaDeTransporte(""))
                End If


                ' This uses the same usual-customer test as the Cliente table. The usual
                ' customer's addresses are stored under Cliente=-1, and only the address marked
                ' Habitual is wanted.
                If dttClienteHabitual.Rows(0).Item("CodigoDeCliente") = dttClientePrincipal.Rows(0).Item("CodigoDeCliente") Then
                    dttDireccionEnvio = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente WHERE Habitual=1 AND Cliente=-1", False, True)
                Else
                    dttDireccionEnvio = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente WHERE Habitual=1 AND Cliente=" & dtsImpresion.Tables("Cliente").Rows(0).Item("CodigoDeCliente"), False, True)
                End If


                ' The query result is renamed so it is added under a stable name. It is added even
                ' when it has no rows.
                dttDireccionEnvio.TableName = "DireccionEnvio"
                dtsImpresion.Tables.Add(dttDireccionEnvio)

                dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Recibos(lAño, sSerie, lNumero, iTipoPedido))

                ' TotalCantidad is added to the header after loading. Compute sums
                ' CantidadFacturada over all detail rows; if there are no detail rows the sum is
                ' DBNull.
                dtsImpresion.Tables.Item("Pedido").Columns.Add("TotalCantidad", GetType(Double))
                If blnMostrarMensajesError Then MsgBox("Rellenando cantidad total")
                dtsImpresion.Tables.Item("Pedido").Rows(0).Item("TotalCantidad") = dtsImpresion.Tables("DetallePedidosCliente").Compute("SUM(CantidadFacturada)", "")

                ' EC is the default document tag. PRT and PCC orders overwrite it below, and the
                ' tag ends up in the Articulos table name.
                Dim TipoDoc As String = "EC"

                dtsImpresion.Tables.Item("Pedido").Columns.Add("CB", GetType(String))
                ' The barcode is built from the document kind, the last two digits of Año (the
                ' year is turned into 1 January of that year and formatted "yy") and Numero padded
                ' to eight digits, so Numero 57 gives 00000057. A null TipoPedidoTienda or any
                ' value other than PRT or PCC uses the encargo kind.
                If dtsImpresion.Tables.Item("Pedido").Rows(0).Item("TipoPedidoTienda") Is DBNull.Value Then
                    dtsImpresion.Tables.Item("Pedido").Rows(0).Item("CB") = GenerarCodigoBarrasTPV(TipoDocumento.TPVEncargo, Format(CDate("01/01/" & dtsImpresion.Tables.Item("Pedido").Rows(0).Item("Año")), "yy"), dtsImpresion.Tables.Item("Pedido").Rows(0).Item("Numero").ToString.PadLeft(8, "0"))
                Else
                    Select Case dtsImpresion.Tables.Item("Pedido").Rows(0).Item("TipoPedidoTienda")
                        Case "PRT"
                            dtsImpresion.Tables.Item("Pedido").Rows(0).Item("CB") = GenerarCodigoBarrasTPV(TipoDocumento.TPVPRT, Format(CDate("01/01/" & dtsImpresion.Tables.Item("Pedido").Rows(0).Item("Año")), "yy"), dtsImpresion.Tables.Item("Pedido").Rows(0).Item("Numero").ToString.PadLeft(8, "0"))
                            TipoDoc = "PRT"
                        Case "PCC"
                            dtsImpresion.Tables.Item("Pedido").Rows(0).Item("CB") = GenerarCodigoBarrasTPV(TipoDocumento.TPVPCC, Format(CDate("01/01/" & dtsImpresion.Tables.Item("Pedido").Rows(0).Item("Año")), "yy"), dtsImpresion.Tables.Item("Pedido").Rows(0).Item("Numero").ToString.PadLeft(8, "0"))
                            TipoDoc = "PCC"
                        Case Else
                            dtsImpresion.Tables.Item("Pedido").Rows(0).Item("CB") = GenerarCodigoBarrasTPV(TipoDocumento.TPVEncargo, Format(CDate("01/01/" & dtsImpresion.Tables.Item("Pedido").Rows(0).Item("Año")), "yy"), dtsImpresion.Tables.Item("Pedido").Rows(0).Item("Numero").ToString.PadLeft(8, "0"))
                    End Select
                End If

                ' SeriesDocumentos must hold a row for this series, because its SufijoRpt is read
                ' from row 0 further down.
                dttSerie = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(sSerie, "'", "''") & "'", False, True)
                dttSerie.TableName = "SeriesDocumentos"
                dtsImpresion.Tables.Add(dttSerie.Copy)
                ' The payment-methods table is shared configuration. A DataTable can belong to
                ' only one DataSet, so a copy is added and the shared table stays unattached.
                dtsImpresion.Tables.Add(CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.dttFormasDePago.Copy)

                ' Lists the article codes on this order's detail lines. Articulos receives this
                ' query along with a name such as DetallePedidosCliente_PRT built from TipoDoc.
                sSQL = "SELECT CodigoDeArticulo FROM DetallePedidosCliente " & _
                        "WHERE Numero=" & lNumero & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Año=" & lAño

                dtsImpresion.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Articulos("DetallePedidosCliente_" & TipoDoc, sSQL))

                ' Traducir runs once the document tables are complete, so the XML and the report
                ' see its result.
                Traducir(dtsImpresion)

                If blnMostrarMensajesError Then MsgBox("Escribiendo xml")
                ' WriteSchema stores the column types with the data. The file is overwritten on
                ' each call, so it always holds the most recently printed order.
                dtsImpresion.WriteXml(strDirectorioDatos & "PedidoCliente.xml", XmlWriteMode.WriteSchema)


                'obtenemos el fichero a imprimir
                If Not dtsImpresion.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") Is DBNull.Value Then
                    ' A non-empty SufijoRpt on the series selects a variant layout. The suffix
                    ' goes before the first dot of the configured file name, so Pedido.rpt with
                    ' suffix B becomes PedidoB.rpt in strDirectorioInformes. The name must contain
                    ' a dot. The variant is used only if that file exists; otherwise
                    ' strFicheroDocumento keeps its current value.
                    If Not dtsImpresion.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") = "" Then
                        sSufijoTrabajo = CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.strListadoDocumento(0)
                        sSufijoTrabajo = strDirectorioInformes & Mid(sSufijoTrabajo, 1, InStr(sSufijoTrabajo, ".") - 1) & dtsImpresion.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") & Mid(sSufijoTrabajo, InStr(sSufijoTrabajo, "."))
                        If IO.File.Exists(sSufijoTrabajo) Then
                            CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.strFicheroDocumento = sSufijoTrabajo
                        End If
                    End If
                End If

                'impresion del pedido
                Try
                    ' The order document prints only when printing is enabled and its peripheral
                    ' row is Activo. The label section further down is checked on its own, whether
                    ' or not the document printed.
                    If CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnImprimir AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.dttTPVPeriferico.Rows(0).Item("Activo") Then

                        If CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnFormatoTicket Then

                            ' In ticket format the layout is turned into lines (ArrayTicket).
                            ' Those lines are saved to disk and then printed or previewed.
                            Dim tRpt As DocumentoTicket = New DocumentoTicket(CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.strFicheroDocumento)
                            tRpt.Generar(dtsImpresion)
                            Dim ArrImpresionListados As ArrayList = tRpt.ArrayTicket
                            Dim sListado As String
                            ' The saved copy is named from shop, till, order number, upper-cased
                            ' series and year. For example, shop 3, till 1, order 57, series a
                            ' gives T3C1P57A, then the year and .dti.
                            sListado = "T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "P" & lNumero & sSerie.ToUpper & lAño & ".dti"
                            sListado = CynoRex.TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & sListado
                            EscribeAFichero(sListado, ArrImpresionListados)
                            ' For restoration-product orders with blnPreguntarImprimirPRT set, the
                            ' user confirms before printing. The copy on disk is already written
                            ' by then. Answering No leaves the whole routine, so labels are
                            ' skipped as well.
                            If iTipoPedido = Constantes.TipoDePedido.PedidoProductoRestauracion AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnPreguntarImprimirPRT Then
                                If XtraMessageBox.Show(CadenaTraducida("frmPedidoDeClienteAcciones", "msg_DocOk", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                    Exit Sub
                                End If
                            End If
                            ' Without preview, the ticket goes straight to the order's peripheral
                            ' with the configured number of copies.
                            If Not CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnVistaPreliminar Then
                                tRpt.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.intNumeroDeCopias, CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.dttTPVPeriferico) 'Impresión directa

                            Else

                                ' The preview viewer gets the same lines and number of copies. It
                                ' is marked as a preview rather than a sale ticket, and its two
                                ' recover buttons are hidden.
                                With New VisorTicket()
                                    .EsTicket = False
                                    .EsPresentacionPreliminar = True
                                    .NumeroDeCopias = CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.intNumeroDeCopias
                                    .Ticket = ArrImpresionListados
                                    .pnbRecuperar.Visible = False
                                    .pnbRecuperarNeg.Visible = False
                                    .ShowDialog()
                                    .Dispose()
                                End With

                            End If

                        Else

                            'si imprimimos con informes
                            Dim infListado As DocumentoInforme

                            ' In report format the report is tied to the order's peripheral and
                            ' filled from the DataSet, and formulas are turned on before Generar.
                            infListado = New DocumentoInforme(CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.dttTPVPeriferico)
                            infListado.ActivarFormulasInforme()

                            infListado.Generar(dtsImpresion)

                            ' Same naming rule as the ticket copy, but with a .rpt extension.
                            Dim sNombreFichero As String = "T" & intNumeroDeTienda & "C" & intNumeroDeCaja & "P" & lNumero & sSerie.ToUpper & lAño & ".rpt"
                            sNombreFichero = CynoRex.TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & sNombreFichero

                            'generamos un rpt (con fichero de datos incrustados)
                            infListado.ExportToRPT(sNombreFichero)

                            ' Same PRT confirmation as in the ticket branch. The exported .rpt
                            ' already exists when the question is asked.
                            If iTipoPedido = Constantes.TipoDePedido.PedidoProductoRestauracion AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnPreguntarImprimirPRT Then
                                If XtraMessageBox.Show(CadenaTraducida("frmPedidoDeClienteAcciones", "msg_DocOk", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                    Exit Sub
                                End If
                            End If

                            If Not CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnVistaPreliminar Then
                                ' Direct printing uses the configured number of copies. The else
                                ' branch shows the report in VisorInforme instead.
                                infListado.Imprimir(CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.intNumeroDeCopias)
                            Else
                                With New VisorInforme()
                                    .Documento = infListado
                                    'si se marca la impresión con vista previa presentamos el documento
                                    If CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnVistaPreliminar Then .ShowDialog()
                                    .Dispose()
                                End With
                            End If

                        End If

                    End If

                    'IMPRESIÓN DE ETIQUETAS
                    If CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("Activo") AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoCliente.blnPreguntarImprimirEtiqueta Then

                        ' Label printing needs an active label peripheral and
                        ' blnPreguntarImprimirEtiqueta. The prompt fills in the translated Encargo
                        ' word.
                        Dim sMensaje As String
                        sMensaje = CadenaTraducida("frmPedidoDeClienteEditarCab", "msg_ImprimirEtiquetas", False)
                        sMensaje = String.Format(sMensaje, CadenaTraducida("Generico", "Encargo", False))

                        If XtraMessageBox.Show(sMensaje, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                            ' The defaults are one label starting at position 1. blnImprimir
                            ' becomes False only if the count dialog is cancelled.
                            Dim NumeroEtiquetas As Integer = 1
                            Dim PosInicialEtiqueta As Integer = 1
                            Dim blnImprimir As Boolean = True

                            Dim frmE As New frmIntroducirNumero
                            With frmE
                                .EsTexto = False
                                .Valor = NumeroEtiquetas
                                .TextoForm = CadenaTraducida("Accion", "OcultoImpresionEtiquetas", False) & "s"
                                .TextoEtiqueta = CadenaTraducida("Generico", "Numero", False).ToUpper & " " & CadenaTraducida("Generico", "De", False).ToUpper & " " & CadenaTraducida("Accion", "OcultoImpresionEtiquetas", False).ToUpper & "S:"
                                ' The starting-position field is offered only for sheet (report)
                                ' labels, since ticket labels print one per job.
                                .MostrarPosicion = Not CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.blnFormatoTicket
                                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                    NumeroEtiquetas = .Valor
                                    PosInicialEtiqueta = .Posicion
                                Else
                                    blnImprimir = False
                                End If
                                .Dispose()
                            End With

                            If blnImprimir Then
                                Dim dttSQL As DataTable

                                'Proyecto Etiqueta Pedido Direccion Centro
                                dttSQL = VGSQL.ExecuteSQL2DT("SELECT * FROM DireccionesEnvioCliente WHERE Habitual=1 AND Cliente=" & dtsImpresion.Tables("Cliente").Rows(0).Item("CodigoDeCliente"), False, True)

                                ' Before labels are built, any non-null value from the customer's
                                ' usual delivery address replaces the matching Cliente field, with
                                ' Centro replacing Nombre. This happens only in the in-memory set,
                                ' after the order XML was written, so the order document is
                                ' unaffected.
                                If Not dttSQL Is Nothing Then
                                    If dttSQL.Rows.Count > 0 Then

                                        If Not dttSQL.Rows(0).Item("Centro") Is DBNull.Value Then dtsImpresion.Tables("Cliente").Rows(0).Item("Nombre") = dttSQL.Rows(0).Item("Centro")

                                        If Not dttSQL.Rows(0).Item("Direccion") Is DBNull.Value Then dtsImpresion.Tables("Cliente").Rows(0).Item("Domicilio") = dttSQL.Rows(0).Item("Direccion")

                                        If Not dttSQL.Rows(0).Item("CodigoPostal") Is DBNull.Value Then dtsImpresion.Tables("Cliente").Rows(0).Item("CodigoPostal") = dttSQL.Rows(0).Item("CodigoPostal")

                                        If Not dttSQL.Rows(0).Item("Poblacion") Is DBNull.Value Then dtsImpresion.Tables("Cliente").Rows(0).Item("Poblacion") = dttSQL.Rows(0).Item("Poblacion")

                                        If Not dttSQL.Rows(0).Item("Telefono1") Is DBNull.Value Then dtsImpresion.Tables("Cliente").Rows(0).Item("Telefono1") = dttSQL.Rows(0).Item("Telefono1")

                                    End If
                                End If

                                Dim dttEtiquetas As New DataTable
                                dttEtiquetas.Columns.Add("Etiqueta", GetType(Integer))
                                dttEtiquetas.Columns.Add("TotalEtiquetas", GetType(Integer))
                                dttEtiquetas.Columns.Add("TipoDoc", GetType(String))
                                dttEtiquetas.Columns.Add("Doc", GetType(String))
                                Dim dtrEtiquetas As DataRow
                                Dim ContEtiquetas As Integer
                                'Proyecto Etiqueta Pedido Direccion Centro
                                If CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.blnFormatoTicket Then
                                    ' Ticket labels print one job per label. Each pass holds a
                                    ' single row numbered n of NumeroEtiquetas. The table is
                                    ' added, written to Etiquetas.xml, printed once and then
                                    ' removed and emptied, because the same table cannot be added
                                    ' to the DataSet twice. Etiquetas.xml ends up holding only the
                                    ' last label.
                                    For ContEtiquetas = 1 To NumeroEtiquetas
                                        dtrEtiquetas = dttEtiquetas.NewRow
                                        dtrEtiquetas("Etiqueta") = ContEtiquetas
                                        dtrEtiquetas("TotalEtiquetas") = NumeroEtiquetas
                                        dtrEtiquetas("TipoDoc") = "ENC"
                                        dttEtiquetas.Rows.Add(dtrEtiquetas)
                                        dttEtiquetas.TableName = "Etiquetas"
                                        dtsImpresion.Tables.Add(dttEtiquetas)
                                        Traducir(dtsImpresion)
                                        dtsImpresion.WriteXml(strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)
                                        Dim tikRpt As DocumentoTicket = New DocumentoTicket(strDirectorioInformes & CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.strFicheroDocumentoDespuesDoc)
                                        tikRpt.Generar(dtsImpresion)
                                        Dim ArrImpresionListadosEtiqueta As ArrayList = tikRpt.ArrayTicket
                                        tikRpt.Etiquetas = True

                                        tikRpt.Imprimir(1, CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                                        dtsImpresion.Tables.Remove(dttEtiquetas)
                                        dttEtiquetas.Rows.Clear()
                                    Next
                                Else
                                    ' Blank rows fill the sheet positions before the chosen start.
                                    ' With PosInicialEtiqueta 3 the loop runs 0 to 1, adding two
                                    ' blanks so the first real label falls in slot 3; with 1 it
                                    ' adds none.
                                    For ContEtiquetas = 0 To PosInicialEtiqueta - 2
                                        dtrEtiquetas = dttEtiquetas.NewRow
                                        dtrEtiquetas("Etiqueta") = 0
                                        dtrEtiquetas("TotalEtiquetas") = 0
                                        dtrEtiquetas("TipoDoc") = ""
                                        dtrEtiquetas("Doc") = ""
                                        dttEtiquetas.Rows.Add(dtrEtiquetas)
                                    Next
                                    For ContEtiquetas = 1 To NumeroEtiquetas
                                        dtrEtiquetas = dttEtiquetas.NewRow
                                        dtrEtiquetas("Etiqueta") = ContEtiquetas
                                        dtrEtiquetas("TotalEtiquetas") = NumeroEtiquetas
                                        dtrEtiquetas("TipoDoc") = "ENC"
                                        ' Each sheet label reads like "PEDIDO 57-A" followed by
                                        ' the document date in sFormatoFecha, with the word PEDIDO
                                        ' translated.
                                        dtrEtiquetas("Doc") = CadenaTraducida("Generico", "Pedido", False).ToUpper & " " & dtsImpresion.Tables("Pedido").Rows(0).Item("Numero") & "-" & dtsImpresion.Tables("Pedido").Rows(0).Item("Serie") & " " & Format(dtsImpresion.Tables("Pedido").Rows(0).Item("FechaDocumento"), sFormatoFecha)
                                        dttEtiquetas.Rows.Add(dtrEtiquetas)
                                    Next
                                    dttEtiquetas.TableName = "Etiquetas"
                                    dtsImpresion.Tables.Add(dttEtiquetas)
                                    Traducir(dtsImpresion)
                                    dtsImpresion.WriteXml(strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)
                                    ' Sheet labels are always shown in VisorInforme rather than
                                    ' printed directly. The layout file is
                                    ' strFicheroDocumentoDespuesDoc in strDirectorioInformes.
                                    Dim infRpt As DocumentoInforme = New DocumentoInforme(strDirectorioInformes & CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.strFicheroDocumentoDespuesDoc, DocumentoInforme.DataSourceType.DataSet, CynoRex.TPV.Net.Parametros.Impresion.Etiquetas.dttTPVPeriferico)

                                    infRpt.ActivarFormulasInforme()
                                    infRpt.Generar(dtsImpresion)

                                    With New VisorInforme()
                                        .Documento = infRpt
                                        .ShowDialog()
                                        .Dispose()
                                    End With
                                End If

                            End If

                        End If

                    End If

                Catch ex As Exception
                    ' Errors during document or label printing only show the exception text and
                    ' are not logged, unlike the loading errors above.
                    MsgBox(ex.Message)
                End Try

            End If

        End Sub

    End Class
End Namespace
