' Shows stored sales documents, customer orders, transfer delivery notes and quotes in modal
' ticket or report viewers, using a saved print file when one exists and otherwise rebuilding the
' document data. VisualizarDocumento loads the journal entry through VisorDocumento and picks the
' ticket viewer or the report viewer from its format; when no stored content is found it falls
' back to GenerarImpresionTicket. VisualizarPedido and VisualizarPresupuesto first look under the
' Impresos folder for a file named from store, till, number, series and year, and only when it is
' missing query the web service or the local database. EliminarVentasEnReposo removes parked-sale
' lines whose table no longer exists, then deletes parked-sale headers matching a caller-supplied
' condition.
Imports System.Data.SqlClient
Imports System.Xml
Imports PosPrinterControl
Imports CynoRex.TPV.Net.Forms.Informes

Namespace Helpers.DAL

Partial Public Class Rutinas

#Region "VisualizarDocumento"

    ''' <summary>
    ''' drDiario must provide PosicionCinta, Posicion, Caja and Tienda. bRecuperar and iSignoDoc are
    ''' outputs set only when a viewer reports RecuperarTicket; otherwise they keep the values the
    ''' caller passed. The recover buttons are shown only when bHabilitarRecuperacion is True.
    ''' </summary>
    Public Shared Sub VisualizarDocumento(ByVal drDiario As DataRow, Optional ByVal bHabilitarRecuperacion As Boolean = False, Optional ByRef bRecuperar As Boolean = False, Optional ByRef iSignoDoc As Integer = 0)
        Dim miVisor As New VisorDocumento(CType(drDiario("PosicionCinta"), Long), CType(drDiario("Posicion"), Long), CType(drDiario("Caja"), Integer), 0)

        ' When VisorDocumento finds no journal row, nothing is shown and the ByRef outputs are
        ' left untouched.
        If miVisor.drDiarioCaja Is Nothing Then
            Exit Sub
        End If

        ' Only the formats "T" (ticket lines) and "I" (report files) are handled; a row with any
        ' other format shows nothing.
        If miVisor.drDiarioCaja("FormatoDocumento") = "T" Then
            Dim frmVisorTicket As New VisorTicket

            With frmVisorTicket
                ' This first call is used only to test whether ticket content exists; the content
                ' itself comes from the second call with False. When the test yields Nothing, the
                ' ticket is regenerated through GenerarImpresionTicket instead of being shown
                ' here.
                If miVisor.Ticket(True, CType(drDiario("Caja"), Integer)) IsNot Nothing Then
                    .drDiarioCaja = miVisor.drDiarioCaja
                    .EsVale = miVisor.EsVale
                    .Ticket = miVisor.Ticket(False, CType(drDiario("Caja"), Integer))
                    .NumeroDeTicket = CType(miVisor.drDiarioCaja("Ticket"), Integer)
                    .pnbRecuperar.Visible = bHabilitarRecuperacion
                    .pnbRecuperarNeg.Visible = bHabilitarRecuperacion
                    .ShowDialog()
                    If .RecuperarTicket Then
                        bRecuperar = True
                        iSignoDoc = .SignoTicket
                    End If
                    .Dispose()
                Else
                    Dim iNumeroDeCopiasActualizadas As Integer = 0

                    ' The copy count returned by reference is not used afterwards; only a False
                    ' result matters, and it produces the translated "report not found" error box.
                    If Not GenerarImpresionTicket(miVisor.drDiarioCaja, CType(drDiario("Caja"), Integer), iNumeroDeCopiasActualizadas, False, False, True, False, False, False) Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End With
        ElseIf miVisor.drDiarioCaja("FormatoDocumento") = "I" Then
            Dim lTicket As Long = 0
            Dim stFichero As String = Nothing
            ' The search pattern depends on the concept. With store 3, till 1 and ticket 57, a
            ' "TK" entry searches "T3C1*_57.rpt". Any other concept searches
            ' "T3C1P<PosicionCinta>_*.rpt", and lTicket stays 0.
            Select Case miVisor.drDiarioCaja("ConceptoId")
                Case "TK"
                    stFichero = "T" & drDiario("Tienda") & "C" & drDiario("Caja") & "*_" & miVisor.drDiarioCaja("Ticket") & ".rpt"
                    lTicket = miVisor.drDiarioCaja("Ticket")
                Case Else
                    stFichero = "T" & drDiario("Tienda") & "C" & drDiario("Caja") & "P" & miVisor.drDiarioCaja("PosicionCinta") & "_*.rpt"
            End Select
            Dim aListado As String()
            ' If no file matches, the document is regenerated rather than shown.
            ' Directory.GetFiles throws if the configured directory does not exist, and this
            ' method does not catch that.
            aListado = System.IO.Directory.GetFiles(Parametros.Impresion.General.strDirectorioInformesImpresos, stFichero)
            If aListado.Length = 0 Then
                Dim iNumerocopias As Integer = 0

                If Not GenerarImpresionTicket(miVisor.drDiarioCaja, CType(drDiario("Caja"), Integer), iNumerocopias, False, False, True, False, False, False) Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                Dim i As Integer
                ' Each matching file opens its own modal viewer, so the viewers appear one after
                ' another. If more than one of them requests recovery, the SignoTicket of the last
                ' one is kept. A Nothing result from Informe triggers a regeneration attempt,
                ' which can happen once for each file.
                For i = 0 To aListado.Length - 1
                    Dim miVisorInforme As New VisorInforme

                    With miVisorInforme
                        .Documento = miVisor.Informe(i, "", lTicket)
                        .HabilitarRecuperarTicket = bHabilitarRecuperacion

                        If miVisorInforme.Documento IsNot Nothing Then
                            .ShowDialog()
                            If .RecuperarTicket Then
                                bRecuperar = True
                                iSignoDoc = .SignoTicket
                            End If
                            .Dispose()
                        Else
                            Dim iNumerocopias As Integer = 0

                            If Not GenerarImpresionTicket(miVisor.drDiarioCaja, CType(drDiario("Caja"), Integer), iNumerocopias, False, False, True, False, False, False) Then
                                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    End With
                Next
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' sTipo selects the order kind: "PR", "PC" or "EC". lngPosicionCinta is accepted but not read
    ''' in this method.
    ''' </summary>
    Public Shared Sub VisualizarPedido(ByVal lAño As Long, ByVal sSerie As String, ByVal lNumero As Long, ByVal sTipo As String, Optional ByVal lngPosicionCinta As Long = 0)
        Dim dsPedido As DataSet = Nothing

        If Parametros.General.Configuracion.blnMostrarMensajesError = True Then
            MsgBox("Obteniendo pedido")
        End If


        Dim blnUtilizarWS As Boolean

        ' The web service is used only when it is enabled application-wide and the store's online
        ' flag for this order kind is set. Any other sTipo value always goes to the local
        ' database.
        blnUtilizarWS = If(Aplicacion.blnUtilizarWS AndAlso (
                            (sTipo = "PR" AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosClientePRT"))) OrElse
                            (sTipo = "PC" AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente"))) OrElse
                            (sTipo = "EC" AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")))), True, False)

        Dim lClienteId As Long
        If blnUtilizarWS Then
            ' buscamos el pedido en la base de datos de TelviZa en la nube
            Try
                Aplicacion.blnDesactivadosWS = False
                lClienteId = Aplicacion.WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, lAño, sSerie, lNumero).Tables(0).Rows(0)("CodigoDeCliente")
            Catch ex As Exception
                lClienteId = VGSQL.ExecuteSQLScalar("SELECT CodigoDeCliente FROM PedidosClientes WHERE Año=" & lAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & lNumero, True)
                Aplicacion.blnDesactivadosWS = True
            End Try
        Else
            lClienteId = VGSQL.ExecuteSQLScalar("SELECT CodigoDeCliente FROM PedidosClientes WHERE Año=" & lAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & lNumero, True)
        End If

        If Parametros.General.Configuracion.blnMostrarMensajesError Then
            MsgBox("pedido: " & lAño.ToString() & " " & sSerie & " " & lNumero.ToString())
        End If

        Try

            'Se lanza el informe
            Dim NombreInforme As String = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "P" & lNumero.ToString() & sSerie & lAño.ToString() & IIf(Parametros.Impresion.PedidoCliente.blnFormatoTicket, ".dti", ".rpt")

            ' An already printed copy is shown exactly as saved, and the method returns without
            ' querying the customer or building any data.
            If System.IO.File.Exists(Aplicacion.strDirectorioAplicacion & "Impresos\" & NombreInforme) Then
                If Parametros.Impresion.PedidoCliente.blnFormatoTicket = True Then
                    Dim visorTicket As New VisorTicket

                    With visorTicket
                        .Ticket = CynoRex.TPV.Net.CintaDeControl.LeeDeFichero(Aplicacion.strDirectorioAplicacion & "Impresos\" & NombreInforme)
                        .EsTicket = False
                        .pnbRecuperar.Visible = False
                        .pnbRecuperarNeg.Visible = False
                        .ShowDialog()
                        .Dispose()
                    End With
                    Exit Sub
                Else
                    Dim visorInforme As New VisorInforme
                    
                    With visorInforme
                        .HabilitarRecuperarTicket = False
                        .Documento = New DocumentoInforme(Aplicacion.strDirectorioAplicacion & "Impresos\" & NombreInforme, DocumentoInforme.DataSourceType.None, Parametros.Impresion.PedidoCliente.dttTPVPeriferico)
                        .ShowDialog()
                        .Dispose()
                    End With
                    Exit Sub
                End If

            End If

            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("Obteniendo cliente: " & lClienteId.ToString())
            End If

            Dim dtcliente As Data.DataTable
            dtcliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & lClienteId, False, True)

            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("Cliente obtenido")
            End If

            dsPedido = New DataSet("PedidoClientesPC")
            dsPedido.Tables.Add(Tablas.Empresa())
            dsPedido.Tables.Add(Tablas.Tienda(0))
            dsPedido.Tables.Add(Tablas.Caja(0, 0))

            If Parametros.General.Configuracion.blnMostrarMensajesError = True Then
                MsgBox("comparando clientes")
            End If

            ' The configured habitual customer is passed as -1 rather than by its code. An empty
            ' customer result throws here and lands in the Catch below.
            If Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") = dtcliente.Rows(0)("CodigoDeCliente") Then
                dsPedido.Tables.Add(Tablas.Cliente(-1))
            Else
                dsPedido.Tables.Add(Tablas.Cliente(CType(dtcliente.Rows(0)("CodigoDeCliente"), Integer)))
            End If

        Catch ex As Exception
            MsgBox("Error visualizando pedido: " & ex.Message)
            Exit Sub
        End Try

        If Parametros.General.Configuracion.blnMostrarMensajesError Then
            MsgBox("Obteniendo vendedor")
        End If
        ' The seller comes from the current sale in progress, not from the stored order.
        dsPedido.Tables.Add(Tablas.Vendedor(CType(Venta.Vendedor.Rows(0)("Vendedor"), Integer)))

        If Parametros.General.Configuracion.blnMostrarMensajesError = True Then
            MsgBox("Obteniendo detalle pedido")
        End If

        Dim i As Integer = 0

        ' Maps the order kind to its TipoDePedido value; an unrecognised sTipo leaves 0.
        If sTipo = "EC" Then i = Constantes.TipoDePedido.Encargo
        If sTipo = "PR" Then i = Constantes.TipoDePedido.PedidoProductoRestauracion
        If sTipo = "PC" Then i = Constantes.TipoDePedido.PedidoClienteContado

        dsPedido.Tables.Add(Tablas.DetallePedidos(CType(lAño, Integer), sSerie, lNumero, i, ""))

        If Parametros.General.Configuracion.blnMostrarMensajesError Then
            MsgBox("Obteniendo pedido en dataset")
        End If

        ' PedidoCliente receives the detail table that was just added. If either table is missing
        ' by name afterwards, the method exits without any message.
        dsPedido.Tables.Add(Tablas.PedidoCliente(CType(lAño, Integer), sSerie, lNumero, i, dsPedido.Tables("DetallePedidosCliente")))

        If dsPedido.Tables("Pedido") Is Nothing Then Exit Sub
        If dsPedido.Tables("DetallePedidosCliente") Is Nothing Then Exit Sub

        ' The total is written only into the first order row. For example, lines of 2 and 3.5 give
        ' 5.5. An empty detail table makes Compute return DBNull.
        dsPedido.Tables("Pedido").Columns.Add("TotalCantidad", GetType(Double))

        If Parametros.General.Configuracion.blnMostrarMensajesError Then
            MsgBox("Rellenando cantidad total")
        End If

        dsPedido.Tables("Pedido").Rows(0)("TotalCantidad") = dsPedido.Tables("DetallePedidosCliente").Compute("SUM(CantidadFacturada)", "")

        ' The table is renamed so that it appears as "SeriesDocumentos" inside the data set.
        ' Copies are added because a DataTable can belong to only one DataSet, and the
        ' payment-methods table is shared configuration.
        Dim dttSerieVenta As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(sSerie, "'", "''") & "'", False, True)
        dttSerieVenta.TableName = "SeriesDocumentos"

        dsPedido.Tables.Add(dttSerieVenta.Copy())
        dsPedido.Tables.Add(Parametros.FormasDePago.Configuracion.dttFormasDePago.Copy())

        Traducir(dsPedido)

        If Parametros.General.Configuracion.blnMostrarMensajesError Then
            MsgBox("Escribiendo xml")
        End If

        ' The data set and its schema are written to PedidoCliente.xml before rendering,
        ' overwriting the file on every call.
        dsPedido.WriteXml(Aplicacion.strDirectorioDatos & "PedidoCliente.xml", XmlWriteMode.WriteSchema)

        Try
            ' Ticket format turns the data set into line text and shows it as a print preview with
            ' the configured copy count. Report format activates the report formulas before
            ' Generar fills it.
            If Parametros.Impresion.PedidoCliente.blnFormatoTicket Then
                Dim dtTicket As New DocumentoTicket(Parametros.Impresion.PedidoCliente.strFicheroDocumento)
                dtTicket.Generar(dsPedido)
                Dim aTicket As ArrayList = dtTicket.ArrayTicket

                Dim VisorTicket As New VisorTicket

                With VisorTicket
                    .EsTicket = False
                    .EsPresentacionPreliminar = True
                    .NumeroDeCopias = Parametros.Impresion.PedidoCliente.intNumeroDeCopias
                    .Ticket = aTicket
                    .pnbRecuperar.Visible = False
                    .pnbRecuperarNeg.Visible = False
                    .ShowDialog()
                    .Dispose()
                End With
            Else
                Dim dtInforme As New DocumentoInforme(Parametros.Impresion.PedidoCliente.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.PedidoCliente.dttTPVPeriferico)
                dtInforme.ActivarFormulasInforme()
                dtInforme.Generar(dsPedido)

                Dim myInforme As New VisorInforme

                With myInforme
                    .Documento = dtInforme
                    .ShowDialog()
                End With
                myInforme.Dispose()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' sDocumento is a full path to an already printed file. EsDti chooses the ticket viewer for
    ''' ".dti" text, and otherwise opens it as a report without a data source.
    ''' </summary>
    Public Shared Sub VisualizarAlbaranTraspaso(ByVal sDocumento As String, ByVal EsDti As Boolean)
        If EsDti Then
            Dim VisorTicket As New VisorTicket

            With VisorTicket
                .Ticket = CynoRex.TPV.Net.CintaDeControl.LeeDeFichero(sDocumento)
                .EsTicket = False
                .pnbRecuperar.Visible = False
                .pnbRecuperarNeg.Visible = False
                .ShowDialog()
                .Dispose()
            End With
        Else
            Dim myInforme As New VisorInforme

            With myInforme
                .HabilitarRecuperarTicket = False
                .Documento = New DocumentoInforme(sDocumento, DocumentoInforme.DataSourceType.None, Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico)
                .ShowDialog()
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Follows the same printed-file-first rule as VisualizarPedido, using the "PP" marker in the
    ''' file name. Every error, including a missing record, is reported only through a message box.
    ''' </summary>
    Public Shared Sub VisualizarPresupuesto(ByVal lAño As Long, ByVal sSerie As String, ByVal lNumero As Long)
        Try
            Dim sDocumento As String = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "PP" & lNumero.ToString() & sSerie & lAño.ToString() & IIf(Parametros.Impresion.Presupuesto.blnFormatoTicket, ".dti", ".rpt")
            If IO.File.Exists(Aplicacion.strDirectorioAplicacion & "Impresos\" & sDocumento) Then
                If Parametros.Impresion.Presupuesto.blnFormatoTicket = True Then
                    Dim VisorTicket01 As New VisorTicket
                    With VisorTicket01
                        .Ticket = CynoRex.TPV.Net.CintaDeControl.LeeDeFichero(Aplicacion.strDirectorioAplicacion & "Impresos\" & sDocumento)
                        .EsTicket = False
                        .pnbRecuperar.Visible = False
                        .pnbRecuperarNeg.Visible = False
                        .ShowDialog()
                        .Dispose()
                    End With
                    Exit Sub
                Else
                    Dim myInforme As New VisorInforme
                    With myInforme
                        .HabilitarRecuperarTicket = False
                        .Documento = New DocumentoInforme(Aplicacion.strDirectorioAplicacion & "Impresos\" & sDocumento, _
                                                          DocumentoInforme.DataSourceType.None, _
                                                          Parametros.Impresion.Presupuesto.dttTPVPeriferico)
                        .ShowDialog()
                        .Dispose()
                    End With

                    Exit Sub
                End If
            End If

            Dim Sql As String = "SELECT * FROM Presupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            Sql = String.Format(Sql, lAño, Replace(sSerie, "'", "''"), lNumero)

            Dim sqlL As String = "SELECT * FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            sqlL = String.Format(sqlL, lAño, Replace(sSerie, "'", "''"), lNumero)

            Dim dtt As DataTable
            Dim dttD As DataTable


            ' On the local path, dttD holds the Presupuestos rows and dtt holds the
            ' DetallePresupuestos rows. On the web path, dtt is filled by running the lines query
            ' through WS.Obtener, and only that table is time-zone adjusted. ImprimirPresupuesto
            ' receives dttD first and dtt second.
            If If(Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos")), True, False) Then
                ' buscamos el presupuesto en la base de datos de TelviZa en la nube
                dttD = Aplicacion.WS.CargarPresupuesto(Aplicacion.iOfficeClienteID, lAño, sSerie, lNumero).Tables(0).Copy
                dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sqlL).Tables(0).Copy
                AdjustDSTimeZone(dtt)
            Else
                dttD = VGSQL.ExecuteSQL2DT(Sql, False, True)
                dtt = VGSQL.ExecuteSQL2DT(sqlL, False, True)
            End If

            ImprimirPresupuesto(dttD, dtt)


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' sWHERE is appended verbatim after WHERE, so the caller must pass a complete, already escaped
    ''' condition.
    ''' </summary>
    Private Shared Sub EliminarVentasEnReposo(ByVal sWHERE As String)

        Dim sSQL As String
        Dim i As Integer


        'Borramos los que no se llegaron a bajar de una comanda
        If Aplicacion.blnSQLCompac Then
            sSQL = "SELECT * FROM TPVVentasEnReposoLin LEFT OUTER JOIN " & _
                    " Mesas ON TPVVentasEnReposoLin.SeccionId = Mesas.Salon AND " & _
                    " TPVVentasEnReposoLin.Mesa = Mesas.Mesa And " & _
                    " TPVVentasEnReposoLin.NumeroDeTienda = Mesas.NumeroDeTienda " & _
                    " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "
            Dim dt As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            For i = 0 To dt.Rows.Count - 1
                sSQL = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda=" & dt.Rows(i).Item("NumeroDeTienda") & " AND NumeroDeCaja=" & dt.Rows(i).Item("NumeroDeCaja") & " AND Mesa=" & dt.Rows(i).Item("Mesa") & " AND Contador=" & dt.Rows(i).Item("Contador")
                VGSQL.ExecuteSQL(sSQL, False, True)
            Next i
        Else


            sSQL = "DELETE FROM TPVVentasEnReposoLin FROM TPVVentasEnReposoLin LEFT OUTER JOIN " & _
                    " Mesas ON TPVVentasEnReposoLin.SeccionId = Mesas.Salon AND " & _
                    " TPVVentasEnReposoLin.Mesa = Mesas.Mesa And " & _
                    " TPVVentasEnReposoLin.NumeroDeTienda = Mesas.NumeroDeTienda " & _
                    " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "
            VGSQL.ExecuteSQL(sSQL, False, True)

        End If

        ' Header rows are deleted after the orphan-line cleanup, whether or not any lines were
        ' removed.
        VGSQL.ExecuteSQL2DT("DELETE  FROM TPVVentasEnReposo WHERE " & sWHERE, False, True)


    End Sub

End Class

End Namespace
