' Maps navigation keys to actions on a form that queries DiarioCaja entries and switches between
' three panels: a summary grid, a detail grid and a search panel. Movement and paging keys act on
' whichever grid is visible. The toggle keys swap the two grids. The search key fills the search
' editors from the form's filter fields, and the accept key copies them back and reloads both
' grids. The view-document key opens the focused detail row in a ticket or report viewer; when the
' user recovers or rebuilds it, the document's data goes into form fields and DialogResult becomes
' OK. Unlisted keys make the function return False.
Imports DevExpress
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.Data.Filtering
Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.Parametros.Impresion
Imports CynoRex.TPV.Net.Parametros.Etiquetas
Imports CynoRex.TPV.Net.Helpers.Biblioteca
Imports CynoRex.TPV.Net.Helpers.DAL



Partial Public Class frmConsultaDiarioDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns True for every key listed in the Select Case, even when the branch does nothing
    ''' because no suitable panel is visible. The result therefore tells the caller whether the key
    ''' belongs to this form, not whether an action ran.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean
        Dim blnTeclaProcesada As Boolean = True
        ' Loop counter used both for the payment-method list and for the report files found on
        ' disk.
        Dim intIndice%
        Select Case Key
            ' The summary grid takes precedence: each movement key acts on it when its panel is
            ' visible, otherwise on the detail grid, and does nothing while only the search panel
            ' is shown.
            Case Parametros.Navegacion.keySiguiente
                If pnlResumen.Visible Then
                    GridViewResumen.MoveNext()
                ElseIf pnlDetalle.Visible Then
                    GridViewDetalle.MoveNext()
                End If

            Case Parametros.Navegacion.keyAnterior
                If pnlResumen.Visible Then
                    GridViewResumen.MovePrev()
                ElseIf pnlDetalle.Visible Then
                    GridViewDetalle.MovePrev()
                End If

            Case Parametros.Navegacion.keyPaginaSiguiente
                If pnlResumen.Visible Then
                    GridViewResumen.MoveNextPage()
                ElseIf pnlDetalle.Visible Then
                    GridViewDetalle.MoveNextPage()
                End If

            Case Parametros.Navegacion.keyInicio
                If pnlResumen.Visible Then
                    GridViewResumen.MoveFirst()
                ElseIf pnlDetalle.Visible Then
                    GridViewDetalle.MoveFirst()
                End If

            Case Parametros.Navegacion.keyFin
                If pnlResumen.Visible Then
                    GridViewResumen.MoveLast()
                ElseIf pnlDetalle.Visible Then
                    GridViewDetalle.MoveLast()
                End If

            Case Parametros.Navegacion.keyPaginaAnterior
                If pnlResumen.Visible Then
                    GridViewResumen.MovePrevPage()
                ElseIf pnlDetalle.Visible Then
                    GridViewDetalle.MovePrevPage()
                End If

            ' Both keys toggle between the two grids rather than each selecting its own panel. The
            ' form is first moved to the top-left corner and sized to lAnchoMaximizado by
            ' lAltoMaximizado; with the search panel showing, neither inner branch matches and
            ' only that resizing happens.
            Case Parametros.Navegacion.keyResumen, Parametros.Navegacion.keyDetalle
                Me.Top = 0
                Me.Left = 0
                Me.Width = lAnchoMaximizado
                Me.Height = lAltoMaximizado
                If pnlDetalle.Visible Then
                    ' When TotalesInvisibles is True the summary cannot be reached from here, so
                    ' the detail panel stays in place.
                    If TotalesInvisibles = False Then
                        pnlResumen.Visible = True
                        pnlDetalle.Visible = False
                        pnlBuscar.Visible = False
                        GridResumen.Focus()
                    End If
                Else
                    If pnlResumen.Visible Then
                        pnlResumen.Visible = False
                        pnlDetalle.Visible = True
                        pnlBuscar.Visible = False
                        GridDetalle.Focus()
                    End If
                End If

            ' Unlike the toggle keys, this resizes without resetting Top and Left.
            Case Parametros.Navegacion.keyBuscar
                Me.Width = lAnchoMaximizado
                Me.Height = lAltoMaximizado
                pnlResumen.Visible = False
                pnlDetalle.Visible = False
                pnlBuscar.Visible = True
                ' The editors are seeded from the filter fields last accepted, so reopening the
                ' search shows the current filter. txtTicket keeps whatever it held, and only the
                ' amount is reset to zero.
                txtFechaInicio.EditValue = Me.dteFechaInicio
                txtFechaFin.EditValue = Me.dteFechaFin
                txtConcepto.EditValue = Me.strConcepto
                txtNombre.EditValue = Me.strNombre
                txtNumeroDeCaja.EditValue = Me.intNumeroDeCaja
                txtZ.EditValue = Me.intZ
                txtCliente.EditValue = Me.lNumeroCliente
                txtVendedor.EditValue = Me.lNumeroVendedor
                txtImporte.Text = 0
                ' The payment-method list is rebuilt on every visit so it follows dttFormasDePago:
                ' an empty first entry, one 'FormaDePago - DocumentoDePago' entry per row, then
                ' the fixed entries for issued vouchers, received vouchers and points. The ' - '
                ' separator matters because keyAceptar takes the code from the text before it.
                cbFP.Properties.Items.Clear()
                cbFP.Properties.Items.Add("")
                For intIndice = 0 To Parametros.FormasDePago.Configuracion.dttFormasDePago.Rows.Count - 1
                    cbFP.Properties.Items.Add(Parametros.FormasDePago.Configuracion.dttFormasDePago.Rows(intIndice)("FormaDePago") & " - " & Parametros.FormasDePago.Configuracion.dttFormasDePago.Rows(intIndice)("DocumentoDePago"))
                Next
                cbFP.Properties.Items.Add(Parametros.FormasDePago.Configuracion.strCodigoValeEmitido + " - " + Parametros.FormasDePago.Configuracion.strDescripcionValeEmitido)
                cbFP.Properties.Items.Add(Parametros.FormasDePago.Configuracion.strCodigoValeRecibido + " - " + Parametros.FormasDePago.Configuracion.strDescripcionValeRecibido)
                cbFP.Properties.Items.Add(Parametros.FormasDePago.Configuracion.strCodigoPuntos + " - " + Parametros.FormasDePago.Configuracion.strDescripcionPuntos)

                ' Index 0 is the empty entry, which keyAceptar turns into an empty sFormaPago.
                cbFP.SelectedIndex = 0
                Me.txtTicket.Focus()

            ' Opens the document behind the focused detail row; it acts only while the detail
            ' panel is visible.
            Case Parametros.Navegacion.keyVerDocumento
                Dim lTicket& = 0
                Dim dtDC As DataTable
                Dim strSql As String
                Dim blnNoExiste As Boolean

                If pnlDetalle.Visible = True Then
                    ' Int32.MinValue is the DevExpress grid's invalid row handle, meaning no row
                    ' is focused.
                    If GridViewDetalle.FocusedRowHandle <> Int32.MinValue Then
                        blnNoExiste = False
                        ' When series to hide are configured, blnNoExiste becomes True if
                        ' DiarioCaja holds another row with the same PosicionCinta, Ticket,
                        ' Concepto and Caja but a different Serie. Such an entry is then reported
                        ' as missing, and later rebuilds pass Not blnNoExiste so they are not
                        ' flagged for recovery.
                        If Parametros.General.Configuracion.strSeriesOcultar <> "" Then
                            If GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "PosicionCinta") IsNot System.DBNull.Value Then
                                strSql = "SELECT * FROM DiarioCaja WHERE PosicionCinta=" & GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "PosicionCinta")
                                strSql = strSql & " AND Ticket=" & GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "Ticket")
                                ' Single quotes are doubled so the text values can sit inside the
                                ' SQL string literals.
                                strSql = strSql & " AND Concepto='" & Replace(Convert.ToString(GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "Concepto")), "'", "''") & "'"
                                strSql = strSql & " AND Caja=" & GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "Caja")
                                strSql = strSql & " AND Serie <>'" & Replace(Convert.ToString(GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "Serie")), "'", "''") & "'"
                                dtDC = VGSQL.ExecuteSQL2DT(strSql, False, True)
                                ' A Nothing result or an empty table leaves blnNoExiste False.
                                If dtDC IsNot Nothing Then
                                    If dtDC.Rows.Count > 0 Then blnNoExiste = True
                                End If
                            End If
                        End If
                        ' A row without PosicionCinta, or one matched by the query above, shows
                        ' the missing-ticket message, but processing still continues with lTicket
                        ' set to 0.
                        If GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, GridViewDetalle.Columns("PosicionCinta")) Is System.DBNull.Value OrElse blnNoExiste Then
                            XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorTicket", "msg_NoExisteTicket", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            lTicket = 0
                        Else
                            lTicket = GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "PosicionCinta")
                        End If
                        ' The row's Caja overwrites intNumeroDeCaja. That is the same field
                        ' keyBuscar shows as the register filter, and it is the register passed to
                        ' the viewers, the rebuild routines and intCaja.
                        Me.intNumeroDeCaja = GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "Caja")
                        Dim vdDoc As New VisorDocumento(lTicket, GridViewDetalle.GetRowCellValue(GridViewDetalle.FocusedRowHandle, "Posicion"), Me.intNumeroDeCaja, 0)
                        ' Without a drDiarioCaja nothing is shown, and only focus returns to the
                        ' detail grid.
                        If vdDoc.drDiarioCaja IsNot Nothing Then
                            ' Each label is the upper-cased translation of Anulacion, a space, the
                            ' translation of Ticket or Factura, and then ' printed:' or ':'. A
                            ' Concepto containing any of the four marks a cancellation entry.
                            Dim strAnulacionTicket As String = Aplicacion.CadenaTraducidaT("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Ticket", False) & " printed:"
                            Dim strAnulacionFactura As String = Aplicacion.CadenaTraducidaT("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Factura", False) & " printed:"
                            Dim strAnulacionTicket2 As String = Aplicacion.CadenaTraducidaT("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Ticket", False) & ":"
                            Dim strAnulacionFactura2 As String = Aplicacion.CadenaTraducidaT("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Factura", False) & ":"
                            ' FormatoDocumento picks the viewer: 'T' uses the stored ticket
                            ' content, 'I' looks for saved report files, and any other value shows
                            ' nothing.
                            If vdDoc.drDiarioCaja("FormatoDocumento") = "T" Then

                                Dim VTicket As New VisorTicket
                                ' Ticket(True, ...) serves here as a presence check; the viewer
                                ' itself receives the result of Ticket(False, ...).
                                If vdDoc.Ticket(True, Me.intNumeroDeCaja) IsNot Nothing Then
                                    VTicket.drDiarioCaja = vdDoc.drDiarioCaja
                                    VTicket.EsVale = vdDoc.EsVale
                                    VTicket.Ticket = vdDoc.Ticket(False, Me.intNumeroDeCaja)
                                    VTicket.NumeroDeTicket = CType(vdDoc.drDiarioCaja("Ticket"), Integer)

                                    ' A document is eligible for rebuilding when its ConceptoId is
                                    ' TK or FC, when it is CD, SF or ID with a non-null CodigoZ,
                                    ' or when it is ID with a null CodigoZ and Situacion 'C'. For
                                    ' example, ID with null CodigoZ and Situacion 'A' fails every
                                    ' clause, while CD with a CodigoZ passes the second one. The
                                    ' same test recurs in each branch below.
                                    If vdDoc.drDiarioCaja("ConceptoId") = "TK" OrElse vdDoc.drDiarioCaja("ConceptoId") = "FC" _
                                    OrElse ((vdDoc.drDiarioCaja("ConceptoId") = "CD" OrElse vdDoc.drDiarioCaja("ConceptoId") = "SF" OrElse vdDoc.drDiarioCaja("ConceptoId") = "ID") AndAlso vdDoc.drDiarioCaja("CodigoZ") IsNot System.DBNull.Value) _
                                    OrElse (vdDoc.drDiarioCaja("ConceptoId") = "ID" AndAlso vdDoc.drDiarioCaja("CodigoZ") Is System.DBNull.Value AndAlso vdDoc.drDiarioCaja("Situacion") = "C") Then

                                        ' PermitirReconstruir stays False if Concepto contains any
                                        ' of the four cancellation labels. InStr returns 0 when a
                                        ' label is absent, so the <= 0 and = 0 tests mean the
                                        ' same.
                                        If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionTicket) <= 0 Then
                                            If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionFactura) <= 0 Then
                                                If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionFactura2) = 0 Then
                                                    If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionTicket2) = 0 Then
                                                        VTicket.PermitirReconstruir = True
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                    Dim blnReconstruir As Boolean = False

                                    ' Only an OK result leads to recovery or rebuilding; any other
                                    ' result only records printing, in the Else branch.
                                    If VTicket.ShowDialog = DialogResult.OK Then
                                        ' Recovery stores the document's number, type, client,
                                        ' date, register, format and series in form fields, taking
                                        ' the sign from the viewer's SignoTicket.
                                        If VTicket.RecuperarTicket Then
                                            blnRecuperarTicket = True
                                            intNumeroDeDocumento = vdDoc.drDiarioCaja("Ticket")
                                            strTipoDeDocumento = vdDoc.drDiarioCaja("ConceptoId")
                                            intCliente = vdDoc.drDiarioCaja("Cliente")
                                            strFechaDoc = vdDoc.drDiarioCaja("Fecha")
                                            intSignoTicket = VTicket.SignoTicket
                                            intCaja = Me.intNumeroDeCaja
                                            strFormatoDeDocumento = vdDoc.drDiarioCaja("FormatoDocumento")
                                            strSerie = vdDoc.drDiarioCaja("Serie")
                                        ElseIf VTicket.ReconstruirTicket Then
                                            blnReconstruir = True
                                        End If
                                        ' The viewer is disposed before any rebuild runs, so
                                        ' whatever is needed from it must be read first, as
                                        ' blnReconstruir is.
                                        VTicket.Dispose()

                                        ' An OK that did not request a rebuild, whether or not
                                        ' recovery was chosen, ends with DialogResult OK.
                                        If blnReconstruir Then
                                            Dim intSigno As Integer = 0
                                            Dim blnResultado As Boolean
                                            ' ConceptoId chooses the rebuild routine: CD, SF and
                                            ' ID have their own print generators, and every other
                                            ' concept goes through GenerarImpresionTicket.
                                            If vdDoc.drDiarioCaja("ConceptoId") = "CD" Then
                                                blnResultado = Rutinas.GenerarImpresionDeclaracion(vdDoc.drDiarioCaja, False)
                                            ElseIf vdDoc.drDiarioCaja("ConceptoId") = "SF" Then
                                                blnResultado = Rutinas.GenerarImpresionSalidaFondos(vdDoc.drDiarioCaja, False)
                                            ElseIf vdDoc.drDiarioCaja("ConceptoId") = "ID" Then
                                                blnResultado = Rutinas.GenerarImpresionInicioDia(vdDoc.drDiarioCaja, False)
                                            Else
                                                ' intSigno starts at 0 and is the value
                                                ' intSignoTicket receives on success. Not
                                                ' blnNoExiste is passed twice, so an entry matched
                                                ' under another series is rebuilt with both of those
                                                ' flags off.
                                                blnResultado = Rutinas.GenerarImpresionTicket(vdDoc.drDiarioCaja, Me.intNumeroDeCaja, intSigno, Not blnNoExiste, Not blnNoExiste, True, False, False, False)
                                            End If
                                            ' If the rebuild reports failure, nothing is stored,
                                            ' the form's DialogResult is not set, and execution
                                            ' drops through to focus the detail grid.
                                            If blnResultado Then
                                                ' Recovery chosen in the viewer always sets
                                                ' blnRecuperarTicket True, whereas a rebuild sets it
                                                ' to Not blnNoExiste.
                                                blnRecuperarTicket = Not blnNoExiste
                                                intNumeroDeDocumento = vdDoc.drDiarioCaja("Ticket")
                                                strTipoDeDocumento = vdDoc.drDiarioCaja("ConceptoId")
                                                intCliente = vdDoc.drDiarioCaja("Cliente")
                                                strFechaDoc = vdDoc.drDiarioCaja("Fecha")
                                                intSignoTicket = intSigno
                                                intCaja = Me.intNumeroDeCaja
                                                strFormatoDeDocumento = vdDoc.drDiarioCaja("FormatoDocumento")
                                                strSerie = vdDoc.drDiarioCaja("Serie")
                                                Me.DialogResult = DialogResult.OK
                                                Return blnTeclaProcesada
                                            End If
                                        Else
                                            Me.DialogResult = DialogResult.OK
                                            Return blnTeclaProcesada
                                        End If
                                    Else
                                        ' When the dialog ends without OK, a document the viewer
                                        ' reports as printed is marked by its PosicionCinta,
                                        ' Tienda and Caja.
                                        If VTicket.DocumentoImpreso Then
                                            Rutinas.MarcarDocumentoImpreso(CType(vdDoc.drDiarioCaja("PosicionCinta"), Long), CType(vdDoc.drDiarioCaja("Tienda"), Integer), CType(vdDoc.drDiarioCaja("Caja"), Integer))
                                        End If
                                        VTicket.Dispose()
                                    End If
                                Else
                                    ' No stored ticket content: an eligible document that is not a
                                    ' cancellation may be regenerated after a Yes/No question, and
                                    ' an ineligible one gets the missing-ticket error.
                                    If vdDoc.drDiarioCaja("ConceptoId") = "TK" OrElse vdDoc.drDiarioCaja("ConceptoId") = "FC" _
                                    OrElse ((vdDoc.drDiarioCaja("ConceptoId") = "CD" OrElse vdDoc.drDiarioCaja("ConceptoId") = "SF" OrElse vdDoc.drDiarioCaja("ConceptoId") = "ID") AndAlso vdDoc.drDiarioCaja("CodigoZ") IsNot System.DBNull.Value) _
                                    OrElse (vdDoc.drDiarioCaja("ConceptoId") = "ID" AndAlso vdDoc.drDiarioCaja("CodigoZ") Is System.DBNull.Value AndAlso vdDoc.drDiarioCaja("Situacion") = "C") Then

                                        ' These returns leave at once with no message, and they
                                        ' skip the GridDetalle.Focus call at the end of the
                                        ' branch.
                                        If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionTicket) > 0 _
                                        OrElse InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionFactura) > 0 Then Return blnTeclaProcesada
                                        If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionFactura2) <> 0 Then Return blnTeclaProcesada
                                        If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionTicket2) <> 0 Then Return blnTeclaProcesada
                                        ' A Yes answer runs the same routine choice and field
                                        ' filling as a rebuild requested from the viewer. A No
                                        ' answer or a failed rebuild leaves the form open.
                                        If XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteDocumento", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                            Dim intSigno As Integer = 0
                                            Dim blnResultado As Boolean
                                            If vdDoc.drDiarioCaja("ConceptoId") = "CD" Then
                                                blnResultado = Rutinas.GenerarImpresionDeclaracion(vdDoc.drDiarioCaja, False)
                                            ElseIf vdDoc.drDiarioCaja("ConceptoId") = "SF" Then
                                                blnResultado = Rutinas.GenerarImpresionSalidaFondos(vdDoc.drDiarioCaja, False)
                                            ElseIf vdDoc.drDiarioCaja("ConceptoId") = "ID" Then
                                                blnResultado = Rutinas.GenerarImpresionInicioDia(vdDoc.drDiarioCaja, False)
                                            Else
                                                blnResultado = Rutinas.GenerarImpresionTicket(vdDoc.drDiarioCaja, Me.intNumeroDeCaja, intSigno, Not blnNoExiste, Not blnNoExiste, True, False, False, False)
                                            End If
                                            If blnResultado Then
                                                blnRecuperarTicket = Not blnNoExiste
                                                intNumeroDeDocumento = vdDoc.drDiarioCaja("Ticket")
                                                strTipoDeDocumento = vdDoc.drDiarioCaja("ConceptoId")
                                                intCliente = vdDoc.drDiarioCaja("Cliente")
                                                strFechaDoc = vdDoc.drDiarioCaja("Fecha")
                                                intSignoTicket = intSigno
                                                intCaja = Me.intNumeroDeCaja
                                                strFormatoDeDocumento = vdDoc.drDiarioCaja("FormatoDocumento")
                                                strSerie = vdDoc.drDiarioCaja("Serie")
                                                Me.DialogResult = DialogResult.OK
                                                Return blnTeclaProcesada
                                            End If
                                        End If
                                    Else
                                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorTicket", "msg_NoExisteTicket", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                End If

                            ElseIf vdDoc.drDiarioCaja("FormatoDocumento") = "I" Then
                                Dim lTicket2& = 0
                                Dim strInforme$
                                ' The file pattern depends on the concept. For TK with store 3,
                                ' register 2 and ticket 150 it is T3C2*_150.rpt; for any other
                                ' concept with PosicionCinta 9876 it is T3C2P9876_*.rpt. lTicket2
                                ' holds the ticket number only for TK and stays 0 otherwise.
                                Select Case vdDoc.drDiarioCaja("ConceptoId")
                                    Case "TK"
                                        strInforme = "T" & CStr(Aplicacion.intNumeroDeTienda) & "C" & CStr(Me.intNumeroDeCaja) & _
                                                     "*_" & vdDoc.drDiarioCaja("Ticket") & ".rpt"
                                        lTicket2 = vdDoc.drDiarioCaja("Ticket")
                                    Case Else
                                        strInforme = "T" & CStr(Aplicacion.intNumeroDeTienda) & "C" & CStr(Me.intNumeroDeCaja) & _
                                                     "P" & vdDoc.drDiarioCaja("PosicionCinta") & "_*.rpt"
                                End Select

                                Dim arrInformes() As String
                                ' The number of files matching the pattern in
                                ' strDirectorioInformesImpresos decides between the regenerate
                                ' path and showing each report found.
                                arrInformes = IO.Directory.GetFiles(Parametros.Impresion.General.strDirectorioInformesImpresos, strInforme)

                                If arrInformes.Length = 0 Then
                                    ' With no report file the rules match the ticket branch
                                    ' without content, except that an ineligible document reports
                                    ' msg_NoExisteInforme.
                                    If vdDoc.drDiarioCaja("ConceptoId") = "TK" OrElse vdDoc.drDiarioCaja("ConceptoId") = "FC" _
                                    OrElse ((vdDoc.drDiarioCaja("ConceptoId") = "CD" OrElse vdDoc.drDiarioCaja("ConceptoId") = "SF" OrElse vdDoc.drDiarioCaja("ConceptoId") = "ID") AndAlso vdDoc.drDiarioCaja("CodigoZ") IsNot System.DBNull.Value) _
                                    OrElse (vdDoc.drDiarioCaja("ConceptoId") = "ID" AndAlso vdDoc.drDiarioCaja("CodigoZ") Is System.DBNull.Value AndAlso vdDoc.drDiarioCaja("Situacion") = "C") Then

                                        If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionTicket) > 0 _
                                        OrElse InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionFactura) > 0 Then Return blnTeclaProcesada
                                        If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionFactura2) <> 0 Then Return blnTeclaProcesada
                                        If InStr(CStr(vdDoc.drDiarioCaja("Concepto")), strAnulacionTicket2) <> 0 Then Return blnTeclaProcesada
                                        If XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteDocumento", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                            Dim intSigno As Integer = 0
                                            Dim blnResultado As Boolean
                                            If vdDoc.drDiarioCaja("ConceptoId") = "CD" Then
                                                blnResultado = Rutinas.GenerarImpresionDeclaracion(vdDoc.drDiarioCaja, False)
                                            ElseIf vdDoc.drDiarioCaja("ConceptoId") = "SF" Then
                                                blnResultado = Rutinas.GenerarImpresionSalidaFondos(vdDoc.drDiarioCaja, False)
                                            ElseIf vdDoc.drDiarioCaja("ConceptoId") = "ID" Then
                                                blnResultado = Rutinas.GenerarImpresionInicioDia(vdDoc.drDiarioCaja, False)
                                            Else
                                                blnResultado = Rutinas.GenerarImpresionTicket(vdDoc.drDiarioCaja, Me.intNumeroDeCaja, intSigno, Not blnNoExiste, Not blnNoExiste, True, False, False, False)
                                            End If
                                            If blnResultado Then
                                                blnRecuperarTicket = Not blnNoExiste
                                                intNumeroDeDocumento = vdDoc.drDiarioCaja("Ticket")
                                                strTipoDeDocumento = vdDoc.drDiarioCaja("ConceptoId")
                                                intCliente = vdDoc.drDiarioCaja("Cliente")
                                                strFechaDoc = vdDoc.drDiarioCaja("Fecha")
                                                intSignoTicket = intSigno
                                                intCaja = Me.intNumeroDeCaja
                                                strFormatoDeDocumento = vdDoc.drDiarioCaja("FormatoDocumento")
                                                strSerie = vdDoc.drDiarioCaja("Serie")
                                                Me.DialogResult = DialogResult.OK
                                                Return blnTeclaProcesada
                                            End If
                                        End If
                                    Else
                                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    End If
                                Else
                                    ' Each matching file gets its own viewer in turn, chosen by
                                    ' index through vdDoc.Informe. The loop moves on when a viewer
                                    ' is cancelled or a rebuild fails, and ends early on any
                                    ' return.
                                    For intIndice = 0 To arrInformes.Length - 1
                                        Dim VInforme As New VisorInforme With
                                            {.Documento = vdDoc.Informe(intIndice, "", lTicket2),
                                            .Posicion = vdDoc.drDiarioCaja("Posicion")}

                                        ' Recovery is offered only for TK and FC, while rebuilding
                                        ' follows the wider eligibility test. Unlike the ticket
                                        ' path, no cancellation-text check is applied here.
                                        If vdDoc.drDiarioCaja("ConceptoId") = "TK" OrElse vdDoc.drDiarioCaja("ConceptoId") = "FC" Then
                                            VInforme.HabilitarRecuperarTicket = True
                                        Else
                                            VInforme.HabilitarRecuperarTicket = False
                                        End If
                                        If vdDoc.drDiarioCaja("ConceptoId") = "TK" OrElse vdDoc.drDiarioCaja("ConceptoId") = "FC" _
                                        OrElse ((vdDoc.drDiarioCaja("ConceptoId") = "CD" OrElse vdDoc.drDiarioCaja("ConceptoId") = "SF" OrElse vdDoc.drDiarioCaja("ConceptoId") = "ID") AndAlso vdDoc.drDiarioCaja("CodigoZ") IsNot System.DBNull.Value) _
                                        OrElse (vdDoc.drDiarioCaja("ConceptoId") = "ID" AndAlso vdDoc.drDiarioCaja("CodigoZ") Is System.DBNull.Value AndAlso vdDoc.drDiarioCaja("Situacion") = "C") Then
                                            VInforme.PermitirReconstruir = True
                                        End If

                                        Dim blnReconstruir As Boolean = False

                                        ' The number and type are stored before the viewer opens,
                                        ' so they stay set even if it is cancelled.
                                        intNumeroDeDocumento = vdDoc.drDiarioCaja("Ticket")
                                        strTipoDeDocumento = vdDoc.drDiarioCaja("ConceptoId")

                                        ' Without a Documento no viewer opens. An eligible
                                        ' document then gets the regenerate question, and any
                                        ' other gets the missing-report error.
                                        If Not VInforme.Documento Is Nothing Then
                                            If VInforme.ShowDialog = DialogResult.OK Then
                                                If VInforme.RecuperarTicket Then
                                                    blnRecuperarTicket = True
                                                    intNumeroDeDocumento = vdDoc.drDiarioCaja("Ticket")
                                                    strTipoDeDocumento = vdDoc.drDiarioCaja("ConceptoId")
                                                    intCliente = vdDoc.drDiarioCaja("Cliente")
                                                    strFechaDoc = vdDoc.drDiarioCaja("Fecha")
                                                    intSignoTicket = VInforme.SignoTicket
                                                    intCaja = Me.intNumeroDeCaja
                                                    strFormatoDeDocumento = vdDoc.drDiarioCaja("FormatoDocumento")
                                                    strSerie = vdDoc.drDiarioCaja("Serie")
                                                ElseIf VInforme.ReconstruirTicket Then
                                                    blnReconstruir = True
                                                End If
                                                VInforme.Dispose()

                                                If blnReconstruir Then
                                                    Dim intSigno As Integer = 0
                                                    Dim blnResultado As Boolean
                                                    If vdDoc.drDiarioCaja("ConceptoId") = "CD" Then
                                                        blnResultado = Rutinas.GenerarImpresionDeclaracion(vdDoc.drDiarioCaja, False)
                                                    ElseIf vdDoc.drDiarioCaja("ConceptoId") = "SF" Then
                                                        blnResultado = Rutinas.GenerarImpresionSalidaFondos(vdDoc.drDiarioCaja, False)
                                                    ElseIf vdDoc.drDiarioCaja("ConceptoId") = "ID" Then
                                                        blnResultado = Rutinas.GenerarImpresionInicioDia(vdDoc.drDiarioCaja, False)
                                                    Else
                                                        blnResultado = Rutinas.GenerarImpresionTicket(vdDoc.drDiarioCaja, Me.intNumeroDeCaja, intSigno, Not blnNoExiste, Not blnNoExiste, True, False, False, False)
                                                    End If
                                                    If blnResultado Then
                                                        blnRecuperarTicket = Not blnNoExiste
                                                        intNumeroDeDocumento = vdDoc.drDiarioCaja("Ticket")
                                                        strTipoDeDocumento = vdDoc.drDiarioCaja("ConceptoId")
                                                        intCliente = vdDoc.drDiarioCaja("Cliente")
                                                        strFechaDoc = vdDoc.drDiarioCaja("Fecha")
                                                        intSignoTicket = intSigno
                                                        intCaja = Me.intNumeroDeCaja
                                                        strFormatoDeDocumento = vdDoc.drDiarioCaja("FormatoDocumento")
                                                        strSerie = vdDoc.drDiarioCaja("Serie")
                                                        Me.DialogResult = DialogResult.OK
                                                        Return blnTeclaProcesada
                                                    End If
                                                Else
                                                    ' As in the ticket path, an OK without a rebuild
                                                    ' request ends with DialogResult OK and stops after
                                                    ' this report.
                                                    Me.DialogResult = DialogResult.OK
                                                    Return blnTeclaProcesada
                                                End If
                                            Else
                                                VInforme.Dispose()
                                            End If
                                        Else
                                            If vdDoc.drDiarioCaja("ConceptoId") = "TK" OrElse vdDoc.drDiarioCaja("ConceptoId") = "FC" _
                                            OrElse ((vdDoc.drDiarioCaja("ConceptoId") = "CD" OrElse vdDoc.drDiarioCaja("ConceptoId") = "SF" OrElse vdDoc.drDiarioCaja("ConceptoId") = "ID") AndAlso vdDoc.drDiarioCaja("CodigoZ") IsNot System.DBNull.Value) _
                                            OrElse (vdDoc.drDiarioCaja("ConceptoId") = "ID" AndAlso vdDoc.drDiarioCaja("CodigoZ") Is System.DBNull.Value AndAlso vdDoc.drDiarioCaja("Situacion") = "C") Then

                                                If XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteDocumento", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                                    Dim intSigno As Integer = 0
                                                    Dim blnResultado As Boolean
                                                    If vdDoc.drDiarioCaja("ConceptoId") = "CD" Then
                                                        blnResultado = Rutinas.GenerarImpresionDeclaracion(vdDoc.drDiarioCaja, False)
                                                    ElseIf vdDoc.drDiarioCaja("ConceptoId") = "SF" Then
                                                        blnResultado = Rutinas.GenerarImpresionSalidaFondos(vdDoc.drDiarioCaja, False)
                                                    ElseIf vdDoc.drDiarioCaja("ConceptoId") = "ID" Then
                                                        blnResultado = Rutinas.GenerarImpresionInicioDia(vdDoc.drDiarioCaja, False)
                                                    Else
                                                        blnResultado = Rutinas.GenerarImpresionTicket(vdDoc.drDiarioCaja, Me.intNumeroDeCaja, intSigno, Not blnNoExiste, Not blnNoExiste, True, False, False, False)
                                                    End If
                                                    If blnResultado Then
                                                        blnRecuperarTicket = Not blnNoExiste
                                                        intNumeroDeDocumento = vdDoc.drDiarioCaja("Ticket")
                                                        strTipoDeDocumento = vdDoc.drDiarioCaja("ConceptoId")
                                                        intCliente = vdDoc.drDiarioCaja("Cliente")
                                                        strFechaDoc = vdDoc.drDiarioCaja("Fecha")
                                                        intSignoTicket = intSigno
                                                        intCaja = Me.intNumeroDeCaja
                                                        strFormatoDeDocumento = vdDoc.drDiarioCaja("FormatoDocumento")
                                                        strSerie = vdDoc.drDiarioCaja("Serie")
                                                        Me.DialogResult = DialogResult.OK
                                                        Return blnTeclaProcesada
                                                    End If
                                                End If
                                            Else
                                                XtraMessageBox.Show(Aplicacion.CadenaTraducida("VisorInforme", "msg_NoExisteInforme", False), Aplicacion.CadenaTraducida("Generico", "msg_Error", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                            End If
                                        End If
                                        VInforme.Dispose()
                                    Next
                                End If
                            End If
                        End If
                    End If
                    ' Focus returns to the detail grid after every path through this key that did
                    ' not return early.
                    GridDetalle.Focus()
                End If

            ' Printing covers only the visible grid and is skipped when it has no data rows, so
            ' nothing prints from the search panel.
            Case Parametros.Navegacion.keyImprimir
                If pnlResumen.Visible Then
                    If Me.GridViewResumen.DataRowCount > 0 Then
                        ImprimirResumen()
                    End If
                Else
                    If pnlDetalle.Visible Then
                        If Me.GridViewDetalle.DataRowCount > 0 Then
                            ImprimirDetalle()
                        End If
                    End If
                End If

            Case Parametros.Navegacion.keyAceptar
                ' This acts only while the search panel is visible, which also limits keyCancelar,
                ' since that key calls this branch.
                If pnlBuscar.Visible Then
                    Try
                        Me.Top = 0
                        Me.Left = 0
                        Me.Width = lAnchoMaximizado
                        Me.Height = lAltoMaximizado
                        ' ValidaFormulario gates the whole update; when it fails, the filter
                        ' fields keep their previous values and the panels stay as they are.
                        If ValidaFormulario() Then
                            Me.dteFechaInicio = txtFechaInicio.EditValue
                            Me.dteFechaFin = txtFechaFin.EditValue
                            strConcepto = txtConcepto.Text
                            strNombre = txtNombre.Text
                            ' Text is converted implicitly into the numeric fields. A conversion
                            ' error, or any exception from the loading calls, is caught below and
                            ' shown with MsgBox; fields already assigned keep their new values and
                            ' the search panel stays visible.
                            intNumeroDeCaja = txtNumeroDeCaja.Text
                            intZ = txtZ.Text
                            intTicket = txtTicket.Text
                            lNumeroCliente = txtCliente.Text
                            lNumeroVendedor = txtVendedor.Text
                            ' The payment code is the text up to the ' - ' separator, trimmed. For
                            ' 'AB - Cash', InStr gives 3, Mid takes 'AB ' and Trim leaves 'AB'.
                            ' For the empty first entry InStr gives 0, so sFormaPago ends up
                            ' empty.
                            sFormaPago = Trim(Mid(cbFP.Text, 1, InStr(cbFP.Text, " - ")))
                            dImporte = txtImporte.Text
                            ' The summary, the detail and the ticket values are loaded in that
                            ' order from the fields just set, before the panel is chosen.
                            CargaGridResumen()
                            CargaGridDetalle()
                            CargarValoresTicket()
                            ' A ticket number above zero, or hidden totals, opens the detail grid;
                            ' otherwise the summary opens. For example, intTicket 0 with
                            ' TotalesInvisibles False shows the summary.
                            If intTicket > 0 OrElse TotalesInvisibles = True Then
                                pnlDetalle.Visible = True
                                pnlBuscar.Visible = False
                                pnlResumen.Visible = False
                                GridDetalle.Focus()
                            Else
                                pnlDetalle.Visible = False
                                pnlBuscar.Visible = False
                                pnlResumen.Visible = True
                                GridResumen.Focus()
                            End If
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If

            Case Parametros.Navegacion.keySalir
                ' Leaving with Cancel sets none of the document fields here.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyCancelar
                ' Resets the search editors to the date from Aplicacion.ObtenerFecha(False) for
                ' both limits, Aplicacion.intNumeroDeCaja, an empty concept and name, and zero Z
                ' and ticket, then reruns keyAceptar with BtCancelar as sender. Client, seller,
                ' amount and payment method keep their values, and the reload happens only if the
                ' search panel is visible.
                Me.txtFechaInicio.EditValue = Aplicacion.ObtenerFecha(False)
                Me.txtFechaFin.EditValue = Aplicacion.ObtenerFecha(False)
                Me.txtNumeroDeCaja.EditValue = Aplicacion.intNumeroDeCaja
                Me.txtConcepto.EditValue = ""
                Me.txtNombre.EditValue = ""
                Me.txtZ.EditValue = 0
                Me.txtTicket.EditValue = 0
                ProcesaTecla(BtCancelar, Parametros.Navegacion.keyAceptar)

            Case Else
                ' Keys not listed above return False.
                blnTeclaProcesada = False

        End Select

        Return blnTeclaProcesada
    End Function


End Class
