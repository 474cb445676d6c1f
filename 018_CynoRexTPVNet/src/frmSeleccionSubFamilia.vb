' Lets the user pick a subfamily of one family, either by typing its code or by clicking a button
' in BarraSubFamilias1. Return checks the typed code against the bar, stores it in Buffer and
' closes with OK; Escape cancels. In design mode, a click on a bar button opens a popup to edit
' the bar's rows, columns, button height, font, sort order and colour list. Those settings are
' saved through Aplicacion, copied into the shared SubFamilias.Formulario object, and then the bar
' is rebuilt. Callers set CodigoDeFamilia and DescripcionFamilia before the form loads, because
' Load reads both.
Imports CynoRex.TPV.Net.Parametros.Formularios
Imports CynoRex.TPV.Net.Helpers

Public Class frmSeleccionSubFamilia

#Region "Declaraciones"
    ''' <summary>
    ''' Last accepted subfamily code; when Return finds no match, the text box is reset to this
    ''' value.
    ''' </summary>
    Private strBuffer As String = ""
    Private strCodigoDeFamilia As String
    Private strDescripcionFamilia As String
    ''' <summary>
    ''' Working copy of the colour list shown in GCColores; its single "Colores" column is added
    ''' only in design mode during Load.
    ''' </summary>
    Private dttFamColores As New DataTable
    ''' <summary>
    ''' Button captured on a design-mode click, replayed later by BtClick_Click as a normal
    ''' selection.
    ''' </summary>
    Private btSubFamilia As BotonSubFamilia2 = Nothing
    ''' <summary>
    ''' One-shot flag that makes the next bar click act as a selection even in design mode;
    ''' BarraSubFamilias1_Click clears it once used.
    ''' </summary>
    Private blnActivadoClickSubFamilias As Boolean = False

#End Region
#Region "Propiedades"
    Public Property Buffer() As String
        Get
            Return strBuffer
        End Get
        Set(ByVal Value As String)
            strBuffer = Value
        End Set
    End Property
    Public Property CodigoDeFamilia() As String
        Get
            Return strCodigoDeFamilia
        End Get
        Set(ByVal Value As String)
            strCodigoDeFamilia = Value
        End Set
    End Property

    Public Property DescripcionFamilia() As String
        Get
            Return strDescripcionFamilia
        End Get
        Set(ByVal Value As String)
            strDescripcionFamilia = Value
        End Set
    End Property
#End Region
#Region "Metodos privados"
    Private Sub PreparaLayout()
        ' The translated caption is used as a format string with the family description as its
        ' first argument, so DescripcionFamilia must already be set.
        Me.Text = String.Format(Aplicacion.CadenaTraducida(Me.Name, "FormText", False), strDescripcionFamilia)
        pnbSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", "Esc", False, True, False)

        lbFilas.Text = Aplicacion.CadenaTraducida("Diseño", "Filas", False)
        lbColumnas.Text = Aplicacion.CadenaTraducida("Diseño", "Columnas", False)
        lbAlto.Text = Aplicacion.CadenaTraducida("Diseño", "Alto", False)
        lbFuente.Text = Aplicacion.CadenaTraducida("Diseño", "Fuente", False)
        lbColores.Text = Aplicacion.CadenaTraducida("Diseño", "Colores", False)
        btAceptar.Text = Aplicacion.CadenaTraducida("Generico", "pnbAceptar", False).ToUpper()
        btSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", False).ToUpper()
        ckDesc.Text = Aplicacion.CadenaTraducida("Diseño", "OrdenarxDes", False)

    End Sub
    ''' <summary>
    ''' Returns True only for Return and Escape, so KeyDown marks other keys unhandled. Setting
    ''' DialogResult closes a modally shown form. Existence is tested on Text, but Buffer receives
    ''' EditValue; on failure the previous Buffer is restored and selected for retyping.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim fRet As Boolean

        fRet = True

        Select Case Key
            Case Keys.Return
                'Analizar el texto -> código de la subfamilia
                If BarraSubFamilias1.Existe(txtSubFamilia.Text) Then
                    Buffer = CStr(txtSubFamilia.EditValue)
                    DialogResult = Windows.Forms.DialogResult.OK
                Else
                    txtSubFamilia.EditValue = Buffer
                    txtSubFamilia.SelectAll()
                    txtSubFamilia.Focus()
                End If
            Case Keys.Escape
                DialogResult = Windows.Forms.DialogResult.Cancel
            Case Else
                fRet = False
        End Select

        Return fRet

    End Function
#End Region

    Private Sub frmSeleccionSubFamilia_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The popup editor is kept hidden and only serves to host and show
        ' PopupContainerSubFamilias.
        PopupContainerEditSubFamilias.Visible = False
        PopupContainerEditSubFamilias.Properties.PopupControl = PopupContainerSubFamilias

        'Modo Diseño
        If Aplicacion.bEstadoModoDiseño Then
            ' Without design mode the colour table has no columns, so the popup code is meant to
            ' run only in design mode.
            dttFamColores.Columns.Add("Colores", GetType(Color))
        End If

        PreparaLayout()
        hr.Width = Me.ClientSize.Width - 8
        pnbSalir.Left = Me.ClientSize.Width - pnbSalir.Width - 4

        With BarraSubFamilias1
            .Top = hr.Top + 4
            .Left = hr.Left
            .Width = Me.ClientSize.Width - .Left - 4

            .ActualizaLayout()
        End With

        ' The text box starts empty and selected, so the first keystroke replaces it.
        txtSubFamilia.EditValue = ""
        txtSubFamilia.SelectAll()
        BarraSubFamilias1.CargarBarra(strCodigoDeFamilia)

    End Sub

    Private Sub frmSeleccionSubFamilia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    ''' <summary>
    ''' Any button click first writes its trimmed key into the text box, so the Return path in
    ''' ProcesaTecla validates that key.
    ''' </summary>
    Private Sub BarraSubFamilias1_Click(ByVal sender As Object, ByVal e As CynoRex.TPV.Net.BarraSubFamiliasEventArgs) Handles BarraSubFamilias1.Click
        txtSubFamilia.EditValue = Trim(e.PrimaryKey)

        'Modo diseño
        'Boton Subfamilia - Click Derecho del Mouse
        If Aplicacion.bEstadoModoDiseño AndAlso Not blnActivadoClickSubFamilias Then
            ' Design-mode path: the sender is kept for BtClick_Click, and the configuration popup
            ' is filled and shown at a fixed 233x381 size.
            btSubFamilia = CType(sender, BotonSubFamilia2)
            Dim ptPoint As Point
            Dim ptPoint2 As Point
            ptPoint = New Point(MousePosition.X, MousePosition.Y)
            ptPoint2 = Me.PointToClient(ptPoint)
            ptPoint2 = Me.PopupContainerEditSubFamilias.PointToClient(ptPoint2)
            CargarPopupSubFamilias(e.PrimaryKey)
            Me.PopupContainerSubFamilias.Height = 381
            Me.PopupContainerSubFamilias.Width = 233
            PopupContainerEditSubFamilias.ShowPopup()
        Else
            ' Normal path: behaves like pressing Return, which accepts the clicked key and closes
            ' the form.
            ProcesaTecla(sender, Keys.Return)

            If blnActivadoClickSubFamilias Then
                blnActivadoClickSubFamilias = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Focus is pushed back to the text box, so typing always goes there.
    ''' </summary>
    Private Sub BarraSubFamilias1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraSubFamilias1.Enter
        txtSubFamilia.Focus()

    End Sub

    ''' <summary>
    ''' Leaving the box validates like Return: a valid code closes the form, an invalid one is
    ''' reverted and refocused.
    ''' </summary>
    Private Sub txtSubFamilia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubFamilia.Leave
        ProcesaTecla(sender, Keys.Return)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    Private Sub frmSeleccionSubFamilia_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim intAnchoTecla As Integer
        Dim intAltoTecla As Integer

        ' Half the width to the right of the bar's current Left, truncated by Int. Example:
        ' ClientSize.Width 821 and Left 10 give 811 / 2 = 405.5, so 405. Left is read before being
        ' set to 10 below.
        intAnchoTecla = CInt(Int((Me.ClientSize.Width - BarraSubFamilias1.Left) / 2))
        ' The bar ends up 40 pixels shorter than hr.Top (hr.Top + 10 - 50), e.g. hr.Top 300 gives
        ' height 270.
        intAltoTecla = hr.Top + 10

        With BarraSubFamilias1
            .Top = 7
            .Left = 10
            .Width = intAnchoTecla
            .Height = intAltoTecla - 50

            .ActualizaLayout()
        End With

        'Modo diseño

        If Screen.PrimaryScreen.Bounds.Height > 600 AndAlso Screen.PrimaryScreen.Bounds.Width > 800 Then
            Me.CenterToScreen()
        Else
            If Me.Top = 0 Then
                Me.CenterToScreen()
            End If
        End If

    End Sub

#Region "Modo Diseño"

    ''' <summary>
    ''' Fills the popup controls from the live SubFamilias.Formulario values, then rebuilds the
    ''' colour table from the stored "BarraListaColores" parameter. The table is cleared first, so
    ''' edits dropped with btSalir are discarded here.
    ''' </summary>
    Private Sub CargarPopupSubFamilias(ByVal sSubFamilia As String)

        Dim drwSubFamilia As DataRow

        Dim intCont As Integer
        Dim intTotalConf As Integer
        Dim strListaColores As String = ""

        dttFamColores.Rows.Clear()

        'Barra Alternativa de Subfamilias
        SEFilas.Text = CStr(CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.intBarraFilas)
        SECol.Text = CStr(CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.intBarraColumnas)
        SEAlto.Text = CStr(CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.intBarraMaxAltoBoton)
        FEFuente.Text = CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.fntBarraFuente.Name
        cbsize.Text = CStr(CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.fntBarraFuente.Size)
        ckBold.Checked = CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.fntBarraFuente.Bold
        ckUsarColores.Checked = CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.blnBarraUsarColores
        ckDesc.Checked = CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.blnOrdenarPorDescripcion

        'Cargar la lista de colores 
        strListaColores = Aplicacion.ObtenerParametro("SubFamilias", "Formulario", "BarraListaColores")

        If strListaColores.Length > 0 Then
            ' A separator is appended only for counting; Token reads the unmodified list by
            ' 1-based index, matching the loop starting at 1.
            intTotalConf = TelviZa.Helpers.String.NumToken(strListaColores & ";", ";")
            For intCont = 1 To intTotalConf
                drwSubFamilia = dttFamColores.NewRow()
                ' Each token is a Win32 colour integer; CInt throws on a non-numeric token.
                drwSubFamilia("Colores") = ColorTranslator.FromWin32(CInt(TelviZa.Helpers.String.Token(strListaColores, intCont, ";")))
                dttFamColores.Rows.Add(drwSubFamilia)
            Next
        End If

        GCColores.DataSource = dttFamColores

    End Sub

    ''' <summary>
    ''' Joins the table's colours in row order into a semicolon list with no trailing separator (red
    ''' then lime gives "255;65280"). Each setting is persisted, then the same values are put into
    ''' the shared object so the bar uses them at once. Finally the popup closes and the bar
    ''' reloads.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        Dim intCont As Integer
        Dim strListaColores As String = ""

        For intCont = 0 To dttFamColores.Rows.Count - 1
            If strListaColores <> "" Then
                strListaColores = strListaColores & ";"
            End If
            strListaColores = strListaColores & ColorTranslator.ToWin32(dttFamColores.Rows(intCont)("Colores"))
        Next
        'Guardar la configuración ES
        Aplicacion.TPVParametrosAlternativosGuarda("SubFamilias", "Formulario", "BarraFilas", SEFilas.Text)
        Aplicacion.TPVParametrosAlternativosGuarda("SubFamilias", "Formulario", "BarraColumnas", SECol.Text)
        Aplicacion.TPVParametrosAlternativosGuarda("SubFamilias", "Formulario", "BarraMaxAltoBoton", SEAlto.Text)
        ' The font is stored as "name;size;Bold" or "name;size;Regular", the same string later
        ' parsed by StrFont2Font.
        Aplicacion.TPVParametrosAlternativosGuarda("SubFamilias", "Formulario", "BarraFuente", FEFuente.Text & ";" & cbsize.Text & ";" & IIf(ckBold.Checked, "Bold", "Regular"))
        Aplicacion.TPVParametrosAlternativosGuarda("SubFamilias", "Formulario", "BarraUsarColores", ckUsarColores.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("SubFamilias", "Formulario", "OrdenarPorDescripcion", ckDesc.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("SubFamilias", "Formulario", "BarraListaColores", strListaColores)


        'Asignar los nuevos valores al objeto de configuración 
        CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.intBarraColumnas = CInt(SECol.Text)
        CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.intBarraFilas = CInt(SEFilas.Text)
        CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.fntBarraFuente = Parametros.[Shared].StrFont2Font(CStr(FEFuente.Text & ";" & cbsize.Text & ";" & IIf(ckBold.Checked, "Bold", "Regular")))
        CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.intBarraMaxAltoBoton = CInt(SEAlto.Text)
        CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.blnBarraUsarColores = ckUsarColores.Checked
        CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.blnOrdenarPorDescripcion = ckDesc.Checked
        Dim strColor As String
        Dim intTokens As Integer
        Dim intContador As Integer

        'Cargar la lista de colores
        CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.arlBarraListaColores = New ArrayList
        If CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.blnBarraUsarColores Then
            If strListaColores.Length > 0 Then
                intTokens = TelviZa.Helpers.String.NumToken(strListaColores & ";", ";")
                For intContador = 1 To intTokens
                    strColor = TelviZa.Helpers.String.Token(strListaColores, intContador, ";")
                    CynoRex.TPV.Net.Parametros.SubFamilias.Formulario.arlBarraListaColores.Add(ColorTranslator.FromWin32(CInt(strColor)))

                Next


            End If
        End If

        'Cerrar el PopupControl de Subfamilias
        PopupContainerEditSubFamilias.ClosePopup()

        'Llamar a la barra de subfamilias
        BarraSubFamilias1.Reinicializar()
        ' Reinicializar runs before layout and reload, so the new rows, columns and font take
        ' effect on the rebuilt buttons.
        BarraSubFamilias1.ActualizaLayout()
        BarraSubFamilias1.CargarBarra(CodigoDeFamilia)
    End Sub

    Private Sub btSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSalir.Click
        ' Closes the popup without saving; pending colour edits are discarded the next time the
        ' popup is filled.
        PopupContainerEditSubFamilias.ClosePopup()
    End Sub


    ''' <summary>
    ''' Records an audit entry, then launches ERP task "715" with a key that depends on the
    ''' parameter origin. "G" sends "PAR#0#0#SubFamilias#Formulario", "T" sends
    ''' "PAR#SubFamilias#Formulario", and "C" inserts the store and till numbers (3 and 2 give
    ''' "PAR#3#2#SubFamilias#Formulario"). Any other origin launches nothing.
    ''' </summary>
    Private Sub HPSubFamilia_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HPSubFamilia.OpenLink

        Dim strClave As String
        Dim strOrigen As String

        'Llamar a Tarea ERP 715 (Configuración)
        strClave = "SubFamilias#Formulario"

        'Control de Auditorías
        Helpers.DAL.Rutinas.GrabarAuditoria("TPVPARAMETROS", "Acceso a configuración", "TPVNET", "Sesión")
        strOrigen = Aplicacion.OrigenParametros()
        Select Case strOrigen
            Case "G"
                Aplicacion.LanzaTareaERP("715", "PAR#0#0#" & strClave)
            Case "T"
                Aplicacion.LanzaTareaERP("715", "PAR#" & strClave)
            Case "C"
                Aplicacion.LanzaTareaERP("715", "PAR#" & CStr(Aplicacion.intNumeroDeTienda & "#" & Aplicacion.intNumeroDeCaja & "#" & strClave))

        End Select


    End Sub

    Private Sub GVColores_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GVColores.RowStyle
        Dim objException As Exception

        Try

            ' Paints each grid row with its own colour; a failing row is ignored so the rest of
            ' the grid still draws.
            e.Appearance.BackColor = GVColores.GetRowCellValue(e.RowHandle, "Colores")


        Catch objException

        End Try
    End Sub

    Private Sub btDelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelColor.Click
        Dim objrow As DataRow
        For Each objrow In dttFamColores.Rows
            ' Removes the first row whose colour equals the focused row's colour, so with
            ' duplicates it may not be the focused row. Exit For stops the loop right after the
            ' removal changes the row collection.
            If objrow("Colores") = GVColores.GetRowCellValue(GVColores.FocusedRowHandle, "Colores") Then
                dttFamColores.Rows.Remove(objrow)
                Exit For
            End If
        Next
    End Sub

    Private Sub btAddColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddColor.Click
        Dim drwColorNuevo As DataRow

        drwColorNuevo = dttFamColores.NewRow()
        ' Duplicates are allowed; AcceptChanges marks the new row as unchanged.
        drwColorNuevo("Colores") = CEColor.Color
        dttFamColores.Rows.Add(drwColorNuevo)
        drwColorNuevo.AcceptChanges()

    End Sub

#End Region

    Private Sub BtClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtClick.Click
        Dim e1 As BarraSubFamiliasEventArgs

        ' Replays a bar click with the code now in the text box. The flag set next makes
        ' BarraSubFamilias1_Click take the selection path instead of reopening the popup. The
        ' sender is the button captured earlier, or Nothing if no design-mode click has happened.
        e1 = New BarraSubFamiliasEventArgs(CStr(txtSubFamilia.EditValue))
        blnActivadoClickSubFamilias = True
        BarraSubFamilias1_Click(btSubFamilia, e1)

        PopupContainerEditSubFamilias.ClosePopup()


    End Sub


End Class
