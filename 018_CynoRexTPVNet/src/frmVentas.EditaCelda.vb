' Edits the focused cell of the sales-line grid and reports an article code that could not be
' resolved. EditaCelda first checks the salesperson's permissions for the focused column. It then
' opens an alphanumeric or numeric touch keypad seeded with the cell value and checks the entry
' against configured limits. Accepted values are written through Aplicacion.Venta.ActualizaLinea,
' keyed by the row's Contador. A pending per-line salesperson change held in
' iCodigoUltimoVendedorPorLinea is applied and cleared at the end of every edit on a data row.
' ErrorVenta either shows a translated message or, given an empty message, pauses the scanner
' timer and repeats the advanced search with Retry/Cancel prompts.
Imports System.Drawing.Text
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraBars
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports TelviZa.DAL
Imports System.Array
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers.ConfiguracionGeneral
Imports CynoRex.TPV.Net.Helpers.HelpersGlobal
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports TelviZa.DALSql

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "- Declarations -"

#Region " - Propiedades - "
    'Declaración de variable para control de formulario
#End Region

#Region "Private Member"
#End Region

#End Region
#Region "---------- Procedimientos ----------"

    Private Sub EditaCelda()
        ' In design mode the grid is being laid out, so no cell editing is done.
        If bEstadoModoDiseño Then Exit Sub
        Dim bSalir As Boolean = True
        Dim bPermiso As Boolean = True
        Dim r As DialogResult
        Dim sPermiso As String = ""

        If GridView.FocusedColumn Is Nothing Then Exit Sub
        ' These are the DevExpress invalid-row handle (Int32.MinValue) and auto-filter-row handle,
        ' so only real data rows are edited; the salesperson block at the end is likewise skipped
        ' for them.
        If GridView.FocusedRowHandle <> -2147483648 And GridView.FocusedRowHandle <> -999997 Then
            ' If the per-line salesperson check returns its default value, the edit is abandoned
            ' before any permission check, keypad or pending salesperson change.
            If ComprobarSiCambioVendedorPorLinea(GridView.FocusedRowHandle) = Nothing Then Exit Sub
            Select Case GridView.FocusedColumn.FieldName 'nombre columna
                Case "PrecioVenta"
                    ' Changing a price needs the CambioPrecio check only when the line already has
                    ' a nonzero price, so a line sold at 0 can be priced without that check.
                    If GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("PrecioVenta")) <> 0 Then
                        sPermiso = "CambioPrecio"
                    Else
                        sPermiso = ""
                    End If
                Case "PorDescuento"
                    sPermiso = "OcultoDescuento"
                Case Else
                    sPermiso = ""
            End Select
            If sPermiso.Length > 0 Then
                ' sPermisosVendedor is a semicolon-delimited list, and finding a token in it
                ' blocks the edit; for example ";CambioPrecio;" in the list shows the
                ' no-permission message and sets bPermiso to False.
                If InStr(sPermisosVendedor, ";" & sPermiso & ";") > 0 Then
                    XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_NoPermiso"), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                    bPermiso = False
                End If
            End If
            If bPermiso Then
                Select Case GridView.FocusedColumn.FieldName 'nombre columna
                    Case "CodigoDeArticulo", "Descripcion"
                        '- acceso a grid
                        Dim frmTecladoEmergente As frmTecladoEmergente = New frmTecladoEmergente(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns(GridView.FocusedColumn.FieldName)))
                        With frmTecladoEmergente
                            .PadreTop = Me.Top
                            .PadreHeight = Me.Height
                            .PadreWight = Me.Width
                            .HeightStatus = StbDatosVenta.Height
                            .LeftVenta = Me.Left
                            If GridView.FocusedColumn.FieldName = "CodigoDeArticulo" Then
                                .Text = CadenaTraducida(strForm, "msg_IntroducirCodigoDeArticulo")
                            Else
                                .Text = CadenaTraducida(strForm, "msg_IntroducirDescripcion")
                            End If
                            If blnMostrarEnMayusculasTecladoAlfa Then
                                .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                            End If
                            ' The line is only updated when the user confirms and the text
                            ' actually differs from the current cell value.
                            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso .Buffer <> GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns(GridView.FocusedColumn.FieldName)) Then
                                Dim sComodin As String = ""
                                If GridView.FocusedColumn.FieldName = "Descripcion" Then
                                    ' Supplement descriptions get the ".. " prefix unless the text
                                    ' already contains "..". The quantity check further down uses
                                    ' ".." in Descripcion to recognise supplement lines, so
                                    ' dropping this prefix would exclude them from that count.
                                    If Aplicacion.Venta.EsUnSuplemento(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeArticulo"))) Then
                                        If InStr(.Buffer, "..") = 0 Then
                                            sComodin = ".. "
                                        End If
                                    End If
                                End If
                                Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Contador")), _
                                GridView.FocusedColumn.FieldName, sComodin & .Buffer)
                            End If
                            ' The keyboard's final caps state is kept in
                            ' blnMostrarEnMayusculasTecladoAlfa, so the next alphanumeric keypad
                            ' opens the same way.
                            blnMostrarEnMayusculasTecladoAlfa = (.enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas)
                            .Dispose()
                        End With
                    Case "PrecioVenta"
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnEmitirSonidoTecladoNumericoEmergente Then Call aBeep(2000, 1000)
                        Dim frmTecladoNumericoEmergente As New TelviZa.Win.Forms.TouchScreenNumeric(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns(GridView.FocusedColumn.FieldName)))
                        With frmTecladoNumericoEmergente
                            .AllowNegatives = False
                            ' The currency mask takes the company's price decimals, e.g.
                            ' intDecimalesPrecio = 2 gives "c2".
                            .Mask.EditMask = "c" & CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio
                            .Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                            .Mask.UseMaskAsDisplayFormat = True
                            .Text = CadenaTraducida(strForm, "msg_IntroducirPrecioVenta")
                            r = .ShowDialog(Me)
                            ' Cancel is handled like OK, so the buffer value is still validated
                            ' and may be written after a cancel.
                            If (r = Windows.Forms.DialogResult.OK Or r = Windows.Forms.DialogResult.Cancel) Then
                                ' A zero price when blnPermitirPrecio0 is off reopens the whole
                                ' edit recursively until a nonzero price is given. Exit Sub skips
                                ' the salesperson block here, because the inner call runs it.
                                If .Buffer = 0.0 And CynoRex.TPV.Net.Parametros.General.Configuracion.blnPermitirPrecio0 = False Then
                                    .Dispose()
                                    EditaCelda()
                                    Exit Sub
                                End If
                                If .Buffer <> GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns(GridView.FocusedColumn.FieldName)) Then
                                    ' The maximum is exclusive of equality: a price equal to
                                    ' dblPrecioMaximo is accepted, anything above it is refused
                                    ' with a message.
                                    If CynoRex.TPV.Net.Parametros.General.Configuracion.dblPrecioMaximo < .Buffer Then
                                        bSalir = False
                                        XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_PrecioMaxSuperado"), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                    End If
                                    If bSalir Then
                                        ' The audit entry records the translated, upper-cased
                                        ' "change price" label, "old -> new" prices, the article
                                        ' code and the type "M", before the line is updated.
                                        GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Cambio").ToUpper _
                                                                                 & " " & Aplicacion.CadenaTraducidaT("frmArticulos", "Lista_Grid_Col_Precio").ToUpper,
                                                                                 GridView.GetRowCellValue(GridView.FocusedRowHandle, "PrecioVenta") & " -> " & .Buffer, GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo"), "M")
                                        Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Contador")), "PrecioVenta", .Buffer)
                                    End If
                                End If
                            End If
                            .Dispose()
                        End With
                    Case "CantidadFacturada"
                        'A partir de esta versión si una línea se imprime, no se puede modificar
                        If Not CynoRex.TPV.Net.Parametros.General.Configuracion.blnPermitirModificarVentaFacturada AndAlso _
                          GridView.GetRowCellValue(GridView.FocusedRowHandle, "Facturado") OrElse GridView.GetRowCellValue(GridView.FocusedRowHandle, "ImpresoCocina") Then
                            bPermiso = False
                        End If
                        ' A blocked quantity edit is silently skipped; no message is shown here.
                        If bPermiso Then
                            Dim frmCantidad As New TelviZa.Win.Forms.TouchScreenNumeric(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns(GridView.FocusedColumn.FieldName)))
                            With frmCantidad
                                .Text = CadenaTraducida(strForm, "msg_IntroducirCantidadFacturada")
                                ' Negative quantities are allowed, so a line can become a return.
                                .AllowNegatives = True
                                .Mask.EditMask = "n" & CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesCantidad
                                .Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                                .Mask.UseMaskAsDisplayFormat = True
                                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso .Buffer <> GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns(GridView.FocusedColumn.FieldName)) Then
                                    'Si se permite invertir en línea, hay que comprobar si en la cabecera el signo es negativo
                                    If InStr(sPermisosVendedor, ";UtilidadesInvertirSignoLinea;") > 0 _
                                    AndAlso Math.Sign(.Buffer) <> 0 AndAlso Math.Sign(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CantidadFacturada"))) <> 0 AndAlso Math.Sign(.Buffer) <> Math.Sign(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CantidadFacturada"))) Then
                                        ' The checks below do not stop at the first failure, so
                                        ' several warnings can appear in turn; any one of them
                                        ' clears bSalir and prevents the update.
                                        bSalir = False
                                        XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_NoPermiso"), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                    End If
                                    ' For documents whose header origin is "PC", a negative
                                    ' quantity is refused unless returns are allowed in the
                                    ' PedidoCliente configuration.
                                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso .Buffer < 0 AndAlso Not CynoRex.TPV.Net.Parametros.PedidoCliente.Configuracion.blnPermitirDevoluciones Then
                                        bSalir = False
                                        Me.AccionesNoPermitidasEnEncargos()
                                    End If
                                    ' Only the upper bound is checked, so negative quantities
                                    ' never trip dblCantidadMaxima.
                                    If CynoRex.TPV.Net.Parametros.General.Configuracion.dblCantidadMaxima < .Buffer Then
                                        bSalir = False
                                        XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadMaxSuperada"), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                    End If
                                    ' Zero quantity is refused for every header origin except
                                    ' "AT".
                                    If .Buffer = 0 AndAlso Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") <> "AT" Then
                                        bSalir = False
                                        XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_CantidadCero"), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                    End If
                                    'Si tiene CBPLU con..
                                    If Not IsDBNull(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU")) AndAlso GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") <> "" _
                                      AndAlso InStr(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Descripcion"), "..") > 0 Then
                                        ' Looks up the article whose code equals the line's CBPLU;
                                        ' single quotes are doubled so the code stays one string
                                        ' literal.
                                        Dim oRow As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU"), "'", "''") & "'")
                                        ' ArticulosExtendidoNumerador3 acts as the supplement
                                        ' limit per unit of that article; a null or non-positive
                                        ' value skips the check.
                                        If Not oRow Is Nothing AndAlso oRow.Rows.Count > 0 AndAlso Not IsDBNull(oRow.Rows(0)("ArticulosExtendidoNumerador3")) _
                                          AndAlso oRow.Rows(0)("ArticulosExtendidoNumerador3") > 0 Then
                                            Dim iMaximo As Double = CDbl(oRow.Rows(0)("ArticulosExtendidoNumerador3"))
                                            Dim i As Integer = GridView.FocusedRowHandle
                                            Dim dblCantidadCompuesta As Double
                                            Dim dblCantidadSuplementos As Double
                                            ' Walks upwards from the focused row to the nearest
                                            ' line whose article is the CBPLU and takes its
                                            ' quantity. Grid row handles are used as indexes into
                                            ' Venta.Lineas. If no line is found, i ends at -1 and
                                            ' the quantity stays 0.
                                            While i >= 0
                                                If Venta.Lineas.Rows(i)("CodigoDeArticulo") = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") Then
                                                    dblCantidadCompuesta = Venta.Lineas.Rows(i)("CantidadFacturada")
                                                    Exit While
                                                End If
                                                i -= 1
                                            End While
                                            ' The limit scales with the composite quantity: a
                                            ' limit of 3 on a composite line of quantity 2 gives
                                            ' 6.
                                            iMaximo = iMaximo * dblCantidadCompuesta
                                            ' Sums the run of consecutive ".." lines after the
                                            ' composite line, using the new buffer for the focused
                                            ' row. For example, supplements of 2 and 3 with the 3
                                            ' changed to 5 give 7 > 6, so the change is refused.
                                            For i = i + 1 To Venta.Lineas.Rows.Count - 1
                                                If InStr(Venta.Lineas.Rows(i)("Descripcion"), "..") <= 0 Then
                                                    Exit For
                                                End If
                                                If i <> GridView.FocusedRowHandle Then
                                                    dblCantidadSuplementos += Venta.Lineas.Rows(i)("CantidadFacturada")
                                                Else
                                                    dblCantidadSuplementos += .Buffer
                                                End If
                                            Next
                                            If dblCantidadSuplementos > iMaximo Then
                                                Dim sMensaje As String = CadenaTraducida("Generico", "msg_SuperadosSuplementos")
                                                sMensaje = String.Format(sMensaje, oRow.Rows(0)("Descripcion"))
                                                XtraMessageBox.Show(Me, sMensaje, CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                                bSalir = False
                                            End If
                                        End If
                                    End If

                                    If bSalir Then
                                        ' Serial-number handling applies only when the company
                                        ' enables it and its TipoControl is "S".
                                        If CynoRex.TPV.Net.Parametros.General.Empresa.blnTratamientoNumerosSerie AndAlso CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("TipoControl").ToUpper() = "S" Then
                                            If Not GridView.GetRowCellValue(GridView.FocusedRowHandle, "Observaciones") Is DBNull.Value AndAlso GridView.GetRowCellValue(GridView.FocusedRowHandle, "Observaciones") <> "" AndAlso _
                                            Not .Buffer = 1 AndAlso Not .Buffer = -1 Then
                                                'El producto tiene obserevación, trata número de serie, consideramos que está leyendo con la pistola, y ponemos 1 o -1. Si viene con números raros no damos bola.
                                                If .Buffer < 0 Then
                                                    ' A quantity of 5 becomes 1 and -3 becomes -1; only
                                                    ' the sign of the entry is kept.
                                                    .Buffer = -1
                                                Else
                                                    .Buffer = 1
                                                End If
                                            End If
                                        End If
                                        Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Contador"), "CantidadFacturada", .Buffer)
                                    End If
                                End If
                                .Dispose()
                            End With
                        End If
                    Case "PorDescuento"
                        ' When discounts are locked by configuration, the no-permission message is
                        ' shown instead of the keypad.
                        If Not CynoRex.TPV.Net.Parametros.General.Configuracion.blnBloquearDescuento Then
                            Dim fm As New TelviZa.Win.Forms.TouchScreenNumeric(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns(GridView.FocusedColumn.FieldName)))
                            With fm
                                .Text = CadenaTraducida(strForm, "msg_IntroducirPorDescuento")
                                .AllowNegatives = False
                                ' The discount's decimals come from the main-screen grid settings,
                                ' not the company settings used for price and quantity.
                                .Mask.EditMask = "n" & CynoRex.TPV.Net.Parametros.PantallaPrincipal.Grid.intDecimalesDescuento
                                .Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                                .Mask.UseMaskAsDisplayFormat = True
                                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso .Buffer <> GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns(GridView.FocusedColumn.FieldName)) Then
                                    ' A discount equal to dblDescuentoMaximo is accepted; only
                                    ' larger values are refused.
                                    If CynoRex.TPV.Net.Parametros.General.Configuracion.dblDescuentoMaximo < .Buffer Then
                                        bSalir = False
                                        XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_DescuentoMaxSuperado"), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                    End If
                                    If bSalir Then
                                        Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Contador")), "PorDescuento", .Buffer)
                                    End If
                                End If
                                .Dispose()
                            End With
                        Else
                            XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_NoPermiso"), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                        End If
                    Case "Observaciones"
                        ' The comments column uses the same handler as the comments button instead
                        ' of a keypad.
                        Call ComentariosMemo_Click(Me, Nothing)
                End Select
                ' Focus goes back to the grid after any column, so keyboard and scanner input
                ' continues there.
                Grid.Focus()
            End If
            ' The pending per-line salesperson is applied even when the edit was refused or
            ' cancelled. It is reset to 0 so it is applied only once.
            If iCodigoUltimoVendedorPorLinea > 0 Then
                Aplicacion.Venta.CambioDeVendedor(iCodigoUltimoVendedorPorLinea)
                ActualizaLiteralesVendedor()
                iCodigoUltimoVendedorPorLinea = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' ErrorVenta shows a translated warning for a nonempty sMensaje; an empty sMensaje means an
    ''' entered article code was not resolved.
    ''' </summary>
    Private Sub ErrorVenta(ByVal e As System.EventArgs, ByVal sMensaje As String)
        If sMensaje.Length = 0 Then
            Dim bEstabaActive As Boolean = False
            Dim bSalir As Boolean = True
            'Si se necesita, ponemos el scanner a false para que no lea mientras se trata el mensaje
            If TiScanner.Enabled Then
                ' bEstabaActive ensures the timer is restarted only if it was running before.
                bEstabaActive = True
                TiScanner.Stop()
            End If
            'Error que se ha generado en el proceso por reglas, PLU, llegada directa del scanner...
            Do While bSalir
                Dim bArticulos As Boolean = False
                Dim bClientes As Boolean = False
                ' When BusquedaAvanzada returns True, the article and client flags decide which
                ' file screens open, articles, clients or both, and the loop ends either way.
                If BusquedaAvanzada(Venta.UltimoArticuloIntroducido, bArticulos, bClientes, sWHEREArticulos, sWHEREClientes) Then
                    If bArticulos OrElse bClientes Then
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil Then
                            ' On touch screens the input box is cleared before a file screen
                            ' opens.
                            txtInput.Text = ""
                        End If
                    End If
                    If bArticulos Then
                        ProcesaAccion("ArchivoArticulos", Nothing)
                    End If
                    If bClientes Then
                        ProcesaAccion("ArchivoClientes", Nothing)
                    End If
                    Exit Do
                End If
                ' The touch-screen prompt names Venta.UltimoArticuloIntroducido; the other prompt
                ' names the focused row's article code. Retry runs the search again and Cancel
                ' ends the loop.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil Then
                    aBeep(2000, 1000)
                    If XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_ArticuloNoExiste") & ":" & Venta.UltimoArticuloIntroducido, CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.RetryCancel, Windows.Forms.MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                        bSalir = False
                    End If
                ElseIf XtraMessageBox.Show(Me, CadenaTraducida(strForm, "msg_ArticuloNoExiste") & ":" & GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo"), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.RetryCancel, Windows.Forms.MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                    bSalir = False
                End If
            Loop
            If bEstabaActive Then
                ' oScannerSerial.LimpiarBuffer is called before the timer restarts, and only when
                ' the timer was stopped above.
                oScannerSerial.LimpiarBuffer()
                TiScanner.Start()
            End If
        Else
            ' Here sMensaje is a translation key looked up under strForm, not literal text.
            XtraMessageBox.Show(Me, CadenaTraducida(strForm, sMensaje), CadenaTraducida("Generico", "msg_Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Beep()
        End If
    End Sub

#End Region

End Class
