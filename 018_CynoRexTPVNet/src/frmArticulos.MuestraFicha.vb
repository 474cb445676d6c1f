' Fills the article detail panel of frmArticulos for the article focused in GridViewArticulos, and
' returns a Boolean saying whether the panel was filled. The function reads the Articulos row by
' code and copies its text fields. It loads a picture from a database column or from a file, and
' resolves the descriptions of family, subfamily, manufacturer, brand and season. It then builds a
' promotion summary from PromocionesEscalado and binds the per-warehouse stock grid. MostrarFicha
' and Buffer pick the row on entry, while dttStocks, blnDesactivadosWS and the picture bitmap keep
' their values between calls; after one web service failure, later calls read stocks locally.
Imports TelviZa.Helpers.String
Imports TelviZa.Win.Helpers.Grid
Imports TelviZa.Controles.WiGrid
Imports CynoRex.TPV.Net.Helpers.DAL
Imports TelviZa.Helpers.Forms
Imports TelviZa.Helpers.SQL
Imports System.Math
Imports DevExpress.XtraGrid
Imports CynoRex.Helpers
Imports System.IO

Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

    ''' <summary>
    ''' Copy of the file-based article picture shown in pctArticulo; it is disposed and replaced
    ''' each time a picture is read from disk, so only one such bitmap is held at a time.
    ''' </summary>
    Private bmpImagenFicha As Bitmap


#End Region

#Region "Funciones y Procedimientos"
    ''' <summary>
    ''' Returns True once the panel, and when reached the stock grid, has been filled; returns False
    ''' when no row is focused, the code is empty, the article cannot be found, or the model chooser
    ''' is cancelled without a match. An exception goes to Aplicacion.ErrorHandler and the function
    ''' then ends without a Return, so the caller receives the Boolean default False.
    ''' </summary>
    Private Function MuestraFicha() As Boolean
        Try
            ' Cleared only when a promotion code exists but no PromocionesEscalado row matches it;
            ' that stops the promotion text from being built.
            Dim blnCont As Boolean = True
            ' Integer.MinValue is the handle DevExpress grids report when no row is focused; in
            ' that case nothing is loaded and the function falls through to Return False.
            If GridViewArticulos.FocusedRowHandle <> Integer.MinValue Then
                ' When MostrarFicha is set, the grid row whose CodigoDeArticulo equals Buffer is
                ' focused first, and the flag is cleared so later calls use whatever row the user
                ' focuses.
                If MostrarFicha Then
                    SetRowByValue(GridViewArticulos, "CodigoDeArticulo", Me.Buffer)
                    MostrarFicha = False
                End If
                ' The code is read from the first column of the focused row, so the article grid
                ' must keep CodigoDeArticulo as its first column for the lookups below to work.
                txtCodigoDeArticuloFicha.Text = GridViewArticulos.GetRow(GridViewArticulos.FocusedRowHandle)(0)

                If txtCodigoDeArticuloFicha.Text.Length > 0 Then

                    ' The code goes in as an N-prefixed literal with single quotes doubled, so a
                    ' code O'B becomes N'O''B'.
                    Dim dttArticulos As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(txtCodigoDeArticuloFicha.Text, "'", "''") & "'", False, True)

                    ' A code with no Articulos row is looked up in ArticulosModelo, and the model
                    ' chooser opens only when that lookup returns rows and
                    ' blnActivarTallasYColores is on.
                    If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                        Dim blnModelosExiste As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(txtCodigoDeArticuloFicha.Text, "'", "''") & "'", False, True)
                        If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not blnModelosExiste Is Nothing AndAlso blnModelosExiste.Rows.Count > 0 Then
                            Dim ModelosFrm As New frmModelos
                            With ModelosFrm
                                .Modelo = txtCodigoDeArticuloFicha.Text
                                ' The chooser is shown only when CargarDatos succeeds; otherwise
                                ' execution goes on with dttArticulos still empty and ends at the
                                ' article-does-not-exist message.
                                If .CargarDatos Then
                                    If ModelosFrm.ShowDialog() = DialogResult.OK Then
                                        ' The model code in the text box is replaced by the
                                        ' article picked in the chooser, and Articulos is queried
                                        ' again under that code.
                                        txtCodigoDeArticuloFicha.Text = .ArticuloClick
                                        dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(txtCodigoDeArticuloFicha.Text, "'", "''") & "'", False, True)
                                    Else
                                        ' Cancelling the chooser puts the form back into its
                                        ' full-size list layout at the top-left corner, clears
                                        ' every search box and reloads the grid, leaving
                                        ' dttArticulos empty so the check after Close returns
                                        ' False.
                                        pnlFicha.Visible = False
                                        pnlBuscar.Visible = False
                                        pnlLista.Visible = True
                                        Me.Top = 0
                                        Me.Left = 0
                                        Me.Width = lAnchoMaximizado
                                        Me.Height = lAltoMaximizado
                                        Me.PosicionaControles()

                                        txtCodigoDeArticuloBusqueda.Text = ""
                                        txtDescripcionBusqueda.Text = ""

                                        txtFamiliaDescripcionBusqueda.Text = ""
                                        txtSubFamiliaBusqueda.Text = ""
                                        txtFabricanteBusqueda.Text = ""
                                        txtMarcaBusqueda.Text = ""
                                        txtTemporadaBusqueda.Text = ""

                                        CargaGridArticulos()
                                    End If

                                    ModelosFrm.Close()
                                    ModelosFrm.Dispose()
                                    ' Reached after either outcome of the chooser; an empty table
                                    ' here means the user cancelled or picked a code with no
                                    ' Articulos row.
                                    If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                                        Return False
                                    End If
                                End If
                            End With
                        End If
                    End If




                    ' From here on every field comes from the first returned row only.
                    If Not dttArticulos Is Nothing AndAlso dttArticulos.Rows.Count > 0 Then
                        ' Each of these text boxes gets the column value or an empty string for
                        ' DBNull, so no value from a previous article stays behind in them.
                        If dttArticulos.Rows(0)("Descripcion") IsNot DBNull.Value Then
                            txtDescripcionFicha.Text = dttArticulos.Rows(0)("Descripcion")
                        Else
                            txtDescripcionFicha.Text = ""
                        End If

                        If dttArticulos.Rows(0)("DescripcionTecnica") IsNot DBNull.Value Then
                            txtDescripcionTecnica.Text = dttArticulos.Rows(0)("DescripcionTecnica")
                        Else
                            txtDescripcionTecnica.Text = ""
                        End If

                        If dttArticulos.Rows(0)("Ubicacion") IsNot DBNull.Value Then
                            txtUbicacion.Text = dttArticulos.Rows(0)("Ubicacion")
                        Else
                            txtUbicacion.Text = ""
                        End If

                        ' With no usual supplier both supplier boxes are cleared; with one, only
                        ' the code is set here and the name is looked up further down once the
                        ' code is known to be numeric.
                        If dttArticulos.Rows(0)("ProveedorHabitual") IsNot DBNull.Value Then
                            txtCodigoDeProveedor.Text = dttArticulos.Rows(0)("ProveedorHabitual")
                        Else
                            txtCodigoDeProveedor.Text = ""
                            txtProveedorNombre.Text = ""
                        End If
                        ' Cleared first so an article without an image never shows the previous
                        ' article's picture.
                        pctArticulo.EditValue = Nothing

                        ' intCampoImagen picks the image source: 0 or 1 read column Imagen, 2
                        ' reads Imagen1, 3 reads Imagen2, and 4 or more read a file from disk
                        ' instead of the database.
                        If Parametros.Articulos.Formulario.intCampoImagen < 4 Then
                            ' With blnTallasColores on and a Modelo set, the picture comes from
                            ' the model row in ArticulosModelo rather than from the article, so
                            ' all articles of one model show the same image.
                            If Parametros.General.Empresa.blnTallasColores AndAlso Not dttArticulos.Rows(0)("Modelo") Is DBNull.Value Then
                                Dim dttArticulosModelos As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(dttArticulos.Rows(0)("Modelo"), "'", "''") & "'", False, True)

                                If Not dttArticulosModelos Is Nothing AndAlso dttArticulosModelos.Rows.Count > 0 Then
                                    Select Case Parametros.Articulos.Formulario.intCampoImagen
                                        Case 0, 1
                                            ' A failed assignment is swallowed and leaves the
                                            ' picture empty; Tag records the source column, "1"
                                            ' for Imagen, "2" for Imagen1 and "3" for Imagen2.
                                            If Not dttArticulosModelos.Rows(0)("Imagen") Is DBNull.Value Then
                                                Try
                                                    pctArticulo.EditValue = dttArticulosModelos.Rows(0)("Imagen")
                                                    pctArticulo.Tag = "1"
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        Case 2
                                            If Not dttArticulosModelos.Rows(0)("Imagen1") Is DBNull.Value Then
                                                Try
                                                    pctArticulo.EditValue = dttArticulosModelos.Rows(0)("Imagen1")
                                                    pctArticulo.Tag = "2"
                                                Catch ex As Exception

                                                End Try

                                            End If

                                        Case 3
                                            If Not dttArticulosModelos.Rows(0)("Imagen2") Is DBNull.Value Then
                                                Try
                                                    pctArticulo.EditValue = dttArticulosModelos.Rows(0)("Imagen2")
                                                    pctArticulo.Tag = "3"
                                                Catch ex As Exception

                                                End Try
                                            End If
                                    End Select
                                End If
                            Else
                                ' Same column choice and Tag values as for models, read from the
                                ' article row itself.
                                Select Case Parametros.Articulos.Formulario.intCampoImagen
                                    Case 0, 1
                                        If Not dttArticulos.Rows(0)("Imagen") Is DBNull.Value Then
                                            Try
                                                pctArticulo.EditValue = dttArticulos.Rows(0)("Imagen")
                                                pctArticulo.Tag = "1"
                                            Catch ex As Exception

                                            End Try

                                        End If
                                    Case 2
                                        If Not dttArticulos.Rows(0)("Imagen1") Is DBNull.Value Then
                                            Try
                                                pctArticulo.EditValue = dttArticulos.Rows(0)("Imagen1")
                                                pctArticulo.Tag = "2"
                                            Catch ex As Exception

                                            End Try

                                        End If
                                    Case 3
                                        If Not dttArticulos.Rows(0)("Imagen2") Is DBNull.Value Then
                                            Try
                                                pctArticulo.EditValue = dttArticulos.Rows(0)("Imagen2")
                                                pctArticulo.Tag = "3"
                                            Catch ex As Exception

                                            End Try

                                        End If
                                End Select
                            End If

                        Else
                            ' The path is directory plus article code plus extension with no
                            ' separator added, so directory "Img\", code "A1" and extension ".jpg"
                            ' give "Img\A1.jpg"; the directory setting must end with its own
                            ' separator.
                            Dim sImagenes As String = Parametros.Articulos.Formulario.strDirectorioImagenes & dttArticulos.Rows(0)("CodigoDeArticulo") & Parametros.Articulos.Formulario.strExtensionFicheroImagen
                            ' The previous bitmap is released before a new one is loaded, so
                            ' repeated use of the panel does not pile up GDI handles.
                            If bmpImagenFicha IsNot Nothing Then
                                bmpImagenFicha.Dispose()
                                bmpImagenFicha = Nothing
                            End If
                            If File.Exists(sImagenes) Then
                                ' A Bitmap opened from a file keeps the file locked while it
                                ' lives; copying it and disposing the original inside Using lets
                                ' the image file be replaced or deleted while the copy stays on
                                ' screen.
                                Using bmpFichero As New Bitmap(sImagenes)
                                    bmpImagenFicha = New Bitmap(bmpFichero)
                                End Using
                                pctArticulo.Image = bmpImagenFicha
                            End If
                        End If


                        ' The displayed price comes from the Precio cell of the focused grid row,
                        ' not from Articulos, formatted with the company's DecimalesPrecio.
                        txtPrecio.Text = Format(GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, GridViewArticulos.Columns("Precio")), FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")))
                        ' Multiplies the same grid price by the exchange factor: price 10 with
                        ' factor 1.5 shows 15. This box is hidden further down unless the
                        ' no-matching-promotion branch shows it again.
                        txtPrecioDivisa.Text = Format(GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, GridViewArticulos.Columns("Precio")) * Aplicacion.dblFactorCambioDeDivisaADivisa1, FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")))
                        ' The supplier code is placed unquoted in the query, so the lookup runs
                        ' only when the text is numeric; otherwise the supplier name box is left
                        ' as it was.
                        If dttArticulos.Rows(0)("ProveedorHabitual") IsNot DBNull.Value AndAlso IsNumeric(txtCodigoDeProveedor.Text) Then
                            Dim dttProveedor As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & txtCodigoDeProveedor.Text, False, True)
                            If Not dttProveedor Is Nothing AndAlso dttProveedor.Rows.Count > 0 Then
                                If dttProveedor.Rows(0)("Nombre") IsNot DBNull.Value Then
                                    txtProveedorNombre.Text = dttProveedor.Rows(0)("Nombre")
                                Else
                                    txtProveedorNombre.Text = ""

                                End If

                            End If
                        End If

                        Dim sSQL As String
                        Dim dttPaso As DataTable
                        ' Each lookup below fills a code box and its description only when the
                        ' referenced row exists; when the article has no value or nothing is
                        ' found, those boxes keep what they showed before.
                        If Not dttArticulos.Rows(0)("Familia") Is DBNull.Value Then
                            sSQL = "SELECT * FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Quote(dttArticulos.Rows(0)("Familia")) & "'"
                            dttPaso = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                            If dttPaso.Rows.Count > 0 Then
                                txtFamiliaFicha.Text = dttArticulos.Rows(0)("Familia")
                                txtFamiliaDescripcionFicha.Text = "" & dttPaso.Rows(0)("Descripcion")
                            End If
                        End If
                        ' With the family-subfamily hierarchy on, a subfamily is matched inside
                        ' its family and needs both values; without it, the subfamily code alone
                        ' is used.
                        If Parametros.General.Empresa.blnSubfamilias Then
                            If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
                                If Not dttArticulos.Rows(0)("Familia") Is DBNull.Value AndAlso Not dttArticulos.Rows(0)("SubFamilia") Is DBNull.Value Then
                                    sSQL = "SELECT * FROM SubFamilias WHERE Familia='" & Quote(dttArticulos.Rows(0)("Familia")) & "' "
                                    sSQL = sSQL & "AND SubFamilia='" & Quote(dttArticulos.Rows(0)("SubFamilia")) & "'"
                                    dttPaso = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                    If dttPaso.Rows.Count > 0 Then
                                        txtSubfamiliaFicha.Text = dttArticulos.Rows(0)("SubFamilia")
                                        txtSubFamiliaDescripcionFicha.Text = "" & dttPaso.Rows(0)("Descripcion")
                                    End If
                                End If
                            Else
                                If Not dttArticulos.Rows(0)("SubFamilia") Is DBNull.Value Then
                                    sSQL = "SELECT * FROM SubFamilias WHERE SubFamilia='" & Quote(dttArticulos.Rows(0)("SubFamilia")) & "'"
                                    dttPaso = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                    If dttPaso.Rows.Count > 0 Then
                                        txtSubfamiliaFicha.Text = dttArticulos.Rows(0)("SubFamilia")
                                        txtSubFamiliaDescripcionFicha.Text = "" & dttPaso.Rows(0)("Descripcion")
                                    End If
                                End If
                            End If

                        End If
                        ' Manufacturers, brands and seasons are each looked up only when the
                        ' matching company setting is enabled.
                        If Parametros.General.Empresa.blnFabricantes Then
                            If Not dttArticulos.Rows(0)("Fabricante") Is DBNull.Value Then
                                sSQL = "SELECT * FROM Fabricantes WHERE Fabricante='" & Quote(dttArticulos.Rows(0)("Fabricante")) & "'"
                                dttPaso = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                If dttPaso.Rows.Count > 0 Then
                                    txtFabricanteFicha.Text = dttArticulos.Rows(0)("Fabricante")
                                    txtFabricanteNombreFicha.Text = "" & dttPaso.Rows(0)("Nombre")
                                End If
                            End If
                        End If

                        If Parametros.General.Empresa.blnMarcas Then
                            ' Same pattern as subfamilies: with the manufacturer-brand hierarchy a
                            ' brand is matched together with its manufacturer, otherwise by brand
                            ' code alone.
                            If Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca Then
                                If Not dttArticulos.Rows(0)("Fabricante") Is DBNull.Value AndAlso Not dttArticulos.Rows(0)("Marca") Is DBNull.Value Then
                                    sSQL = "SELECT * FROM Marcas WHERE Fabricante='" & Quote(dttArticulos.Rows(0)("Fabricante")) & "' "
                                    sSQL = sSQL & "AND Marca='" & Quote(dttArticulos.Rows(0)("Marca")) & "'"
                                    dttPaso = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                    If dttPaso.Rows.Count > 0 Then
                                        txtMarcaFicha.Text = dttArticulos.Rows(0)("Marca")
                                        txtMarcaDescripcionFicha.Text = "" & dttPaso.Rows(0)("Descripcion")
                                    End If
                                End If
                            Else
                                If Not dttArticulos.Rows(0)("Marca") Is DBNull.Value Then
                                    sSQL = "SELECT * FROM Marcas WHERE Marca='" & Quote(dttArticulos.Rows(0)("Marca")) & "'"
                                    dttPaso = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                    If dttPaso.Rows.Count > 0 Then
                                        txtMarcaFicha.Text = dttArticulos.Rows(0)("Marca")
                                        txtMarcaDescripcionFicha.Text = "" & dttPaso.Rows(0)("Descripcion")
                                    End If
                                End If
                            End If


                        End If
                        If Parametros.General.Empresa.blnTemporadas Then
                            If Not dttArticulos.Rows(0)("Temporada") Is DBNull.Value Then
                                sSQL = "SELECT * FROM Temporadas WHERE Temporada='" & Quote(dttArticulos.Rows(0)("Temporada")) & "'"
                                dttPaso = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                If dttPaso.Rows.Count > 0 Then
                                    txtTemporadaFicha.Text = dttArticulos.Rows(0)("Temporada")
                                    txtTemporadaDescripcionFicha.Text = "" & dttPaso.Rows(0)("Descripcion")
                                End If
                            End If
                        End If

                        ' Default layout: the currency price is hidden, the discount labels show
                        ' only for articles without a promotion code, and the promotion boxes show
                        ' only for articles with one.
                        lblPrecioDivisa1Ficha.Visible = False
                        txtPrecioDivisa.Visible = False
                        Me.lblPctDescuento.Visible = dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value
                        Me.lblPorDescuentoFicha.Visible = dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value
                        Me.txtPromocion.Visible = Not (dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value)
                        Me.txtPrecioPromocion.Visible = Not (dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value)
                        If Not dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value Then


                            Dim strNombrePromocion As String = ""
                            Dim strLabelPromocion As String = ""
                            Dim strPrecioPromocion As String = ""
                            Dim strSQL As String = ""
                            Dim dttPromo As DataTable
                            Dim dblPrecioArticulo As Double

                            ' Promotion rows are searched from most to least specific, by article,
                            ' then family, subfamily, manufacturer and season, stopping at the
                            ' first query that returns rows. DBNull.ToString gives an empty
                            ' string, so an article with no family is matched against Familia=''.
                            strSQL = "CodigoPromocion = '{0}' AND CodigoDeArticulo= '{1}'"
                            strSQL = String.Format(strSQL, Replace(dttArticulos.Rows(0)("CodigoPromocion").ToString, "'", "''"), Replace(dttArticulos.Rows(0)("CodigoDeArticulo").ToString, "'", "''"))
                            dttPromo = VGSQL.ExecuteSQL2DT("SELECt * FROM PromocionesEscalado WHERE " & strSQL, False, True)

                            If dttPromo Is Nothing OrElse dttPromo.Rows.Count = 0 Then
                                strSQL = "CodigoPromocion = '{0}' AND Familia= '{1}'"
                                strSQL = String.Format(strSQL, Replace(dttArticulos.Rows(0)("CodigoPromocion").ToString, "'", "''"), Replace(dttArticulos.Rows(0)("Familia").ToString, "'", "''"))
                                dttPromo = VGSQL.ExecuteSQL2DT("SELECt * FROM PromocionesEscalado WHERE " & strSQL, False, True)

                            End If

                            If dttPromo Is Nothing OrElse dttPromo.Rows.Count = 0 Then
                                strSQL = "CodigoPromocion = '{0}' AND SubFamilia= '{1}'"
                                strSQL = String.Format(strSQL, Replace(dttArticulos.Rows(0)("CodigoPromocion").ToString, "'", "''"), Replace(dttArticulos.Rows(0)("Subfamilia").ToString, "'", "''"))
                                dttPromo = VGSQL.ExecuteSQL2DT("SELECt * FROM PromocionesEscalado WHERE " & strSQL, False, True)

                            End If

                            If dttPromo Is Nothing OrElse dttPromo.Rows.Count = 0 Then

                                strSQL = "CodigoPromocion = '{0}' AND Fabricante= '{1}'"
                                strSQL = String.Format(strSQL, Replace(dttArticulos.Rows(0)("CodigoPromocion").ToString, "'", "''"), Replace(dttArticulos.Rows(0)("Fabricante").ToString, "'", "''"))
                                dttPromo = VGSQL.ExecuteSQL2DT("SELECt * FROM PromocionesEscalado WHERE " & strSQL, False, True)

                            End If

                            If dttPromo Is Nothing OrElse dttPromo.Rows.Count = 0 Then
                                strSQL = "CodigoPromocion = '{0}' AND Temporada= '{1}'"
                                strSQL = String.Format(strSQL, Replace(dttArticulos.Rows(0)("CodigoPromocion").ToString, "'", "''"), Replace(dttArticulos.Rows(0)("Temporada").ToString, "'", "''"))
                                dttPromo = VGSQL.ExecuteSQL2DT("SELECt * FROM PromocionesEscalado WHERE " & strSQL, False, True)

                            End If

                            If dttPromo Is Nothing OrElse dttPromo.Rows.Count = 0 Then

                                ' As a last step, and only for promotion code TD, any escalation
                                ' row with that code is accepted regardless of article or
                                ' grouping.
                                If dttArticulos.Rows(0)("CodigoPromocion").ToUpper = "TD" Then
                                    strSQL = "CodigoPromocion = '{0}'"
                                    strSQL = String.Format(strSQL, Replace(dttArticulos.Rows(0)("CodigoPromocion").ToString, "'", "''"), dttArticulos.Rows(0)("Temporada"))
                                    dttPromo = VGSQL.ExecuteSQL2DT("SELECt * FROM PromocionesEscalado WHERE " & strSQL, False, True)
                                End If

                            End If


                            ' Inside this branch CodigoPromocion is known to be set, so these
                            ' lines show the currency price and the discount labels and hide the
                            ' promotion boxes, the opposite of the default layout.
                            If dttPromo Is Nothing OrElse dttPromo.Rows.Count = 0 Then
                                lblPrecioDivisa1Ficha.Visible = False
                                txtPrecioDivisa.Visible = Not (dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value)
                                Me.lblPctDescuento.Visible = Not (dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value)
                                Me.lblPorDescuentoFicha.Visible = Not (dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value)
                                Me.txtPromocion.Visible = (dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value)
                                Me.txtPrecioPromocion.Visible = (dttArticulos.Rows(0)("CodigoPromocion") Is DBNull.Value)
                                blnCont = False

                            End If

                            ' The text starts with the translated promotion label and the
                            ' promotion code. The base price comes from
                            ' Aplicacion.Venta.PrecioVenta, not from the grid, and only the first
                            ' matching escalation row is used.
                            If blnCont Then
                                strNombrePromocion = CadenaTraducida(Me.Name, "lblPromocion", False) & " " & dttArticulos.Rows(0)("CodigoPromocion")
                                dblPrecioArticulo = Aplicacion.Venta.PrecioVenta(dttArticulos.Rows(0)("CodigoDeArticulo"))

                                ' The case is chosen by the article's TipoPromocion, while the
                                ' escalation row was chosen by CodigoPromocion.
                                Select Case dttArticulos.Rows(0)("TipoPromocion").ToUpper
                                    Case "AP"
                                        strLabelPromocion = CadenaTraducida(Me.Name, "Ficha_lblPrecioDivisaFicha", False) & " " & CadenaTraducida(Me.Name, "lblPromocion", False) & ":"
                                        ' Fixed-price promotions show PrecioNeto rounded to the
                                        ' price decimals.
                                        strPrecioPromocion = Math.Round(dttPromo.Rows(0)("PrecioNeto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    ' Percentage types subtract PorDto percent from the sale price
                                    ' and round: price 20.00, PorDto 15 and 2 decimals give 20 - 3
                                    ' = 17.00, and the label ends in "15%".
                                    Case "AD", "FD", "MAD", "SFD", "TD", "TED", "FAD"
                                        strLabelPromocion = CadenaTraducida("Generico", "Dto", False) & " {0}%"
                                        dblPrecioArticulo = Math.Round(dblPrecioArticulo - ((dblPrecioArticulo * dttPromo.Rows(0)("PorDto")) / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        strLabelPromocion = String.Format(strLabelPromocion, Math.Round(dttPromo.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")))
                                        strPrecioPromocion = Math.Round(dblPrecioArticulo, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    Case "APU", "AXB", "ADB"
                                    Case "CD", "CDD"
                                        ' Computes the price as in the percentage case and appends
                                        ' the DesdeCantidad threshold after the quantity caption,
                                        ' so 15% from quantity 3 reads "... 15% ... > 3".
                                        strLabelPromocion = CadenaTraducida("Generico", "Dto", False) & " {0}% " & CadenaTraducida("frmVentas", "Grid_Col_CantidadFacturada", False) & "> {1}"
                                        dblPrecioArticulo = Math.Round(dblPrecioArticulo - ((dblPrecioArticulo * dttPromo.Rows(0)("PorDto")) / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        strLabelPromocion = String.Format(strLabelPromocion, Math.Round(dttPromo.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")), dttPromo.Rows(0)("DesdeCantidad"))
                                        strPrecioPromocion = Math.Round(dblPrecioArticulo, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    Case "CP"
                                        ' The label shows PrecioNeto and the DesdeCantidad
                                        ' threshold, and the promotion price is PrecioNeto itself.
                                        strLabelPromocion = CadenaTraducida(Me.Name, "Ficha_lblPrecioDivisaFicha", False) & "= {0} " & CadenaTraducida("frmVentas", "Grid_Col_CantidadFacturada", False) & "> {1}"
                                        strLabelPromocion = String.Format(strLabelPromocion, Math.Round(dttPromo.Rows(0)("PrecioNeto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")), dttPromo.Rows(0)("DesdeCantidad"))
                                        strPrecioPromocion = Math.Round(dttPromo.Rows(0)("PrecioNeto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    Case "CR"
                                        ' Names the gift article through a scalar lookup of its
                                        ' description, where NULL becomes an empty string in SQL,
                                        ' and leaves the price box empty.
                                        strLabelPromocion = CadenaTraducida(Me.Name, "Regalo", False) & "'{0}' " & CadenaTraducida("frmVentas", "Grid_Col_CantidadFacturada", False) & "> {1}"
                                        strLabelPromocion = String.Format(strLabelPromocion, VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttPromo.Rows(0)("CodigoDeArticuloRegalo"), "'", "''") & "'", True), dttPromo.Rows(0)("DesdeCantidad"))
                                        strPrecioPromocion = ""
                                    Case "ID"
                                        ' Same price formula as the percentage types; the
                                        ' DesdeImporteVenta threshold is rounded with
                                        ' DecimalesImporte rather than DecimalesPrecio.
                                        strLabelPromocion = CadenaTraducida("Generico", "Dto", False) & " {0}% " & CadenaTraducida("Generico", "Importe", False) & "> {1}"
                                        dblPrecioArticulo = Math.Round(dblPrecioArticulo - ((dblPrecioArticulo * dttPromo.Rows(0)("PorDto")) / 100), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                        strLabelPromocion = String.Format(strLabelPromocion, Math.Round(dttPromo.Rows(0)("PorDto"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")), Math.Round(dttPromo.Rows(0)("DesdeImporteVenta"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                                        strPrecioPromocion = Math.Round(dblPrecioArticulo, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                                    Case "IP"
                                End Select
                                ' The promotion name and its rule go on two lines of the same box.
                                Me.txtPromocion.Text = strNombrePromocion & vbCrLf & strLabelPromocion
                                Me.txtPrecioPromocion.Text = strPrecioPromocion
                            End If

                        End If



                        ' Starts as the displayed article; for a kit the loop below may replace it
                        ' with one component, and the later comparison with the text box shows
                        ' whether that happened.
                        Dim strCodigoDeArticulo As String = Me.txtCodigoDeArticuloFicha.Text
                        ' An article that does not track stock may be a kit: each component in
                        ' Escandallos is checked and the stock-tracked one with the lowest total
                        ' stock is chosen, because that component limits how many kits can be
                        ' built.
                        If Not dttArticulos.Rows(0)("TratarStock") Then
                            Dim dttEscandallos As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE ArticuloAlQueCompone='" & Replace(strCodigoDeArticulo, "'", "''") & "'", False, True)

                            If Not (dttEscandallos Is Nothing) AndAlso dttEscandallos.Rows.Count > 0 Then
                                Dim dblStockMaximo As Double = 0.0 'Para articulos con Escandallos
                                Dim dblStockAuxiliar As Double = 0.0
                                Dim dttDatosEscandallos As DataTable
                                Dim i As Integer
                                ' Trace for components A (stock 5), B (2) and C (2): A is taken
                                ' first because the code still equals the article, B replaces it
                                ' since 2 <= 5, and C replaces B since 2 <= 2, so ties go to the
                                ' later component.
                                For i = 0 To dttEscandallos.Rows.Count - 1
                                    dttDatosEscandallos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttEscandallos.Rows(i)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                                    If dttDatosEscandallos.Rows(0)("TratarStock") Then
                                        '********* WebService *********
                                        If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineStocks") AndAlso Not blnDesactivadosWS Then
                                            ' Component stock is summed over all warehouses,
                                            ' through WS while online stocks are active and not
                                            ' disabled, otherwise by a local scalar query; a
                                            ' missing sum counts as 0.
                                            dblStockMaximo = Convert.ToDouble(WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT ISNULL(SUM(StockReal),0) as Stock FROM Stocks WHERE CodigoDeArticulo='" & Replace(dttDatosEscandallos.Rows(0)("CodigoDeArticulo"), "'", "''") & "'"))
                                        Else
                                            dblStockMaximo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN SUM(StockReal) IS NULL THEN 0 ELSE SUM(StockReal) END as Stock FROM Stocks WHERE CodigoDeArticulo='" & Replace(dttDatosEscandallos.Rows(0)("CodigoDeArticulo"), "'", "''") & "'", False)
                                        End If

                                        If strCodigoDeArticulo = Me.txtCodigoDeArticuloFicha.Text Then
                                            strCodigoDeArticulo = dttDatosEscandallos.Rows(0)("CodigoDeArticulo")
                                            dblStockAuxiliar = dblStockMaximo
                                        Else
                                            If dblStockMaximo <= dblStockAuxiliar Then
                                                strCodigoDeArticulo = dttDatosEscandallos.Rows(0)("CodigoDeArticulo")
                                                dblStockAuxiliar = dblStockMaximo
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If

                        ' The string from Rutinas.PermisosVendedor(0) is searched for the token
                        ' with its surrounding semicolons, so a longer profile name that merely
                        ' contains the word does not match.
                        Dim strPerfilesVendedorAuxiliar As String = Rutinas.PermisosVendedor(0)
                        ' Returns True without touching the stock grid when that token is present,
                        ' or when the article does not track stock and no stock-tracked component
                        ' was chosen; the grid then keeps its previous contents.
                        If InStr(strPerfilesVendedorAuxiliar, ";StocksExistencias;") > 0 OrElse (Not dttArticulos.Rows(0)("TratarStock") AndAlso strCodigoDeArticulo = Me.txtCodigoDeArticuloFicha.Text) Then
                            ' Even on this early return the web service indicator is set to OK
                            ' while online stocks are active.
                            If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineStocks") AndAlso Not blnDesactivadosWS Then
                                ' Estadísticas Web
                                lbWS2.ForeColor = Color.ForestGreen
                                lbWS2.Text = CadenaTraducida("Generico", "WSOK", False).ToUpper
                                PiWS2.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                            End If
                            Return True
                        End If
                        '********* WebService *********
                        'Mostrar Stocks desde WS
                        sSQL = "SELECT Articulos.CodigoDeArticulo AS CodigoDeArticulo, Almacenes.CodigoDeAlmacen AS CodigoDeAlmacen, Almacenes.NombreDelAlmacen AS NombreDelAlmacen, Stocks.StockReal AS StockReal, "
                        sSQL = sSQL & "Stocks.StockReservado, Stocks.PendienteServir, Stocks.PendienteRecibir "
                        sSQL = sSQL & ", " & Rutinas.ActualizarDisponible() & " AS Disponible "
                        sSQL = sSQL & "FROM Almacenes INNER JOIN "
                        sSQL = sSQL & "Stocks ON Almacenes.CodigoDeAlmacen = Stocks.Almacen INNER JOIN "
                        sSQL = sSQL & "Articulos ON Stocks.CodigoDeArticulo = Articulos.CodigoDeArticulo "
                        sSQL = sSQL & "WHERE Articulos.CodigoDeArticulo = '{0}' "

                        ' When extra warehouses are configured, the store's own number is put
                        ' first in the list: store 3 with setting "5,7" gives Stocks.Almacen IN
                        ' (3,5,7).
                        If Parametros.Articulos.Formulario.strMostrarAlmacenesEnStock <> "" Then
                            sSQL = sSQL & " AND Stocks.Almacen IN ({1})"
                            sSQL = String.Format(sSQL, Replace(strCodigoDeArticulo, "'", "''"), intNumeroDeTienda & "," & Parametros.Articulos.Formulario.strMostrarAlmacenesEnStock)
                        Else
                            sSQL = String.Format(sSQL, Replace(strCodigoDeArticulo, "'", "''"))
                        End If

                        ' Takes the web service path only while it is enabled, the store has
                        ' online stocks and no earlier failure has disabled it.
                        If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineStocks") AndAlso Not blnDesactivadosWS Then
                            Dim blnWS As Boolean
                            Try
                                blnDesactivadosWS = False
                                ' The service runs the same SQL centrally, and the first table of
                                ' its result is copied into dttStocks.
                                dttStocks = WS.ConsultaStocks(iOfficeClienteID, sSQL, Aplicacion.intNumeroDeTienda, Me.txtCodigoDeArticuloFicha.Text).Tables(0).Copy
                                If Not dttStocks Is Nothing AndAlso dttStocks.Rows.Count > 0 Then
                                    ' When the store handles neither online orders nor online
                                    ' customer orders, PendienteServir for its own warehouse is
                                    ' replaced with the local value, or 0 if that read fails, and
                                    ' the loop stops at the first matching row.
                                    If Not dttTienda.Rows(0)("OnlineEncargos") AndAlso Not dttTienda.Rows(0)("OnlinePedidosCliente") Then
                                        For i As Integer = 0 To dttStocks.Rows.Count - 1
                                            If dttStocks.Rows(i)("CodigoDeAlmacen") = intNumeroDeTienda Then
                                                Try
                                                    dttStocks.Rows(i)("PendienteServir") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PendienteServir IS NULL THEN 0 ELSE PendienteServir END FROM Stocks WHERE CodigoDeArticulo=N'" & Replace(strCodigoDeArticulo, "'", "''") & "' AND Almacen=" & intNumeroDeTienda, True)
                                                Catch ex As Exception
                                                    dttStocks.Rows(i)("PendienteServir") = 0
                                                End Try
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    blnWS = True
                                Else
                                    ' An article unknown centrally is reported to the user, its
                                    ' stocks are read locally, and the indicator ends up KO.
                                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_ArticuloNoEnCentral", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    dttStocks = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                    blnWS = False
                                End If
                            Catch ex As Exception
                                blnWS = False
                                ' dttStocks is not cleared before the call, so it may still hold
                                ' an earlier table. When it is Nothing, the error is only logged;
                                ' otherwise the user is warned. The local query runs in both
                                ' cases.
                                If dttStocks Is Nothing Then
                                    Aplicacion.ErrorHandler("Error de WS " & ex.Message, Aplicacion.SeveridadError.Informacion)
                                Else
                                    DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                                dttStocks = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                                ' While this stays set, every later call skips the web service,
                                ' both here and in the kit stock lookup above.
                                blnDesactivadosWS = True
                            End Try
                            ' Estadísticas Web
                            If blnWS Then
                                lbWS2.ForeColor = Color.ForestGreen
                                lbWS2.Text = CadenaTraducida("Generico", "WSOK", False).ToUpper
                                PiWS2.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                            Else
                                lbWS2.ForeColor = Color.Red
                                lbWS2.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                                PiWS2.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                            End If
                        Else
                            dttStocks = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                        End If
                        ' On later calls the web service branch is skipped once disabled, so this
                        ' repaints the KO indicator for stores with online stocks.
                        If blnDesactivadosWS AndAlso dttTienda.Rows(0)("OnlineStocks") Then
                            lbWS2.ForeColor = Color.Red
                            lbWS2.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                            PiWS2.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                        End If
                        ' Binds the stock table, sorts it by warehouse name and focuses the row of
                        ' the store's own warehouse, found by searching CodigoDeAlmacen from the
                        ' first row.
                        Me.GridStocks.DataSource = dttStocks
                        ExecuteSort(GridViewStocks, "NombreDelAlmacen")
                        Me.GridStocks.Focus()
                        Me.GridViewStocks.FocusedRowHandle = Me.GridViewStocks.LocateByValue(0, Me.GridViewStocks.Columns("CodigoDeAlmacen"), Aplicacion.intNumeroDeTienda)
                        Me.GridViewStocks.FocusedColumn = Me.GridViewStocks.Columns("CodigoDeAlmacen")

                        Return True

                    Else
                        ' Reached when neither the code nor an article picked from a model exists
                        ' in Articulos.
                        DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return False
                    End If

                End If
            End If
            ' Reached when no row is focused or the code box is empty.
            Return False
        Catch ex As Exception
            Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
        End Try
    End Function
#End Region


End Class
