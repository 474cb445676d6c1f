' Handles sales-screen tasks around the last recorded document, the totals display and the receipt
' of transfer delivery notes. Printing, ticket lookup and ticket recovery all start from the
' shared position lngUltimaPosicionCinta; RecuperarTicket may overwrite it. Each builds a
' VisorDocumento from that position and reads its drDiarioCaja row, whose FormatoDocumento selects
' the path: "T" for ticket text and "I" for a report document. CalculaTotales recalculates the
' sale, then hands off to MuestraTotales, which refreshes the status bar, the customer display and
' the print button. CargaAlbaranTraspaso takes the web-service route when the store has online
' transfers and the local database route otherwise.
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports System.Data.SqlServerCe
Imports VgClasses
Imports CynoRex.Win.Helpers
Imports VgUtilidadesCadenas
Imports VgBaseDeDatos
Imports SkinTpvNetVerdeNET
Imports CynoRex.TPV.Net.DirectPrintHelper
Imports TelviZa.Win.Controls

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Chooses the form background colour from the configured screen style. UCase makes the match
    ''' case-insensitive, and a style not listed leaves BackColor as it was.
    ''' </summary>
    Private Sub CargarFondo()
        Select Case UCase(Parametros.General.Configuracion.strAspectoPantalla)
            ' Estilos de Fondos
            Case "FLAT", "STYLE3D", "SKIN CARAMEL", "SKIN COFFEE", "XP"
                Me.BackColor = System.Drawing.Color.FromArgb(220, 214, 197)

            Case "ULTRA FLAT", "OFFICE2003", "SKIN THE ASPHALT WORLD", "SKIN LIQUID SKY", "SKIN MONEY TWINS", "AZUL", "AZUL CLARO", "BLUE"
                Me.BackColor = System.Drawing.Color.FromArgb(187, 217, 252)

            Case "SKIN STARDUST", "GRIS OSCURO"
                Me.BackColor = System.Drawing.Color.FromArgb(189, 199, 233)

            Case "SKIN GLASS OCEANS"
                Me.BackColor = System.Drawing.Color.FromArgb(184, 232, 255)

            Case "TPVNET VERDE", "VERDE"
                Me.BackColor = System.Drawing.Color.FromArgb(177, 215, 190)

            Case "CELESTE1", "CELESTE2"
                Me.BackColor = System.Drawing.Color.FromArgb(186, 203, 223)

            Case "ROSA"
                Me.BackColor = System.Drawing.Color.FromArgb(237, 210, 235)

            Case "MAC", "METALICO", "GRIS", "GRIS CLARO", "PLATA"
                Me.BackColor = System.Drawing.Color.FromArgb(202, 202, 202)

                ' Estilos de Fondos ESPECIALES (Fechas señaladas)
            Case "VALENTIN"
                Me.BackColor = System.Drawing.Color.FromArgb(255, 212, 212)
            Case "NAVIDAD"
                Me.BackColor = System.Drawing.Color.FromArgb(199, 223, 255)
            Case "VERANO"
                Me.BackColor = System.Drawing.Color.FromArgb(248, 229, 191)
        End Select
    End Sub

    ''' <summary>
    ''' Shows the web-service connection as down and builds the status title. The store's first row
    ''' decides between the emergency and plain "off" icons.
    ''' </summary>
    Private Sub ErrorConexionWS()
        If dttTienda.Rows(0).Item("SistemaEmergencia") Then
            StbConexion.Glyph = resImagenes.GetResource("General.ConexionWSOFF_E.png")
        Else
            StbConexion.Glyph = resImagenes.GetResource("General.ConexionWSOFF.png")
        End If

        Dim Mensaje As String = CadenaTraducida("Generico", "ConexionWS", False)
        ' The translated ConexionWS text takes two placeholders: {0} says whether the emergency
        ' system is enabled or disabled for the store, and {1} says whether emergency mode is
        ' active or there is a connection error.
        Mensaje = String.Format(Mensaje, IIf(dttTienda.Rows(0).Item("SistemaEmergencia"), CadenaTraducida("Generico", "Habilitado", False).ToUpper(), CadenaTraducida("Generico", "Deshabilitado", False).ToUpper), IIf(bSistemaEmergenciaActivado = True, CadenaTraducida("Generico", "ModoEmergencia", False).ToUpper(), CadenaTraducida("Generico", "ErrorConexionWS", False).ToUpper))
        titleItem1.Text = Mensaje
        ' Raises the flag that marks web-service features as disabled, for other members of the
        ' form to check.
        blnDesactivadosWS = True
    End Sub

    Private Sub AccionesNoPermitidasEnEncargos()
        DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_AccionNoPermitidaEnEncargo", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub


    ''' <summary>
    ''' Shared, so it works without a form instance. It prints or shows the document at
    ''' lngUltimaPosicionCinta, then flags that document's Estadisticas lines as printed. Any
    ''' exception stops the remaining steps and is not passed back to the caller.
    ''' </summary>
    Public Shared Sub ImprimirDocumento(Optional ByVal bImprimirAsociado As Boolean = True)
        Dim objDirectPrintHelper As New DirectPrintHelper(Parametros.Impresion.Ticket.dttTPVPeriferico)
        Try
            ' A position of zero or less means no document is recorded, so nothing is printed or
            ' marked.
            If lngUltimaPosicionCinta > 0 Then
                Dim NuevoVisor As New VisorDocumento(lngUltimaPosicionCinta, 0, 0, 0)
                If Not NuevoVisor.drDiarioCaja Is Nothing Then
                    ' Format "T" sends ticket text lines to the direct printer for one copy, with
                    ' bImprimirAsociado passed to Ticket. Format "I" opens a modal report viewer
                    ' instead.
                    If NuevoVisor.drDiarioCaja("FormatoDocumento") = "T" Then
                        ' Si es formato Ticket para posterior impresión
                        If Not NuevoVisor.Ticket(True, 0) Is Nothing Then
                            objDirectPrintHelper.ArrayListTexto = NuevoVisor.Ticket(bImprimirAsociado, 0)
                            objDirectPrintHelper.Imprimir(1)
                        End If
                    ElseIf NuevoVisor.drDiarioCaja("FormatoDocumento") = "I" Then
                        Dim VisorInforme As New VisorInforme
                        With VisorInforme
                            Dim strTipoDoc As String = ""
                            ' Only concept "TK" maps to a document type name; any other concept
                            ' passes an empty type to Informe.
                            Select Case NuevoVisor.drDiarioCaja("ConceptoId")
                                Case "TK"
                                    strTipoDoc = "Ticket"
                            End Select
                            .Documento = NuevoVisor.Informe(0, strTipoDoc, 0)
                            If Not .Documento Is Nothing Then
                                .ShowDialog()
                            End If
                            .Dispose()
                        End With
                    End If
                End If
                ' Marcamos las líneas del documento como impresas
                Dim strCondicionesQuery As String = "NumeroDeTienda={0} AND NumeroDeCaja={1} AND NumeroDeFactura={2}"
                strCondicionesQuery = String.Format(strCondicionesQuery, NuevoVisor.drDiarioCaja("Tienda"), NuevoVisor.drDiarioCaja("Caja"), NuevoVisor.drDiarioCaja("Ticket"))
                ' The document's lines are found by store, till and ticket number from the diary
                ' row. Each line is then updated one at a time by its Posicion.
                Dim dttLineas As DataTable = ExecuteSQL2DT("SELECT * FROM Estadisticas" & " WHERE " & strCondicionesQuery & " ORDER BY Posicion", False, True)
                For i As Integer = 0 To dttLineas.Rows.Count - 1
                    ExecuteSQL("UPDATE Estadisticas SET Impreso=1 WHERE Posicion=" & dttLineas.Rows(i).Item("Posicion"), False, True)
                Next

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ticket number of the last recorded document and passes its concept code back
    ''' through sTipoDoc. If there is no position, the function ends without a Return, so VB gives
    ''' the default 0 and sTipoDoc is left unchanged. A position with no diary row shows an error
    ''' and returns 0.
    ''' </summary>
    Public Shared Function ObtenerUltimoTicketImpreso(ByRef sTipoDoc As String) As Integer
        Try
            If lngUltimaPosicionCinta > 0 Then
                Dim NuevoVisor As New VisorDocumento(lngUltimaPosicionCinta, 0, 0, 0)
                If Not NuevoVisor.drDiarioCaja Is Nothing Then
                    sTipoDoc = NuevoVisor.drDiarioCaja("ConceptoId")
                    Return NuevoVisor.drDiarioCaja("Ticket")
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("VisorTicket", "msg_NoExisteTicket", False), CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return 0
                End If
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Lets the operator view the last document and recover it into the current sale. Recovery is
    ''' only allowed when the configuration permits it from the viewer.
    ''' </summary>
    Private Sub RecuperarTicket()
        If Parametros.General.Configuracion.blnRecuperarTicketDesdeVisor = False Then
            ' Si no está definido, entonces no se deja recuperar ni devolver tickets
            Exit Sub
        End If
        Dim bTicketRecuperado As Boolean
        Dim dblCliente As Long
        Dim intNumeroTicket As Integer
        Dim strConceptoId As String
        Dim strFecha As String
        Try
            If lngUltimaPosicionCinta > 0 Then
                Dim NuevoVisor As New VisorDocumento(lngUltimaPosicionCinta, 0, 0, 0)
                ' When the stored position no longer finds a diary row, it falls back to the
                ' newest ticket or invoice (TK or FC) for this store and till, by highest
                ' Posicion, and takes its PosicionCinta.
                If NuevoVisor.drDiarioCaja Is Nothing Then
                    Dim strQuery As String
                    ' Both queries match the same rows; the Compact branch uses the parenthesized
                    ' TOP (1) form that SQL Server Compact requires.
                    If blnSQLCompac = False Then
                        strQuery = "SELECT TOP 1 * FROM DiarioCaja WHERE (ConceptoId='TK' OR ConceptoId='FC') AND Tienda=" & intNumeroDeTienda & " AND Caja=" & intNumeroDeCaja & " ORDER BY Posicion DESC"
                    Else
                        strQuery = "SELECT TOP (1) * FROM DiarioCaja WHERE (ConceptoId='TK' OR ConceptoId='FC') AND Tienda=" & intNumeroDeTienda & " AND Caja=" & intNumeroDeCaja & " ORDER BY Posicion DESC"
                    End If
                    Dim dttDiarioCaja As DataTable = ExecuteSQL2DT(strQuery, False, True)
                    lngUltimaPosicionCinta = dttDiarioCaja.Rows(0).Item("PosicionCinta")
                End If
            End If
            ' Checked again, and a new viewer is built, because the fallback above may have
            ' replaced the position.
            If lngUltimaPosicionCinta > 0 Then
                Dim NuevoVisor As New VisorDocumento(lngUltimaPosicionCinta, 0, 0, 0)
                If Not NuevoVisor.drDiarioCaja Is Nothing Then
                    If NuevoVisor.drDiarioCaja("FormatoDocumento") = "T" Then
                        Dim VisorTicket As New VisorTicket
                        With VisorTicket
                            If Not NuevoVisor.Ticket(True, 0) Is Nothing Then
                                .drDiarioCaja = NuevoVisor.drDiarioCaja
                                .Ticket = NuevoVisor.Ticket(True, 0)
                                .NumeroDeTicket = NuevoVisor.drDiarioCaja("Ticket")
                                ' If the dialog closes with OK, the sales form is also given
                                ' DialogResult OK and the method returns, even when no recovery
                                ' was requested.
                                If .ShowDialog() = DialogResult.OK Then
                                    If .RecuperarTicket = True Then
                                        bTicketRecuperado = True
                                        intNumeroTicket = NuevoVisor.drDiarioCaja("Ticket")
                                        strConceptoId = NuevoVisor.drDiarioCaja("ConceptoId")
                                        dblCliente = NuevoVisor.drDiarioCaja("Cliente")
                                        strFecha = NuevoVisor.drDiarioCaja("Fecha").ToShortDateString
                                        Me.intSignoTicket = .SignoTicket
                                        ' Recovery replays the document's statistics into the
                                        ' current sale. It uses the sign chosen in the dialog,
                                        ' stored first in intSignoTicket, along with this form's
                                        ' last document number and the current till, not the till
                                        ' in the diary row.
                                        ProcesoRecuperarDeEstadisticas(strConceptoId, Me.intUltimoNumeroDeDocumento, .SignoTicket, intNumeroDeCaja, dblCliente, strFecha, NuevoVisor.drDiarioCaja("FormatoDocumento"), NuevoVisor.drDiarioCaja("Serie"))
                                    End If
                                    .Dispose()
                                    ' Setting DialogResult closes this form if it was opened
                                    ' modally.
                                    Me.DialogResult = DialogResult.OK
                                    Exit Sub
                                Else
                                    .Dispose()
                                End If
                            Else
                                'Si no tiene draw se buscar en DocDiarioCaja para guardar el codigo del diseño original
                                Dim intCodigoVirtualPrinter As Integer = 0
                                ' With no ticket text, the diary row is passed to
                                ' GenerarImpresionTicket; a False result is shown as a
                                ' missing-report error.
                                If GenerarImpresionTicket(NuevoVisor.drDiarioCaja, NuevoVisor.drDiarioCaja("Caja"), intCodigoVirtualPrinter, False, False, True, False, False, False) = False Then
                                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False), CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            End If
                        End With
                    ElseIf NuevoVisor.drDiarioCaja("FormatoDocumento") = "I" Then
                        ' Report-format documents follow the same recovery flow. The viewer also
                        ' receives the diary Posicion, and its recover option is switched on.
                        Dim VisorInforme As New VisorInforme
                        With VisorInforme
                            Dim strTipoDoc As String = ""
                            Select Case NuevoVisor.drDiarioCaja("ConceptoId")
                                Case "TK"
                                    strTipoDoc = "Ticket"
                            End Select
                            .Posicion = NuevoVisor.drDiarioCaja("Posicion")
                            .Documento = NuevoVisor.Informe(0, strTipoDoc, 0)
                            .HabilitarRecuperarTicket = True
                            intNumeroTicket = NuevoVisor.drDiarioCaja("Ticket")
                            strConceptoId = NuevoVisor.drDiarioCaja("ConceptoId")
                            If Not .Documento Is Nothing Then
                                If .ShowDialog() = DialogResult.OK Then
                                    If .RecuperarTicket = True Then
                                        bTicketRecuperado = True
                                        intNumeroTicket = NuevoVisor.drDiarioCaja("Ticket")
                                        strConceptoId = NuevoVisor.drDiarioCaja("ConceptoId")
                                        dblCliente = NuevoVisor.drDiarioCaja("Cliente")
                                        strFecha = NuevoVisor.drDiarioCaja("Fecha").ToShortDateString
                                        Me.intSignoTicket = .SignoTicket
                                        ProcesoRecuperarDeEstadisticas(strConceptoId, Me.intUltimoNumeroDeDocumento, .SignoTicket, intNumeroDeCaja, dblCliente, strFecha, NuevoVisor.drDiarioCaja("FormatoDocumento"), NuevoVisor.drDiarioCaja("Serie"))
                                    End If
                                    .Dispose()
                                    Me.DialogResult = DialogResult.OK
                                    Exit Sub
                                Else
                                    .Dispose()
                                End If
                            Else
                                'Si no tiene draw se buscar en DocDiarioCaja para guardar el codigo del diseño original
                                Dim intCodigoVirtualPrinter As Integer = 0
                                If GenerarImpresionTicket(NuevoVisor.drDiarioCaja, NuevoVisor.drDiarioCaja("Caja"), intCodigoVirtualPrinter, False, False, True, False, False, False) = False Then
                                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False), CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                End If
                            End If
                            .Dispose()
                        End With
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Treats a grid row as the insertion row when its Contador cell is DBNull, Nothing or 0. For
    ''' example, Contador 5 gives False and an empty cell gives True.
    ''' </summary>
    Private Function EsLineaInsercion(ByVal RowHandle As Integer) As Boolean
        EsLineaInsercion = GridView.GetRowCellValue(RowHandle, GridView.Columns("Contador")) Is DBNull.Value
        EsLineaInsercion = EsLineaInsercion Or GridView.GetRowCellValue(RowHandle, GridView.Columns("Contador")) Is Nothing
        Try
            ' Or does not short-circuit, so this comparison always runs. If it throws, as for a
            ' non-numeric string, the result of the two null checks stands.
            EsLineaInsercion = EsLineaInsercion Or GridView.GetRowCellValue(RowHandle, GridView.Columns("Contador")) = 0
        Catch ex As Exception
            ' Capturamos cuando el valor es un string  
        End Try
    End Function

    ''' <summary>
    ''' An empty code clears the article on the customer display. Otherwise the display receives the
    ''' Articulos rows matching the code.
    ''' </summary>
    Private Sub MostrarArticuloEnVisor(ByVal sArticulo As String)
        If sArticulo = "" Then
            Visor.LimpiarArticulo = True
        Else
            ' Doubling apostrophes keeps the N'...' literal intact; for example, O'Neil is sent as
            ' N'O''Neil'.
            Visor.Articulo = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)   ' Quitamos Apoastrofes para SQLServer
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the lines and units text, the customer display amount and the dependent buttons
    ''' and labels from the current sale totals.
    ''' </summary>
    Private Sub MuestraTotales()
        StbLinUn.Tag = StbLinUn.Caption     ' Guardamos la referencia a mostrar Descripcion de Articulo
        If Aplicacion.Venta.TotalLineas = 0 Then
            StbLinUn.Caption = ""
        Else
            ' Aquí se comprueba que los importes del visor y la venta sean iguales.
            ComprobarSincronizacionDeImportes(False)
            If Aplicacion.Venta.TotalUnidadesDevueltas = 0 Then
                ' For example, 3 lines and 5 units bought give the line text, " 3", two spaces,
                ' the unit text and " 5". The next branch appends returned units, with any dots in
                ' their label turned into colons.
                StbLinUn.Caption = strTextoLineas & " " & Aplicacion.Venta.TotalLineas & "  " & strTextoUnidades & " " & Aplicacion.Venta.TotalUnidadesCompradas
            Else
                StbLinUn.Caption = strTextoLineas & " " & Aplicacion.Venta.TotalLineas & "  " & strTextoUnidades & " " & Aplicacion.Venta.TotalUnidadesCompradas & "  " & Replace(strTextoDevueltas, ".", ":") & " " & Aplicacion.Venta.TotalUnidadesDevueltas
            End If
        End If


        ' Any line in the sale marks the display's sale as not yet paid. With no lines, the paid
        ' state is left as it was.
        If Aplicacion.Venta.TotalLineas > 0 Then
            Visor.VentaCobrada = False
        End If

        ' The amount is sent to the display even when the sale is empty, so the display total
        ' follows the sale in every case.
        Visor.Importe = Venta.ImporteTotalVenta

        ActualizaBotonImprimir()
        ActualizaLiteralesVenta()
    End Sub

    ''' <summary>
    ''' Recalculates the sale before displaying it, so MuestraTotales never shows stale totals. It
    ''' does nothing when no sale object exists.
    ''' </summary>
    Private Sub CalculaTotales()
        If Not Aplicacion.Venta Is Nothing Then
            Aplicacion.Venta.CalculaTotales()
            MuestraTotales()
        End If
    End Sub

    Private Sub CambioEnStatusBarDocumento(ByVal UltimoTicket As String)
        Me.StbDatosVenta.Caption = UltimoTicket
    End Sub

    ''' <summary>
    ''' Opens transfer delivery-note reception and loads the chosen note into the sale. The route
    ''' depends on web-service use and the store's online-transfer setting.
    ''' </summary>
    Private Sub CargaAlbaranTraspaso()
        Dim objRecepcionAlbaranes As frmRecepcionAlbaranes
        If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineTraspasos") Then
            ' A sale that already has lines is refused, unless it came from a transfer note ("AT")
            ' or comparison of received notes is allowed.
            If Venta.Lineas.Rows.Count > 0 AndAlso Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") <> "AT" AndAlso Parametros.AlbaranTraspaso.Configuracion.blnPermitirComparativaRecepAlb = False Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_NoRecepcionarAlbaranesDesdeVenta", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            objRecepcionAlbaranes = New frmRecepcionAlbaranes()
            With objRecepcionAlbaranes
                If .ShowDialog() = DialogResult.OK Then
                    ' The first returned line gives the note reference in the form
                    ' Serie-Numero/Año; for example, Serie A, Numero 15 and Año Y give A-15/Y.
                    CargaLineasAlbaranTraspaso(.LineasAlbaran, .LineasAlbaran.Rows(0).Item("Serie") & "-" & .LineasAlbaran.Rows(0).Item("Numero") & "/" & .LineasAlbaran.Rows(0).Item("Año"))
                ' A cancelled dialog that asks for the sale to be cleared empties it and triggers
                ' the hidden new-sale action.
                ElseIf .LimpiarVenta = True Then
                    Aplicacion.Venta.Vacia()
                    ProcesaAccion("OcultoNuevaVenta", Me)
                End If
                .Close()
                .Dispose()
            End With
        Else
            If Venta.Lineas.Rows.Count = 0 Then
                'Buscaremos un albaran de traspaso pendiente de recepcionar
                Dim strCondiciones As String = "CodigoDeAlmacenDestino=" & intNumeroDeTienda & " AND Recepcionado=0 AND Estado is NULL"
                ' Pending notes are those addressed to this store that are not received and have
                ' no Estado, in Posicion order.
                Dim dttAlbaranTraspaso As DataTable = ExecuteSQL2DT("SELECT * FROM AlbaranTraspaso WHERE " & strCondiciones & " ORDER BY Posicion", False, True)
                If dttAlbaranTraspaso.Rows.Count > 0 Then
                    objRecepcionAlbaranes = New frmRecepcionAlbaranes()
                    With objRecepcionAlbaranes
                        If .ShowDialog() = DialogResult.OK Then
                            CargaLineasAlbaranTraspaso(.LineasAlbaran, .LineasAlbaran.Rows(0).Item("Serie") & "-" & .LineasAlbaran.Rows(0).Item("Numero") & "/" & .LineasAlbaran.Rows(0).Item("Año"))
                        End If
                        .Close()
                        .Dispose()
                    End With
                Else
                    'No hay lineas en el TPV , no existen Albaranes de traspaso a recepcionar
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_NoAlbaranesRecepcionar", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' With nothing pending, the message is still followed by the reception form,
                    ' whose result is not used.
                    objRecepcionAlbaranes = New frmRecepcionAlbaranes()
                    With objRecepcionAlbaranes
                        .ShowDialog()
                        .Close()
                        .Dispose()
                    End With
                End If
            Else
                ' Ya ha cargado el ejecutable de traspasos por lo tanto tendremos que cargar por SQL.
                Dim FrmKAT As New frmTraspasoTiendas
                ' With lines already in the sale, the store-transfer form is opened in entry mode.
                ' On OK, the sale is emptied and a new sale is started.
                With FrmKAT
                    .EsEntrada = True
                    If .ShowDialog() = DialogResult.OK Then
                        .Close()
                        .Dispose()
                        ' Processes pending window messages after the transfer form is disposed
                        ' and before the sale is cleared.
                        System.Windows.Forms.Application.DoEvents()
                        Aplicacion.Venta.Vacia()
                        ProcesaAccion("OcultoNuevaVenta", Me)
                    Else
                        .Dispose()
                    End If
                End With
            End If
        End If
    End Sub
End Class
