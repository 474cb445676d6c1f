' Supports the customer form: it suggests a loyalty card number, edits the list display settings
' in a popup, tidies typed text when a field loses focus, opens an on-screen keyboard on touch
' screens and resolves two related extra fields. A card number is derived from the highest stored
' card and padded with the configured prefix and length. Grid settings flow from Parametros into
' the popup controls; on accept they are saved through TPVParametrosAlternativosGuarda, copied
' back into Parametros and applied to GridView. The related fields hold text as "key -
' description", built either from typed text or from a search, using the table named in Empresa
' and ObtenerQueryRelacionado.
Option Strict Off
Option Explicit On
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports TelviZa.Win
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.MaestroClientes
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Imports CynoRex.TPV.Net.Extras

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Windows Form Designer generated code "
#End Region

#Region "Variables Públicas"
    ''' <summary>
    ''' Suggests the next card number in txtTarjeta without saving it. The highest stored card plus
    ''' one is kept when it is at least as long as that card; otherwise, or when no card exists, the
    ''' number is rebuilt as prefix, zero padding and digits.
    ''' </summary>
    Private Sub btGenerarTarjeta_Click(sender As Object, e As EventArgs) Handles btGenerarTarjeta.Click
        Dim dt As DataTable
        Dim strPrefijo As String = ""
        Dim intLongitud As Integer
        Dim strSqlMax As String
        Dim strUltimoAutoIncrementable As String = ""
        Dim intRestoLongitud As Integer
        Try
            ' The longest card, and the highest of those, is the highest number. With no card
            ' there is no row, and the number is built from the prefix alone.
            strSqlMax = "SELECT TOP (1) TarjetaFidelizacion FROM Clientes WHERE TarjetaFidelizacion IS NOT NULL AND TarjetaFidelizacion<>'' " & _
            " ORDER BY LEN(TarjetaFidelizacion) DESC, TarjetaFidelizacion DESC"
            dt = ExecuteSQL2DT(strSqlMax, False, True)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                ' Under late binding the stored card is compared and incremented as a number, so
                ' leading zeros drop: "0000123" becomes "124", three digits shorter, and falls
                ' through to padding, while "999" becomes "1000" and is kept.
                If dt.Rows(0).Item("TarjetaFidelizacion") > 0 Then
                    strUltimoAutoIncrementable = dt.Rows(0).Item("TarjetaFidelizacion") + 1
                    txtTarjeta.Text = strUltimoAutoIncrementable
                    If strUltimoAutoIncrementable.Length >= dt.Rows(0).Item("TarjetaFidelizacion").ToString.Length Then
                        Exit Sub
                    End If
                End If
            End If

            ' The first prefix takes precedence over the second; with neither set the prefix stays
            ' empty.
            If Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta <> "" Then
                strPrefijo = Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta
                If strPrefijo = "" Then strPrefijo = "123"
            ElseIf Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta2 <> "" Then
                strPrefijo = Parametros.LectorTarjetas.Fidelizacion.strPrefijoTarjeta2
                If strPrefijo = "" Then strPrefijo = "123"
            End If

            ' Without a configured length intLongitud stays 0, so intRestoLongitud comes out
            ' negative and no padding is added.
            If Parametros.LectorTarjetas.Fidelizacion.intLongTarjeta > 0 Then
                intLongitud = Parametros.LectorTarjetas.Fidelizacion.intLongTarjeta
                If intLongitud = 0 Then intLongitud = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LongitudMaxTienda") + strPrefijo.Length
            End If
            ' Worked example: prefix "99", length 10 and number "124" give 10 - 2 - 3 = 5, so the
            ' card becomes "9900000124"; with no stored card the same settings give "99" followed
            ' by eight zeros.
            intRestoLongitud = intLongitud - strPrefijo.Length - strUltimoAutoIncrementable.Length

            If intRestoLongitud > 0 Then
                ' Padding the one-character "0" on the left with zeros yields a run of exactly
                ' intRestoLongitud zeros.
                strUltimoAutoIncrementable = strPrefijo & "0".ToString().PadLeft(intRestoLongitud, CChar("0")) & strUltimoAutoIncrementable
            End If

            ' When no padding applies this shows the bare incremented number, or an empty string
            ' if no card was found.
            txtTarjeta.Text = strUltimoAutoIncrementable
        Catch ex As Exception
            ' A failed query or a stored card that cannot be read as a number clears the field
            ' instead of leaving a partial value.
            txtTarjeta.Text = ""
            MsgBox("Error obteniendo número de tarjeta: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the current list settings from Parametros into the popup controls; BtGridAceptar_Click
    ''' writes these same controls back.
    ''' </summary>
    Private Sub CargarPopupGridClientes()
        FEGridCab.Text = Parametros.Clientes.Formulario.fntFuenteCabeceraLista.Name
        cbGridSizeCab.Text = Parametros.Clientes.Formulario.fntFuenteCabeceraLista.Size
        ckGridBoldCab.Checked = Parametros.Clientes.Formulario.fntFuenteCabeceraLista.Bold
        FEGridLin.Text = Parametros.Clientes.Formulario.fntFuenteLineasLista.Name
        cbGridSizeLin.Text = Parametros.Clientes.Formulario.fntFuenteLineasLista.Size
        ckGridBoldLin.Checked = Parametros.Clientes.Formulario.fntFuenteLineasLista.Bold
        ckGridFoco.Checked = Parametros.Clientes.Formulario.blnFocoEnFiltro
        ckOrdenar.Checked = Parametros.Clientes.Formulario.blnOrdenarPorNombre
        ckRefresco.Checked = Parametros.Clientes.Formulario.blnRefrescarAutomaticamente
        ckGridAceptar.Checked = Parametros.Clientes.Formulario.blnAceptarConDobleClick
    End Sub

    ''' <summary>
    ''' Persists each list setting, then updates the in-memory Parametros and applies the fonts to
    ''' GridView, so the change shows at once and survives a restart.
    ''' </summary>
    Private Sub BtGridAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGridAceptar.Click
        Call Aplicacion.TPVParametrosAlternativosGuarda("Clientes", "Formulario", "FocoEnFiltro", ckGridFoco.Checked)
        Call Aplicacion.TPVParametrosAlternativosGuarda("Clientes", "Formulario", "OrdenarPorNombre", ckOrdenar.Checked)
        Call Aplicacion.TPVParametrosAlternativosGuarda("Clientes", "Formulario", "RefrescarAutomaticamente", ckRefresco.Checked)
        ' Fonts are stored as "name;size;Bold" or "name;size;Regular", the form StrFont2Font reads
        ' back below.
        Call Aplicacion.TPVParametrosAlternativosGuarda("Clientes", "Formulario", "FuenteCabeceraLista", FEGridCab.Text & ";" & cbGridSizeCab.Text & ";" & IIf(ckGridBoldCab.Checked, "Bold", "Regular"))
        Call Aplicacion.TPVParametrosAlternativosGuarda("Clientes", "Formulario", "FuenteLineasLista", FEGridLin.Text & ";" & cbGridSizeLin.Text & ";" & IIf(ckGridBoldLin.Checked, "Bold", "Regular"))
        Call Aplicacion.TPVParametrosAlternativosGuarda("Clientes", "Formulario", "AceptarConDobleClick", ckGridAceptar.Checked)

        ' Building the live font from the same string that was saved keeps the displayed font and
        ' the stored one identical.
        Parametros.Clientes.Formulario.fntFuenteCabeceraLista = Parametros.Shared.StrFont2Font(FEGridCab.Text & ";" & cbGridSizeCab.Text & ";" & IIf(ckGridBoldCab.Checked, "Bold", "Regular"))
        Parametros.Clientes.Formulario.fntFuenteLineasLista = Parametros.Shared.StrFont2Font(FEGridLin.Text & ";" & cbGridSizeLin.Text & ";" & IIf(ckGridBoldLin.Checked, "Bold", "Regular"))
        Parametros.Clientes.Formulario.blnFocoEnFiltro = ckGridFoco.Checked
        Parametros.Clientes.Formulario.blnOrdenarPorNombre = ckOrdenar.Checked
        Parametros.Clientes.Formulario.blnRefrescarAutomaticamente = ckRefresco.Checked
        Parametros.Clientes.Formulario.blnAceptarConDobleClick = ckGridAceptar.Checked
        PopupEditGrid.ClosePopup()
        ' The header font is used for both group rows and column headers; the lines font covers
        ' data rows.
        Call TelviZa.Win.Helpers.Grid.SetFont(GridView, TelviZa.Win.Helpers.GridSection.GroupRow, Parametros.Clientes.Formulario.fntFuenteCabeceraLista)
        Call TelviZa.Win.Helpers.Grid.SetFont(GridView, TelviZa.Win.Helpers.GridSection.Rows, Parametros.Clientes.Formulario.fntFuenteLineasLista)
        Call TelviZa.Win.Helpers.Grid.SetFont(GridView, TelviZa.Win.Helpers.GridSection.Columns, Parametros.Clientes.Formulario.fntFuenteCabeceraLista)
        ' The manual refresh button is only needed when automatic refresh is off.
        BtRefrescar.Visible = (Not Parametros.Clientes.Formulario.blnRefrescarAutomaticamente)
    End Sub

    Private Sub BtGridSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtGridSalir.Click
        Me.PopupEditGrid.ClosePopup()
    End Sub

    ''' <summary>
    ''' Opens the parameter screen for this form through ERP task 715, recording the access in the
    ''' audit first.
    ''' </summary>
    Private Sub HPConfAvClientes_OpenLink(sender As Object, e As OpenLinkEventArgs) Handles HPConfAvClientes.OpenLink
        Dim strHotOpcion As String
        Dim strPantalla As String = "Clientes#Formulario"

        GrabarAuditoria("TPVPARAMETROS", "Acceso a configuración", "TPVNET", "Sesión")
        strHotOpcion = Aplicacion.OrigenParametros

        ' Only origins "G", "T" and "C" launch the task; the argument always ends with the screen
        ' key, preceded by "PAR#0#0#", by "PAR#" alone, or by the shop and till numbers. Any other
        ' origin records the audit and does nothing else.
        If strHotOpcion = "G" Then
            Aplicacion.LanzaTareaERP("715", "PAR#0#0#" & strPantalla)
        ElseIf strHotOpcion = "T" Then
            Aplicacion.LanzaTareaERP("715", "PAR#" & strPantalla)
        ElseIf strHotOpcion = "C" Then
            Aplicacion.LanzaTareaERP("715", "PAR#" & Aplicacion.intNumeroDeTienda & "#" & Aplicacion.intNumeroDeCaja & "#" & strPantalla)
        End If
    End Sub

    ''' <summary>
    ''' Upper-cases the first character of each space-separated word and leaves the rest untouched,
    ''' so "de la CRUZ" becomes "De La CRUZ".
    ''' </summary>
    Private Function ConvertirMayusculas(ByVal sTexto As String) As String
        Dim i As Integer
        Dim sSTR As String
        Dim stTextoOriginal() As String

        sSTR = ""
        stTextoOriginal = Split(sTexto, " ")
        For i = 0 To stTextoOriginal.Length - 1
            ' Doubled spaces give empty pieces, for which Mid returns an empty string, so inner
            ' spacing is kept; the trailing space added here is removed by Trim below, along with
            ' any leading or trailing spaces.
            sSTR = sSTR & Mid(stTextoOriginal(i), 1, 1).ToUpper & Mid(stTextoOriginal(i), 2) & " "
        Next i
        ConvertirMayusculas = Trim(sSTR)

    End Function

    ''' <summary>
    ''' The capitalising handlers act only while MostrarFicha is off, so text shown in that mode is
    ''' not altered.
    ''' </summary>
    Private Sub txtNombreFicha_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNombreFicha.LostFocus
        If Not Me.MostrarFicha Then txtNombreFicha.Text = ConvertirMayusculas(txtNombreFicha.Text)
    End Sub

    Private Sub txtRazonSocialFicha_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRazonSocialFicha.LostFocus
        If Not Me.MostrarFicha Then txtRazonSocialFicha.Text = ConvertirMayusculas(txtRazonSocialFicha.Text)
    End Sub

    Private Sub txtDomicilioFicha_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDomicilioFicha.LostFocus
        If Not Me.MostrarFicha Then
            ' The address is capitalised and then cut to its first 50 characters.
            txtDomicilioFicha.Text = Mid(ConvertirMayusculas(txtDomicilioFicha.Text), 1, 50)
        End If
    End Sub

    Private Sub txtPoblacionFicha_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPoblacionFicha.LostFocus
        If Not Me.MostrarFicha Then txtPoblacionFicha.Text = ConvertirMayusculas(txtPoblacionFicha.Text)
    End Sub

    Private Sub txtCodigoPostalFicha_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCodigoPostalFicha.LostFocus
        Dim strNombreDeLaPoblacion As String

        ' The town is looked up only when a postcode is given and the town is still blank, so a
        ' town typed by hand is never replaced.
        If Not Me.MostrarFicha Then
            If txtCodigoPostalFicha.Text <> "" AndAlso txtPoblacionFicha.Text = "" Then
                ' Single quotes are doubled so a postcode containing one still forms a valid
                ' literal.
                strNombreDeLaPoblacion = ExecuteSQLScalar("SELECT NombreDeLaPoblacion FROM Poblaciones WHERE CodigoPostal='" & Replace(txtCodigoPostalFicha.Text, "'", "''") & "'", True)
                txtPoblacionFicha.Text = strNombreDeLaPoblacion
            End If
        End If
    End Sub

    Private Sub txtApellidos_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtApellidos.LostFocus
        If Not Me.MostrarFicha Then txtApellidos.Text = ConvertirMayusculas(txtApellidos.Text)
    End Sub

    Private Sub txtPuerta_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPuerta.LostFocus
        If Not Me.MostrarFicha Then txtPuerta.Text = ConvertirMayusculas(txtPuerta.Text)
    End Sub

    Private Sub txtNumero_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumero.LostFocus
        If Not Me.MostrarFicha Then txtNumero.Text = ConvertirMayusculas(txtNumero.Text)
    End Sub

    ''' <summary>
    ''' Leaving either related field resolves what was typed into the "key - description" form.
    ''' </summary>
    Private Sub txRel1_LostFocus(sender As Object, e As EventArgs) Handles txRel1.LostFocus
        ValidarExtraRelacionado1()
    End Sub
    Private Sub txRel2_LostFocus(sender As Object, e As EventArgs) Handles txRel2.LostFocus
        ValidarExtraRelacionado2()
    End Sub

#End Region

#Region "Botones de Teclados Emergentes"

    ''' <summary>
    ''' One handler serves every listed text box; the sender is cast back to find which control was
    ''' clicked.
    ''' </summary>
    Private Sub txtCodigoDeClienteBusqueda_Click(sender As Object, e As EventArgs) Handles txtTelefono1Busqueda.Click, txtNombreBusqueda.Click, _
                                                                    txtNIFBusqueda.Click, txtCodigoDeClienteBusqueda.Click, txtFaxFicha.Click, _
                                                                    txtTelefono2Ficha.Click, txtRazonSocialFicha.Click, txtCodigoPostalFicha.Click, _
                                                                    txtPoblacionFicha.Click, txtDomicilioFicha.Click, txtNIFFicha.Click, txtTelefono1Ficha.Click, _
                                                                    txtNombreFicha.Click, txtEmail1Ficha.Click, txtEmail2Ficha.Click, txtTarjeta.Click, _
                                                                    txtPuerta.Click, txtNumero.Click, txtApellidos.Click, txtAsociadoBusqueda.Click, _
                                                                    txNombreEx2.Click, txNombreEx1.Click, txNombre3.Click, txNombre2.Click, txNombre1.Click, _
                                                                    txRel2.Click, txRel1.Click
        Dim tx As WiCTextEdit

        tx = CType(sender, WiCTextEdit)
        ' The keyboard opens only on touch screens and for editable controls.
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso Not tx.Properties.ReadOnly Then
            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AutonumeracionClientes") AndAlso tx.Name = "txtCodigoDeClienteFicha" Then Exit Sub
            ' The keyboard is positioned from frmVentas and limited to the control's MaxLength;
            ' its caption comes from the control's Tag.
            Dim FormTeclado As New frmTecladoEmergente(tx.Text)
            With FormTeclado
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = tx.Tag
                .NumeroCaracteresMax = tx.Properties.MaxLength
                ' The text is replaced only when the keyboard is confirmed, so cancelling keeps
                ' the original value.
                If .ShowDialog(Me) = DialogResult.OK Then tx.Text = .Buffer
                ' A form shown with ShowDialog is not disposed on closing, so it is disposed here.
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same keyboard flow for the memo controls, without a length limit.
    ''' </summary>
    Private Sub txtNotasFicha_Click(sender As Object, e As EventArgs) Handles txtNotasFicha.Click, meObs2.Click, meObs1.Click, meObs3.Click
        Dim tx As WiCMemoEdit

        tx = CType(sender, WiCMemoEdit)
        If Parametros.General.Configuracion.blnPantallaTactil AndAlso Not tx.Properties.ReadOnly Then
            Dim FormTeclado As New frmTecladoEmergente(tx.Text)
            With FormTeclado
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = tx.Tag
                If .ShowDialog(Me) = DialogResult.OK Then tx.Text = .Buffer
                .Dispose()
            End With
        End If
    End Sub

#End Region

#Region "ExtrasRelacionados"

    ''' <summary>
    ''' Turns typed text into "key - description" by matching it against the key column first and
    ''' then the description column of the table named in
    ''' Empresa.TablaClientesExtendidoRelacionado1. Example: "MAD" matching a key row becomes "MAD -
    ''' Madrid"; text that matches nothing, or a missing table name, clears the field.
    ''' </summary>
    Private Sub ValidarExtraRelacionado1()
        If Me.txRel1.Text.Length > 0 Then
            Dim strBuffer As String = Me.txRel1.Text
            ' Text already containing " - " counts as resolved and is left as is, so leaving the
            ' field again does not search a second time.
            If InStr(strBuffer, " - ") = 0 Then
                'Se busca por codigo y por descripcion
                Dim dt As DataTable
                Dim strsql As String
                Dim queryparam As String
                Dim data As DataTable
                Dim scampo() As String = Nothing 'Clave y Descripcion

                strsql = "SELECT TablaClientesExtendidoRelacionado1 FROM Empresa"
                dt = ExecuteSQL2DT(strsql, False, True)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 AndAlso dt.Rows(0).Item("TablaClientesExtendidoRelacionado1") IsNot DBNull.Value _
                    AndAlso dt.Rows(0).Item("TablaClientesExtendidoRelacionado1") <> "" Then
                    queryparam = ObtenerQueryRelacionado(dt.Rows(0).Item("TablaClientesExtendidoRelacionado1"), scampo)
                    ' scampo(0) is the key column and scampo(1) the description column, as split
                    ' out by ObtenerQueryRelacionado.
                    strsql = queryparam + " WHERE " + scampo(0) + "='" + Replace(strBuffer, "'", "''") + "'" 'Busqueda directa por codigo
                    data = ExecuteSQL2DT(strsql, False, True)
                    If data Is Nothing OrElse data.Rows.Count = 0 Then
                        strsql = queryparam + " WHERE " + scampo(1) + "='" + Replace(strBuffer, "'", "''") + "'" 'Busqueda directa por descripcion
                        data = ExecuteSQL2DT(strsql, False, True)
                    End If
                    If Not data Is Nothing AndAlso data.Rows.Count > 0 Then
                        ' Columns 0 and 1 are the first two fields of the select list, that is the
                        ' key and description; only the first matching row is used.
                        Me.txRel1.Text = data.Rows(0).Item(0) & " - " & data.Rows(0).Item(1)
                    Else
                        Me.txRel1.Text = ""
                    End If
                Else
                    Me.txRel1.Text = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors ValidarExtraRelacionado1 for txRel2, reading the table name from
    ''' TablaClientesExtendidoRelacionado2.
    ''' </summary>
    Private Sub ValidarExtraRelacionado2()
        If Me.txRel2.Text.Length > 0 Then
            Dim strBuffer As String = Me.txRel2.Text
            If InStr(strBuffer, " - ") = 0 Then
                Dim dt As DataTable
                Dim strsql As String
                Dim queryparam As String
                Dim data As DataTable
                Dim scampo() As String = Nothing 'Clave y Descripcion

                strsql = "SELECT TablaClientesExtendidoRelacionado2 FROM Empresa"
                dt = ExecuteSQL2DT(strsql, False, True)
                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 AndAlso dt.Rows(0).Item("TablaClientesExtendidoRelacionado2") IsNot DBNull.Value _
                    AndAlso dt.Rows(0).Item("TablaClientesExtendidoRelacionado2") <> "" Then
                    queryparam = ObtenerQueryRelacionado(dt.Rows(0).Item("TablaClientesExtendidoRelacionado2"), scampo)
                    strsql = queryparam + " WHERE " + scampo(0) + "='" + Replace(strBuffer, "'", "''") + "'" 'Busqueda directa por codigo
                    data = ExecuteSQL2DT(strsql, False, True)
                    If data Is Nothing OrElse data.Rows.Count = 0 Then
                        strsql = queryparam + " WHERE " + scampo(1) + "='" + Replace(strBuffer, "'", "''") + "'" 'Busqueda directa por descripcion
                        data = ExecuteSQL2DT(strsql, False, True)
                    End If
                    If Not data Is Nothing AndAlso data.Rows.Count > 0 Then
                        Me.txRel2.Text = data.Rows(0).Item(0) & " - " & data.Rows(0).Item(1)
                    Else
                        Me.txRel2.Text = ""
                    End If
                Else
                    Me.txRel2.Text = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills txRel1 from Buscadora using the related table's query and key column; a non-empty
    ''' result is taken as the key and its description is then read separately and appended.
    ''' </summary>
    Private Sub PiLupaRel1_Click(sender As Object, e As EventArgs) Handles PiLupaRel1.Click
        Dim dt As DataTable
        Dim strsql As String
        Dim queryparam As String
        Dim data As String
        Dim scampo() As String = Nothing 'Clave y Descripcion

        strsql = "SELECT TablaClientesExtendidoRelacionado1 FROM Empresa"
        dt = ExecuteSQL2DT(strsql, False, True)
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 AndAlso dt.Rows(0).Item("TablaClientesExtendidoRelacionado1") IsNot DBNull.Value Then
            queryparam = ObtenerQueryRelacionado(dt.Rows(0).Item("TablaClientesExtendidoRelacionado1"), scampo)
            ' An empty query means ObtenerQueryRelacionado failed, so no search is attempted.
            If queryparam.Length > 0 Then
                data = Buscadora(queryparam, scampo(0), "ExtrasRelacionado", False)
                If Not data Is Nothing AndAlso data.Length > 0 Then
                    Me.txRel1.Text = data
                    If Me.txRel1.Text.Length > 0 Then
                        ' Appending " - " and the description yields the form that
                        ' ValidarExtraRelacionado1 treats as resolved.
                        Me.txRel1.Text &= " - " & ExecuteSQLScalar("SELECT " & scampo(1) & " FROM " & dt.Rows(0).Item("TablaClientesExtendidoRelacionado1") & " WHERE " & scampo(0) & "='" & Replace(Me.txRel1.Text, "'", "''") & "'", True) 'Se anade la descripcion
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors PiLupaRel1_Click for txRel2 and the second related table.
    ''' </summary>
    Private Sub PiLupaRel2_Click(sender As Object, e As EventArgs) Handles PiLupaRel2.Click
        Dim dt As DataTable
        Dim strsql As String
        Dim queryparam As String
        Dim data As String
        Dim scampo() As String = Nothing 'Clave y Descripcion

        strsql = "SELECT TablaClientesExtendidoRelacionado2 FROM Empresa"
        dt = ExecuteSQL2DT(strsql, False, True)
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 AndAlso dt.Rows(0).Item("TablaClientesExtendidoRelacionado2") IsNot DBNull.Value Then
            queryparam = ObtenerQueryRelacionado(dt.Rows(0).Item("TablaClientesExtendidoRelacionado2"), scampo)
            If queryparam.Length > 0 Then
                data = Buscadora(queryparam, scampo(0), "ExtrasRelacionado", False)
                If Not data Is Nothing AndAlso data.Length > 0 Then
                    Me.txRel2.Text = data
                    If Me.txRel2.Text.Length > 0 Then
                        Me.txRel2.Text &= " - " & ExecuteSQLScalar("SELECT " & scampo(1) & " FROM " & dt.Rows(0).Item("TablaClientesExtendidoRelacionado2") & " WHERE " & scampo(0) & "='" & Replace(Me.txRel2.Text, "'", "''") & "'", True) 'Se anade la descripcion
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds "SELECT fields FROM table" for a related table and returns the field names through
    ''' scampos by reference. Example: fields "Codigo,Descripcion" and table "Zonas" give "SELECT
    ''' Codigo,Descripcion FROM Zonas" and scampos {"Codigo","Descripcion"}.
    ''' </summary>
    Private Function ObtenerQueryRelacionado(sTabla As String, ByRef scampos() As String) As String
        Dim result As String
        Try
            Dim squery As String = ListaCamposRelacionados(sTabla)
            ' Splitting on commas puts the key first and the description second, as callers index
            ' them; any exception returns an empty query and leaves scampos as it was passed in.
            scampos = Split(squery, ",")
            result = "SELECT " + squery + " FROM " + sTabla
        Catch ex As Exception
            result = ""
        End Try
        Return result
    End Function

#End Region

End Class
