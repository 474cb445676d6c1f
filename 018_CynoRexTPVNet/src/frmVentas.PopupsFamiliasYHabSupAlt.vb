' Handles the Accept and action buttons of two configuration popups on the sales form. One popup
' edits the family or article button bar, and the other edits the habitual, supplement or
' alternative bar. Each Accept handler joins the colour rows of the shared table dttFamColores
' into one string. It then writes every setting through TPVParametrosAlternativosGuarda under a
' section, group and key, closes its popup and calls RefrescarPantalla. bPopupDeFamilias chooses
' between the Familias and Articulos groups, and sHabSupAlt chooses among the three other groups.
' Per-button design settings are saved through GuardarConfiguracion, or the row held in
' dttTPVFamConf is deleted.
Imports System.Data.SqlClient
Imports CynoRex.TransferencianetDB.clsServidorVisual
Imports CynoRex.Win.Helpers
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports System.Drawing.Layout
Imports System.Math
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "DATOS"

#Region "ConfiguracionPopupDeFamilias"
    ''' <summary>
    ''' Saves the family/article popup. Every setting is written first, then the popup is closed and
    ''' the screen refreshed. Any exception, such as CDbl failing on non-numeric spinner text, jumps
    ''' to the Catch and skips the close and refresh. The popup then stays open and a message box
    ''' shows the error.
    ''' </summary>
    Private Sub BtFamAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFamAceptar.Click
        Dim iColor As Color
        Dim iInd As Integer
        Dim sColores, sBotSel, sHex As String
        Try

            sColores = ""
            ' Each colour is stored as its Win32 integer (red + green*256 + blue*65536) and the
            ' values are joined with ";". Pure red gives 255 and pure blue 16711680. An empty
            ' colour table saves an empty string; colours deleted in the popup are skipped.
            For iInd = 0 To dttFamColores.Rows.Count - 1
                If dttFamColores.Rows(iInd).RowState = DataRowState.Deleted Then Continue For
                If sColores <> "" Then
                    sColores = sColores & ";"
                End If
                sColores = sColores & CStr(ColorTranslator.ToWin32(CType(dttFamColores.Rows(iInd).Item("Colores"), Color)))

            Next
            ' bPopupDeFamilias picks the group name. The article branch also saves price and stock
            ' visibility and the background flag, and it updates the habitual-article list.
            If bPopupDeFamilias Then
                'Guardar Familias como configuración
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraFilas", IIf(CDbl(SEFamFilas.Text) = 0, 1, SEFamFilas.Text))
                ' As with rows, a column count of zero is stored as 1, and any other value is
                ' stored as the text in the spinner. IIf evaluates both branches, so the text must
                ' convert to a number.
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraColumnas", IIf(CDbl(SEFamCol.Text) = 0, 1, SEFamCol.Text))
                ' SEFamTam.Text is compared with 0 by implicit conversion, so a zero button height
                ' is saved as 1.
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraMaxAltoBoton", IIf(Me.SEFamTam.Text = 0, 1, Me.SEFamTam.Text))
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraMostrarImagen", ckFamImagen.Checked)
                ' The font is stored as one string "name;size;style", where style is either "Bold"
                ' or "Regular". For example, size 12 with the bold button pressed gives
                ' "<name>;12;Bold".
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraFuente", FontEditFam.Text & ";" & cbFamFuente.Text & ";" & IIf(BtFamFue.Checked, "Bold", "Regular"))
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraFuenteSeleccionada", _
                             FontEditFamSel.Text & ";" & cbFamFuenteSel.Text & ";" & IIf(BtFamFueSel.Checked, "Bold", "Regular"))
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraUsarColores", ckFamColores.Checked)
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "OrdenarPorDescripcion", ckFamDesc.Checked)
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraListaColores", sColores)
                ' Only the first character of the alignment combo text is stored.
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "AlineacionImagen", _
                                                          Mid(cbFamAlineacion.Text, 1, 1))

                ' The per-button settings are touched only while the design tab is enabled. If
                ' ckActivarBt is checked, the settings of the selected family button are saved.
                ' Otherwise any stored row for it is deleted.
                If TabFamDiseño.PageEnabled Then
                    If ckActivarBt.Checked Then
                        Call GuardarConfiguracion(True, btnFamilia.PrimaryKey)
                    Else
                        ' With no loaded row there is nothing to delete. When there is one, the
                        ' first row of dttTPVFamConf supplies the code, family flag and section.
                        ' Single quotes are doubled so the values stay inside the SQL string
                        ' literals, and EsFamilia is written as 1 or 0.
                        If Not dttTPVFamConf Is Nothing AndAlso dttTPVFamConf.Rows.Count > 0 Then
                            Call ExecuteSQL("DELETE FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(dttTPVFamConf.Rows(0).Item("CodigoDeArticulo").ToString(), "'", "''") & "' AND EsFamilia=" & IIf(dttTPVFamConf.Rows(0).Item("EsFamilia"), 1, 0) & " AND SeccionId='" & Replace(dttTPVFamConf.Rows(0).Item("SeccionId").ToString(), "'", "''") & "'", False, True)
                            ' Clears the in-memory copy so that it matches the database after the
                            ' delete.
                            dttTPVFamConf.Clear()
                        End If
                    End If
                End If
            Else
                'Guardar Artículos como configuración
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "BarraFilas", IIf(CDbl(SEFamFilas.Text) = 0, 1, SEFamFilas.Text))
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "BarraColumnas", IIf(CDbl(SEFamCol.Text) = 0, 1, SEFamCol.Text))
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "BarraMaxAltoBoton", IIf(Me.SEFamTam.Text = 0, 1, Me.SEFamTam.Text))
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "BarraMostrarImagen", ckFamImagen.Checked)
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "BarraFuente", FontEditFam.Text & ";" & cbFamFuente.Text & ";" & IIf(BtFamFue.Checked, "Bold", "Regular"))
                ' The key is stored inverted. When ckFamColorFondo is ticked,
                ' BarraOcultarFondoColor is saved as False.
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "BarraOcultarFondoColor", Not ckFamColorFondo.Checked)
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "BarraUsarColores", ckFamColores.Checked)
                ' The sort-by-description flag for articles goes to section "Articulos", group
                ' "Formulario", not to PantallaPrincipal.
                Call TPVParametrosAlternativosGuarda("Articulos", "Formulario", "OrdenarPorDescripcion", ckFamDesc.Checked)
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "BarraListaColores", sColores)
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "VerPrecioBoton", ckFamVerPrecio.Checked)
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "VerStockBoton", ckFamVerStock.Checked)
                Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Articulos", "AlineacionImagen", _
                                                          Mid(cbFamAlineacion.Text, 1, 1))

                If TabFamDiseño.PageEnabled Then
                    If ckActivarBt.Checked Then
                        ' Same save-or-delete rule as the family branch, but with False and the
                        ' selected article's key.
                        Call GuardarConfiguracion(False, btnArticulo.PrimaryKey)
                    Else
                        If Not dttTPVFamConf Is Nothing AndAlso dttTPVFamConf.Rows.Count > 0 Then
                            Call ExecuteSQL("DELETE FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(dttTPVFamConf.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "' AND EsFamilia=" & IIf(dttTPVFamConf.Rows(0).Item("EsFamilia"), 1, 0) & " AND SeccionId='" & Replace(dttTPVFamConf.Rows(0).Item("SeccionId").ToString(), "'", "''") & "'", False, True)
                            dttTPVFamConf.Clear()
                        End If
                    End If
                End If

                ' ckArticuloFavorito adds the selected article to the habitual list or removes it.
                ' The list is read with its single quotes stripped. For example, list "A1,B2" with
                ' key "C3" is saved as "A1,B2,C3". With key "B2" the code is already present, so
                ' nothing is saved.
                If ckArticuloFavorito.Checked Then
                    If Not btnArticulo Is Nothing Then
                        ' The key is appended only when it is not already in the current list
                        ' as a whole code between commas.
                        If InStr("," & Replace(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, "'", "") & ",", "," & btnArticulo.PrimaryKey & ",") = 0 Then
                            sBotSel = Replace(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, "'", "")
                            ' An empty list gets the key alone, so the saved list never starts
                            ' with a comma.
                            If sBotSel = "" Then
                                sBotSel = btnArticulo.PrimaryKey
                            Else
                                sBotSel = sBotSel & "," & btnArticulo.PrimaryKey
                            End If

                            Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraCodigosDeArticulos", sBotSel)
                        End If
                    End If
                Else
                    If Not btnArticulo Is Nothing Then
                        ' InStr is a plain substring test here, so a key found only inside a
                        ' longer code also passes. The replacement below removes whole codes only.
                        If InStr(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, btnArticulo.PrimaryKey) > 0 Then
                            sHex = Replace(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, "'", "")
                            ' The list and the key are both upper-cased before the key is removed,
                            ' so the list is saved in upper case. Only a whole code between commas
                            ' is removed, and no comma is left behind at either end.
                            sHex = Replace("," & sHex.ToUpper & ",", "," & btnArticulo.PrimaryKey.ToUpper & ",", ",")
                            ' For example, list "a1,b2,c3" with key "B2" becomes ",A1,B2,C3,",
                            ' then ",A1,C3,", and then "A1,C3" once the outer commas are trimmed.
                            sHex = sHex.Trim(","c)
                            ' Empty entries already in the list, such as "A1,,B2", are collapsed
                            ' to a single comma.
                            sHex = Replace(sHex, ",,", ",")
                            Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraCodigosDeArticulos", sHex)
                        End If
                    End If
                End If

            End If
            sBotSel = If(btnFamilia Is Nothing, BarraFamilias1.PKBotonSeleccionado, btnFamilia.PrimaryKey)
            iColor = BarraFamilias1.ColorBotonSeleccionado
            ' This point is reached only when every save above succeeded.
            PopupEditFamilia.ClosePopup()
            Call RefrescarPantalla()

        Catch ex As Exception
            MsgBox("Error Familias: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Acts as a click on the button the popup was opened for. It calls the bar's click handler
    ''' directly, with new event arguments built from that button's key, and sets
    ''' bActivadoClickFamilias just before the call. The popup is closed afterwards in both cases.
    ''' </summary>
    Private Sub BtFamClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFamClick.Click
        Dim eD As BarraFamiliasEventArgs
        Dim eDa As BarraArticulosEventArgs
        If bPopupDeFamilias Then
            eD = New BarraFamiliasEventArgs(btnFamilia.PrimaryKey)
            bActivadoClickFamilias = True
            BarraFamilias1_Click(btnFamilia, eD, "", BarraFamilias1.ColorBotonSeleccionado)
        Else
            eDa = New BarraArticulosEventArgs(btnArticulo.PrimaryKey)
            bActivadoClickFamilias = True
            BarraArticulos1_Click(btnArticulo, eDa)
            ' When the photo option is on, the article shown is the code in row 0 of GridView
            ' after the click handler has run.
            If Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo Then
                MostrarArticuloEnVisor(CStr(GridView.GetRowCellValue(0, "CodigoDeArticulo")))
            End If

        End If

        PopupEditFamilia.ClosePopup()

    End Sub

    ''' <summary>
    ''' The same checkbox decides in BtFamAceptar_Click whether the button settings are saved or the
    ''' stored row is deleted.
    ''' </summary>
    Private Sub ckActivarBt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarBt.CheckedChanged
        PnFamilia.Enabled = ckActivarBt.Checked
    End Sub

#End Region

#Region "ConfiguraciónColores de Familias"
    ''' <summary>
    ''' Paints each grid row with the colour it holds. If reading or converting the cell fails, the
    ''' Catch leaves the row with its default appearance.
    ''' </summary>
    Private Sub GV3Colores_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GV3Colores.RowStyle
        Try
            e.Appearance.BackColor = GV3Colores.GetRowCellValue(e.RowHandle, "Colores")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds the colour currently in the picker as a new row. AcceptChanges moves the row from Added
    ''' to Unchanged, so the table shows no pending change for it.
    ''' </summary>
    Private Sub bt3AddColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt3AddColor.Click
        Dim row As DataRow
        row = dttFamColores.NewRow
        row("Colores") = CE3Color.Color
        dttFamColores.Rows.Add(row)
        row.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Removes the first row whose colour equals the focused row's colour, so with duplicate
    ''' colours that may be an earlier row than the focused one. Delete followed by AcceptChanges
    ''' removes the row from the table at once, instead of leaving it marked Deleted.
    ''' </summary>
    Private Sub bt3DelColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt3DelColor.Click
        Dim row As DataRow
        For Each row In dttFamColores.Rows
            If row("Colores") = GV3Colores.GetRowCellValue(GV3Colores.FocusedRowHandle, "Colores") Then
                row.Delete()
                row.AcceptChanges()
                ' Leaving the loop right after the removal is required, because the For Each over
                ' Rows cannot go on once the collection has changed.
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes the popup without writing any setting. Colour rows added or removed before this stay
    ''' changed in dttFamColores.
    ''' </summary>
    Private Sub bt3Salir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt3Salir.Click
        PopupEditHabSupAlt.ClosePopup()
    End Sub

    ''' <summary>
    ''' Saves the habitual, supplement or alternative popup according to sHabSupAlt. Every setting
    ''' goes through TPVParametrosAlternativosGuarda, then the popup is closed and the screen
    ''' refreshed. Any error is shown in a message box that names the group.
    ''' </summary>
    Private Sub bt3Aceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt3Aceptar.Click
        Dim iInd As Integer
        Dim sColores As String
        Dim eD As BarraArticulosEventArgs

        Try

            sColores = ""
            ' Every row is read here without checking its state. Rows removed through bt3DelColor
            ' are already gone from the table because of their AcceptChanges.
            For iInd = 0 To dttFamColores.Rows.Count - 1
                If sColores <> "" Then
                    sColores = sColores & ";"
                End If
                sColores = sColores & CStr(ColorTranslator.ToWin32(CType(dttFamColores.Rows(iInd).Item("Colores"), Color)))

            Next
            ' Any value other than the three cases writes nothing, yet the popup is still closed
            ' and the screen refreshed.
            Select Case sHabSupAlt
                Case "HABITUALES"

                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraFilas", IIf(CDbl(SE3Filas.Text) = 0, 1, SE3Filas.Text))
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraColumnas", IIf(CDbl(SE3Col.Text) = 0, 1, SE3Col.Text))
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraMaxAltoBoton", IIf(Me.SE3Alto.Text = 0, 1, Me.SE3Alto.Text))
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraMostrarImagen", ck3Imagen.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraFuente", FE3Fuente.Text & ";" & cb3size.Text & ";" & IIf(ck3Bold.Checked, "Bold", "Regular"))
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraUsarColores", ck3UsarColores.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraListaColores", sColores)
                    ' The code list is saved exactly as typed in txArticulos, with no check for
                    ' duplicates.
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraCodigosDeArticulos", txArticulos.Text)
                    ' Origin is saved as "E" when ckOrigen is checked and as "L" otherwise.
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraOrigen", IIf(ckOrigen.Checked, "E", "L"))
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "VerPrecioBoton", ckHabSupAltVerPrecio.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "VerStockBoton", ckHabSupAltVerStock.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "AlineacionImagen", _
                                                              Mid(cbHabSupAltAlineacion.Text, 1, 1))
                Case "SUPLEMENTOS"

                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraFlotanteEnArticulosHabituales", ck3Flotante.Checked)
                    ' The inactivity time is saved as the raw spinner text, with no zero check.
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "TiempoInactividad", SE3Inactividad.Text)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraMostrarImagen", ck3Imagen.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraFuente", FE3Fuente.Text & ";" & cb3size.Text & ";" & IIf(ck3Bold.Checked, "Bold", "Regular"))
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraUsarColores", ck3UsarColores.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraListaColores", sColores)
                    ' When the bar floats over the habitual articles, its size values are copied
                    ' from the current habitual-bar parameters and the popup's spinners are
                    ' ignored.
                    If ck3Flotante.Checked Then
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraFilas", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas)
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraColumnas", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraColumnas)
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraMaxAltoBoton", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraMaxAltoBoton)
                    Else
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraFilas", IIf(CDbl(SE3Filas.Text) = 0, 1, SE3Filas.Text))
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraColumnas", IIf(CDbl(SE3Col.Text) = 0, 1, SE3Col.Text))
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraMaxAltoBoton", IIf(Me.SE3Alto.Text = 0, 1, Me.SE3Alto.Text))
                    End If

                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "VerPrecioBoton", ckHabSupAltVerPrecio.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "VerStockBoton", ckHabSupAltVerStock.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "AlineacionImagen", _
                                                              Mid(cbHabSupAltAlineacion.Text, 1, 1))

                Case "ALTERNATIVOS"
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraMostrarImagen", ck3Imagen.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraFuente", FE3Fuente.Text & ";" & cb3size.Text & ";" & IIf(ck3Bold.Checked, "Bold", "Regular"))
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraUsarColores", ck3UsarColores.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraListaColores", sColores)

                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraFlotanteEnArticulosHabituales", ck3Flotante.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "TiempoInactividad", SE3Inactividad.Text)

                    ' Same size rule as for supplements: the floating bar takes its size from the
                    ' habitual bar.
                    If ck3Flotante.Checked Then
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraFilas", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas)
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraColumnas", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraColumnas)
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraMaxAltoBoton", Parametros.PantallaPrincipal.ArticulosHabituales.intBarraMaxAltoBoton)
                    Else
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraFilas", IIf(CDbl(SE3Filas.Text) = 0, 1, SE3Filas.Text))
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraColumnas", IIf(CDbl(SE3Col.Text) = 0, 1, SE3Col.Text))
                        Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraMaxAltoBoton", IIf(SE3Alto.Text = 0, 1, SE3Alto.Text))
                    End If

                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "VerPrecioBoton", ckHabSupAltVerPrecio.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "VerStockBoton", ckHabSupAltVerStock.Checked)
                    Call TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "AlineacionImagen", _
                                                              Mid(cbHabSupAltAlineacion.Text, 1, 1))
            End Select
            PopupEditHabSupAlt.ClosePopup()
            Call RefrescarPantalla()
            ' For the habitual bar, or when no article is selected, the handler ends after the
            ' refresh. Otherwise the selected article's click is run again with
            ' bActivadoClickFamilias set.
            If sHabSupAlt = "HABITUALES" OrElse btnArticulo Is Nothing Then Exit Sub
            eD = New BarraArticulosEventArgs(btnArticulo.PrimaryKey)
            bActivadoClickFamilias = True
            ' Errors from that click are swallowed here, so they do not reach the outer message
            ' box.
            Try
                BarraArticulos1_Click(btnArticulo, eD)
            Catch ex As Exception

            End Try


        Catch ex As Exception
            MsgBox("Error  " & sHabSupAlt & " " & ex.Message)
        End Try
    End Sub
#End Region

#End Region


End Class
