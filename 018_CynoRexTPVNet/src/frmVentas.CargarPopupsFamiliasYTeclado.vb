' Fills the settings popups of the sales form with the values already held in the Parametros
' configuration objects, so the user sees the current layout before editing it. One loader handles
' the family or article button bar, plus the per-item override read from TpvArticulosConfiguracion
' for the code passed in. Another serves the habituales, suplementos and alternativos bars through
' one shared set of controls, and the last two copy the keyboard and sales-grid settings. Both bar
' loaders reuse the form-level table dttFamColores as their colour list and clear it first, so
' loading one bar empties the colour grid bound by the other.
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Object
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Math
Imports System.ServiceProcess
Imports CynoRex.Win.Controls.webSuplementos
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports CrystalDecisions
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraNavBar

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "function y sub domas"

    ' CONFIGURACION ZOOM , COLORES, FUENTES ETC
    Private Sub CargarBotonFamilias(ByVal sArticulo As String, ByVal EsFamilia As Boolean)
        ' Loads the bar-wide settings for families (EsFamilia True) or articles (False) and, when
        ' sArticulo is not empty, the button settings stored for that one code in the current
        ' section.
        Dim data As DataRow
        Dim nNumColores, I As Integer
        Dim sColores As String
        Dim l_FontTemp As System.Drawing.Font

        ' The colour table is shared with CargarBotonHabSupAlt and bound to both colour grids, so
        ' it must be emptied before this bar's list is added, or colours from the last bar loaded
        ' would stay in it.
        dttFamColores.Rows.Clear()
        ' The selected-item font controls apply only to families, while the background-colour,
        ' price and stock checkboxes apply only to articles, so each group is shown for one kind
        ' and hidden for the other.
        FontEditFamSel.Visible = EsFamilia
        cbFamFuenteSel.Visible = EsFamilia
        BtFamFueSel.Visible = EsFamilia
        ckFamColorFondo.Visible = Not EsFamilia
        lbFuenteSel.Visible = EsFamilia
        ckFamVerPrecio.Visible = Not EsFamilia
        ckFamVerStock.Visible = Not EsFamilia

        If EsFamilia Then
            '' son familias
            SEFamFilas.Text = Parametros.PantallaPrincipal.Familias.intBarraFilas
            SEFamCol.Text = Parametros.PantallaPrincipal.Familias.intBarraColumnas
            SEFamTam.Text = Parametros.PantallaPrincipal.Familias.intBarraMaxAltoBoton
            ckFamImagen.Checked = Parametros.PantallaPrincipal.Familias.blnBarraMostrarImagen
            ' A font is split across three controls (name, size, bold). The size is assigned to a
            ' Text property, so it goes through an implicit conversion to text.
            FontEditFam.Text = Parametros.PantallaPrincipal.Familias.fntBarraFuente.Name
            cbFamFuente.Text = Parametros.PantallaPrincipal.Familias.fntBarraFuente.Size
            BtFamFue.Checked = Parametros.PantallaPrincipal.Familias.fntBarraFuente.Bold
            FontEditFamSel.Text = Parametros.PantallaPrincipal.Familias.fntBarraFuenteSeleccionada.Name
            cbFamFuenteSel.Text = Parametros.PantallaPrincipal.Familias.fntBarraFuenteSeleccionada.Size
            BtFamFueSel.Checked = Parametros.PantallaPrincipal.Familias.fntBarraFuenteSeleccionada.Bold
            ckFamColores.Checked = Parametros.PantallaPrincipal.Familias.blnBarraUsarColores
            ckFamDesc.Checked = Parametros.PantallaPrincipal.Familias.blnOrdenarPorDescripcion
            cbFamAlineacion.Text = Parametros.PantallaPrincipal.Familias.strAlineacionImagen

            ' The favourite flag only makes sense for a single article, so it is hidden while
            ' families are edited.
            ckArticuloFavorito.Visible = False

            sColores = ""
            sColores = Parametros.Shared.CargaValor("PantallaPrincipal", "Familias", "BarraListaColores", "")

            If sColores.Length > 0 Then
                ' The list holds Win32 colour values separated by semicolons. A separator is added
                ' at the end before counting, and each token taken by position becomes one row of
                ' the colour grid.
                nNumColores = TelviZa.Helpers.String.NumToken(sColores & ";", ";")
                For I = 1 To nNumColores
                    data = dttFamColores.NewRow
                    ' FromWin32 reads the value in 0x00BBGGRR order, so 255 gives pure red and
                    ' 65280 gives pure green.
                    data.Item("Colores") = System.Drawing.ColorTranslator.FromWin32(TelviZa.Helpers.String.Token(sColores, I, ";"))
                    dttFamColores.Rows.Add(data)
                Next
            End If
            GCColores.DataSource = dttFamColores
        Else
            '' son articulos
            SEFamFilas.Text = Parametros.PantallaPrincipal.Articulos.intBarraFilas
            SEFamCol.Text = Parametros.PantallaPrincipal.Articulos.intBarraColumnas
            SEFamTam.Text = Parametros.PantallaPrincipal.Articulos.intBarraMaxAltoBoton
            ckFamImagen.Checked = Parametros.PantallaPrincipal.Articulos.blnBarraMostrarImagen
            FontEditFam.Text = Parametros.PantallaPrincipal.Articulos.fntBarraFuente.Name
            cbFamFuente.Text = Parametros.PantallaPrincipal.Articulos.fntBarraFuente.Size
            BtFamFue.Checked = Parametros.PantallaPrincipal.Articulos.fntBarraFuente.Bold
            ckArticuloFavorito.Visible = True
            ckFamColores.Checked = Parametros.PantallaPrincipal.Articulos.blnBarraUsarColores
            ' Unlike the other article settings, the order-by-description flag is read from
            ' Parametros.Articulos.Formulario, not from PantallaPrincipal.Articulos.
            ckFamDesc.Checked = Parametros.Articulos.Formulario.blnOrdenarPorDescripcion
            ' The stored flag says whether to hide the colour background, while the checkbox shows
            ' it, so the value is negated.
            ckFamColorFondo.Checked = Not Parametros.PantallaPrincipal.Articulos.blnBarraOcultarFondoColor
            ckFamVerPrecio.Checked = Parametros.PantallaPrincipal.Articulos.blnVerPrecio
            ckFamVerStock.Checked = Parametros.PantallaPrincipal.Articulos.blnVerStock
            cbFamAlineacion.Text = Parametros.PantallaPrincipal.Articulos.strAlineacionImagen

            sColores = ""
            sColores = Parametros.Shared.CargaValor("PantallaPrincipal", "Articulos", "BarraListaColores", "")

            If sColores.Length > 0 Then
                nNumColores = TelviZa.Helpers.String.NumToken(sColores & ";", ";")
                For I = 1 To nNumColores
                    data = dttFamColores.NewRow
                    data.Item("Colores") = System.Drawing.ColorTranslator.FromWin32(TelviZa.Helpers.String.Token(sColores, I, ";"))
                    dttFamColores.Rows.Add(data)
                Next
            End If
            GCColores.DataSource = dttFamColores
        End If


        ' An empty code means no single button is being edited, so the override query is skipped
        ' and the button panel is disabled below.
        If sArticulo <> "" Then
            ' Single quotes in the code and in the section are doubled before being put into the
            ' SQL literal, and EsFamilia is written as 1 or 0 to match the stored column.
            dttTPVFamConf = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "' AND EsFamilia=" & _
                            IIf(EsFamilia, 1, 0) & " AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)

            ' A matching row means this button already has its own settings, which the activate
            ' checkbox reflects. Only the first row is read.
            If dttTPVFamConf IsNot Nothing AndAlso dttTPVFamConf.Rows.Count > 0 Then
                ckActivarBt.Checked = True
                With dttTPVFamConf
                    ' A missing position falls back to 9999. IIf evaluates both arguments, which
                    ' works here because neither one can fail.
                    SEFamPosicion.Text = IIf(.Rows(0).Item("PosicionBarra") Is DBNull.Value, 9999, .Rows(0).Item("PosicionBarra"))
                    '' color de fondo del botón - color
                    If Not .Rows(0).Item("Color") Is DBNull.Value Then
                        CEFamBoton.Color = System.Drawing.ColorTranslator.FromWin32(.Rows(0).Item("Color"))
                    Else
                        ' Transparent stands for "no colour of its own", both when the column is
                        ' null and in the defaults below.
                        CEFamBoton.Color = System.Drawing.Color.Transparent
                    End If
                    '' la fuente del botón
                    If Not .Rows(0).Item("Fuente") Is DBNull.Value Then
                        ' The font is kept as text in the Fuente column and converted back into a
                        ' Font, so its name, size and bold flag can fill their controls.
                        l_FontTemp = Parametros.Shared.StrFont2Font(.Rows(0).Item("Fuente"))
                        cbFamBtSize.Text = l_FontTemp.Size
                        ckFambtNegrita.Checked = l_FontTemp.Bold
                        FEFamBt.Text = l_FontTemp.Name
                    Else
                        ' Without a stored font, the controls fall back to size 10, not bold, with
                        ' an empty font name.
                        cbFamBtSize.Text = 10
                        ckFambtNegrita.Checked = False
                        FEFamBt.Text = ""
                    End If
                    '' el color de la fuente del botón
                    If Not .Rows(0).Item("ColorFuente") Is DBNull.Value Then
                        CEFambtFuente.Color = System.Drawing.ColorTranslator.FromWin32(.Rows(0).Item("ColorFuente"))
                    Else
                        CEFambtFuente.Color = System.Drawing.Color.Transparent
                    End If
                    '' ocultar el botón
                    ckOcultarFambt.Checked = .Rows(0).Item("Ocultar")

                    ' AndAlso makes sure the name is compared with "" only when it is not DBNull.
                    ' Each of the three printer slots follows the same rule.
                    If Not .Rows(0).Item("NombrePeriferico1") Is DBNull.Value AndAlso .Rows(0).Item("NombrePeriferico1") <> "" Then
                        ' The combo text is built from number, name, shop and till. For example,
                        ' number 2, name COCINA, shop 1 and till 3 give "2 - COCINA / T1C3".
                        cbFamImp1.Text = .Rows(0).Item("NumeroPeriferico1") & " - " & .Rows(0).Item("NombrePeriferico1") & " / " & "T" & .Rows(0).Item("TiendaPeriferico1") & "C" & .Rows(0).Item("CajaPeriferico1")
                    Else
                        cbFamImp1.Text = ""
                    End If
                    If Not .Rows(0).Item("NombrePeriferico2") Is DBNull.Value AndAlso .Rows(0).Item("NombrePeriferico2") <> "" Then
                        cbFamImp2.Text = .Rows(0).Item("NumeroPeriferico2") & " - " & .Rows(0).Item("NombrePeriferico2") & " / " & "T" & .Rows(0).Item("TiendaPeriferico2") & "C" & .Rows(0).Item("CajaPeriferico2")
                    Else
                        cbFamImp2.Text = ""
                    End If
                    If Not .Rows(0).Item("NombrePeriferico3") Is DBNull.Value AndAlso .Rows(0).Item("NombrePeriferico3") <> "" Then
                        cbFamImp3.Text = .Rows(0).Item("NumeroPeriferico3") & " - " & .Rows(0).Item("NombrePeriferico3") & " / " & "T" & .Rows(0).Item("TiendaPeriferico3") & "C" & .Rows(0).Item("CajaPeriferico3")
                    Else
                        cbFamImp3.Text = ""
                    End If
                End With
            Else
                ' With no stored row, every button control is reset to the same defaults used for
                ' null columns, so nothing stays over from the item shown before.
                ckActivarBt.Checked = False
                SEFamPosicion.Text = "9999"
                CEFamBoton.Color = System.Drawing.Color.Transparent
                cbFamBtSize.Text = 10
                ckFambtNegrita.Checked = False
                FEFamBt.Text = ""
                CEFambtFuente.Color = System.Drawing.Color.Transparent
                ckOcultarFambt.Checked = False

                cbFamImp1.Text = ""
                cbFamImp2.Text = ""
                cbFamImp3.Text = ""

            End If

            ' InStr looks for the code anywhere in the text of the habituales code list, so the
            ' favourite box is ticked whenever that text contains it.
            If InStr(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, sArticulo) > 0 Then
                ckArticuloFavorito.Checked = True
            Else
                ckArticuloFavorito.Checked = False
            End If

        Else
            ' Only the activate checkbox is cleared here, and the other button controls keep
            ' whatever they held before. They cannot be edited, though, because the panel is
            ' disabled next.
            ckActivarBt.Checked = False
        End If
        ' The per-button panel can be edited only while a stored configuration is active for the
        ' current code.
        PnFamilia.Enabled = ckActivarBt.Checked

    End Sub

    ''' <summary>
    ''' Loads one of three bars into the shared "3" controls. sBarra is compared case-sensitively
    ''' with HABITUALES, SUPLEMENTOS and ALTERNATIVOS.
    ''' </summary>
    Private Sub CargarBotonHabSupAlt(ByVal sBarra As String)
        Dim data As DataRow
        Dim nNumColores, I As Integer
        Dim sColores As String = ""


        ' Clearing happens before the Select, so any other sBarra value leaves the shared colour
        ' table empty and no settings loaded.
        dttFamColores.Rows.Clear()

        ' The article list and origin controls belong only to habituales. The floating and
        ' inactivity controls are shown for every other value, which is why the HABITUALES branch
        ' never loads them.
        lbArticulos.Visible = sBarra = "HABITUALES"
        txArticulos.Visible = sBarra = "HABITUALES"
        ckOrigen.Visible = sBarra = "HABITUALES"
        ck3Flotante.Visible = Not sBarra = "HABITUALES"
        lbInactividad.Visible = Not sBarra = "HABITUALES"
        lbSeg.Visible = Not sBarra = "HABITUALES"
        SE3Inactividad.Visible = Not sBarra = "HABITUALES"

        Select Case sBarra
            Case "HABITUALES"
                SE3Filas.Text = Parametros.PantallaPrincipal.ArticulosHabituales.intBarraFilas
                SE3Col.Text = Parametros.PantallaPrincipal.ArticulosHabituales.intBarraColumnas
                SE3Alto.Text = Parametros.PantallaPrincipal.ArticulosHabituales.intBarraMaxAltoBoton
                ck3Imagen.Checked = Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraMostrarImagen
                FE3Fuente.Text = Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente.Name
                cb3size.Text = Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente.Size
                ck3Bold.Checked = Parametros.PantallaPrincipal.ArticulosHabituales.fntBarraFuente.Bold
                ck3UsarColores.Checked = Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraUsarColores

                ' Single quotes are removed so the user sees the bare codes.
                txArticulos.Text = Replace(Parametros.PantallaPrincipal.ArticulosHabituales.strBarraCodigosDeArticulos, "'", "")
                ' The origin box is ticked when the stored origin is "E" in either case.
                ckOrigen.Checked = Parametros.PantallaPrincipal.ArticulosHabituales.strBarraOrigen.ToUpper = "E"
                cbHabSupAltAlineacion.Text = Parametros.PantallaPrincipal.ArticulosHabituales.strAlineacionImagen
                ckHabSupAltVerPrecio.Checked = Parametros.PantallaPrincipal.ArticulosHabituales.blnVerPrecio
                ckHabSupAltVerStock.Checked = Parametros.PantallaPrincipal.ArticulosHabituales.blnVerStock
                ' The colour list uses the same semicolon-separated Win32 format as in
                ' CargarBotonFamilias, read under this bar's own key.
                sColores = Parametros.Shared.CargaValor("PantallaPrincipal", "ArticulosHabituales", "BarraListaColores", "")
                If sColores.Length > 0 Then
                    nNumColores = TelviZa.Helpers.String.NumToken(sColores & ";", ";")
                    For I = 1 To nNumColores
                        data = dttFamColores.NewRow
                        data.Item("Colores") = System.Drawing.ColorTranslator.FromWin32(TelviZa.Helpers.String.Token(sColores, I, ";"))
                        dttFamColores.Rows.Add(data)
                    Next
                End If
                GC3Colores.DataSource = dttFamColores

            Case "SUPLEMENTOS"
                SE3Filas.Text = Parametros.PantallaPrincipal.Suplementos.intBarraFilas
                SE3Col.Text = Parametros.PantallaPrincipal.Suplementos.intBarraColumnas
                SE3Alto.Text = Parametros.PantallaPrincipal.Suplementos.intBarraMaxAltoBoton
                ck3Imagen.Checked = Parametros.PantallaPrincipal.Suplementos.blnBarraMostrarImagen
                FE3Fuente.Text = Parametros.PantallaPrincipal.Suplementos.fntBarraFuente.Name
                cb3size.Text = Parametros.PantallaPrincipal.Suplementos.fntBarraFuente.Size
                ck3Bold.Checked = Parametros.PantallaPrincipal.Suplementos.fntBarraFuente.Bold
                ck3UsarColores.Checked = Parametros.PantallaPrincipal.Suplementos.blnBarraUsarColores
                ' The flag that makes the bar float over habituales is stored per bar, so
                ' suplementos and alternativos each keep their own value.
                ck3Flotante.Checked = Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales
                ' The idle time sits next to the "seg" label and is loaded only for the floating
                ' bars.
                SE3Inactividad.Text = Parametros.PantallaPrincipal.Suplementos.intTiempoInactividad
                cbHabSupAltAlineacion.Text = Parametros.PantallaPrincipal.Suplementos.strAlineacionImagen
                ckHabSupAltVerPrecio.Checked = Parametros.PantallaPrincipal.Suplementos.blnVerPrecio
                ckHabSupAltVerStock.Checked = Parametros.PantallaPrincipal.Suplementos.blnVerStock
                sColores = Parametros.Shared.CargaValor("PantallaPrincipal", "Suplementos", "BarraListaColores", "")
                If sColores.Length > 0 Then
                    nNumColores = TelviZa.Helpers.String.NumToken(sColores & ";", ";")
                    For I = 1 To nNumColores
                        data = dttFamColores.NewRow
                        data.Item("Colores") = System.Drawing.ColorTranslator.FromWin32(TelviZa.Helpers.String.Token(sColores, I, ";"))
                        dttFamColores.Rows.Add(data)
                    Next
                End If
                GC3Colores.DataSource = dttFamColores

            Case "ALTERNATIVOS"
                SE3Filas.Text = Parametros.PantallaPrincipal.Alternativos.intBarraFilas
                SE3Col.Text = Parametros.PantallaPrincipal.Alternativos.intBarraColumnas
                SE3Alto.Text = Parametros.PantallaPrincipal.Alternativos.intBarraMaxAltoBoton
                ck3Imagen.Checked = Parametros.PantallaPrincipal.Alternativos.blnBarraMostrarImagen
                FE3Fuente.Text = Parametros.PantallaPrincipal.Alternativos.fntBarraFuente.Name
                cb3size.Text = Parametros.PantallaPrincipal.Alternativos.fntBarraFuente.Size
                ck3Bold.Checked = Parametros.PantallaPrincipal.Alternativos.fntBarraFuente.Bold
                ck3UsarColores.Checked = Parametros.PantallaPrincipal.Alternativos.blnBarraUsarColores
                ck3Flotante.Checked = Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales
                SE3Inactividad.Text = Parametros.PantallaPrincipal.Alternativos.intTiempoInactividad
                cbHabSupAltAlineacion.Text = Parametros.PantallaPrincipal.Alternativos.strAlineacionImagen
                ckHabSupAltVerPrecio.Checked = Parametros.PantallaPrincipal.Alternativos.blnVerPrecio
                ckHabSupAltVerStock.Checked = Parametros.PantallaPrincipal.Alternativos.blnVerStock
                sColores = Parametros.Shared.CargaValor("PantallaPrincipal", "Alternativos", "BarraListaColores", "")
                If sColores.Length > 0 Then
                    nNumColores = TelviZa.Helpers.String.NumToken(sColores & ";", ";")
                    For I = 1 To nNumColores
                        data = dttFamColores.NewRow
                        data.Item("Colores") = System.Drawing.ColorTranslator.FromWin32(TelviZa.Helpers.String.Token(sColores, I, ";"))
                        dttFamColores.Rows.Add(data)
                    Next
                End If
                GC3Colores.DataSource = dttFamColores

        End Select

    End Sub

    ''' <summary>
    ''' Copies the keyboard popup settings: rows, maximum button height, the discount to apply with
    ''' its button text, and the font split into name, size and bold.
    ''' </summary>
    Private Sub CargarPopupTeclado()
        SEFilasTeclado.Text = Parametros.PantallaPrincipal.Teclado.intFilas
        SEAltoTeclado.Text = Parametros.PantallaPrincipal.Teclado.intBarraMaxAltoBoton
        ' This discount value goes with the literal on the next line, which is the text shown on
        ' that discount button.
        SEDtoTeclado.Text = Parametros.PantallaPrincipal.Teclado.intDescuentoAplicar
        TxTecladoDtoLiteral.Text = Parametros.PantallaPrincipal.Teclado.strTextoBotonDescuento

        FETeclado.Text = Parametros.PantallaPrincipal.Teclado.fntBarraFuente.Name
        cbTamañoFuenteTeclado.Text = Parametros.PantallaPrincipal.Teclado.fntBarraFuente.Size
        ckBoldTeclado.Checked = Parametros.PantallaPrincipal.Teclado.fntBarraFuente.Bold

    End Sub
    'FIN CONFIGURACION ZOOM , COLORES, FUENTES ETC

    Private Sub CargarPopupGrid()
        ' Copies the sales-grid settings, mixing values from PantallaPrincipal.Grid with ones from
        ' General.Configuracion.
        SEGridAlto.Text = Parametros.PantallaPrincipal.Grid.intAltoFila
        SEGridPorcentaje.Text = Parametros.PantallaPrincipal.Grid.intPorcentajeAncho
        txGridSerie.Text = Parametros.PantallaPrincipal.Grid.strTextoNumerosDeSerie
        ckGridFondo.Checked = Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor
        ' The header and line fonts are each split into name, size and bold controls, in the same
        ' way as the bar fonts.
        FEGridCab.Text = Parametros.PantallaPrincipal.Grid.fntFuenteCabecera.Name
        cbGridSizeCab.Text = Parametros.PantallaPrincipal.Grid.fntFuenteCabecera.Size
        ckGridBoldCab.Checked = Parametros.PantallaPrincipal.Grid.fntFuenteCabecera.Bold

        FEGridLin.Text = Parametros.PantallaPrincipal.Grid.fntFuenteLineas.Name
        cbGridSizeLin.Text = Parametros.PantallaPrincipal.Grid.fntFuenteLineas.Size
        ckGridBoldLin.Checked = Parametros.PantallaPrincipal.Grid.fntFuenteLineas.Bold

        ' Merging equal articles, a salesperson per line and notes per line are general settings,
        ' not grid ones, so other parts of the sale rely on the same values.
        ckSumar.Checked = Parametros.General.Configuracion.blnSumarArticulosIguales
        ckGridVendedorLinea.Checked = Parametros.General.Configuracion.blnVendedorPorLinea
        ckGridObservacionesLinea.Checked = Parametros.General.Configuracion.blnObservacionesPorLinea
        ckVerTotalPie.Checked = Parametros.PantallaPrincipal.Grid.blnVerTotalImporte

        ' The maximum discount is a Double from the general settings, while the number of discount
        ' decimals comes from the grid settings.
        SEDtoMax.Text = Parametros.General.Configuracion.dblDescuentoMaximo
        SENDec.Text = Parametros.PantallaPrincipal.Grid.intDecimalesDescuento
    End Sub

#End Region

End Class
