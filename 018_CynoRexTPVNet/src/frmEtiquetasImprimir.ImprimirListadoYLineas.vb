' Builds and prints shelf labels from the rows of the GCabecera grid view over dttEtiquetas, and
' handles the form's keys, layout and label rows. InsertaLinea adds a row for an article and
' numbers it after the highest existing Posicion. ActualizaLinea changes a row's print count and
' refreshes the grid footers. ImprimirListado expands each grid row into one row per copy, adds
' article attributes read from the database, and passes the result to Rutinas.ImprimirEtiquetas.
' While that call runs, it swaps in the printer chosen in cbImpresora.
Option Explicit On

Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Tablas
Imports CynoRex.TPV.Net.Helpers
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports TelviZa.Win.Controls
Imports System.Convert
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Web.Services

Partial Public Class frmEtiquetasImprimir
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Métodos Privados "

    ''' <summary>
    ''' Fills dttCopia in two stages. First come filler rows that move printing down the label
    ''' sheet. Then come one row per copy of each grid row, with article attributes and their
    ''' descriptions looked up one row at a time. The printer override is put back in a Finally
    ''' block. Any error resets the cursor and shows a message instead of printing.
    ''' </summary>
    Private Sub ImprimirListado()
        Dim drwCab As DataRow
        Dim dttCopia As DataTable
        Dim dttAux As DataTable

        Dim iFila As Integer
        Dim iImpresion As Integer
        Dim sFiltro As String
        Dim Impresora As String

        Try

            Me.Cursor = Cursors.WaitCursor

            ' Turns the grid's filter panel text into the filter string passed to the printing
            ' routine. The placeholder operator tokens become "like" and "AND", and the square
            ' brackets around column names are removed. When no filter is set, the result is an
            ' empty string.
            sFiltro = "" & Replace(Replace(Replace(Replace(GCabecera.FilterPanelText, "FilterCriteriaToStringBinaryOperatorLike", "like"), "FilterCriteriaToStringGroupOperatorAnd", "AND"), "[", ""), "]", "")

            ' Clone copies only the column layout of dttEtiquetas. The extra columns below hold
            ' article attributes that the grid rows do not carry.
            dttCopia = dttEtiquetas.Clone
            dttCopia.Columns.Add("SubFamilia", GetType(String))
            dttCopia.Columns.Add("Fabricante", GetType(String))
            dttCopia.Columns.Add("Marca", GetType(String))
            dttCopia.Columns.Add("Temporada", GetType(String))
            dttCopia.Columns.Add("Modelo", GetType(String))
            dttCopia.Columns.Add("ModeloDesc", GetType(String))
            dttCopia.Columns.Add("Color", GetType(String))
            dttCopia.Columns.Add("Talla", GetType(String))
            dttCopia.Columns.Add("SubFamiliaDesc", GetType(String))
            dttCopia.Columns.Add("FabricanteDesc", GetType(String))
            dttCopia.Columns.Add("MarcaDesc", GetType(String))
            dttCopia.Columns.Add("TemporadaDesc", GetType(String))
            dttCopia.Columns.Add("ColorDesc", GetType(String))

            ' 2 líneas en blanco alineación impresora tér.
            '_______________________________________________________________________________

            For iFila = 0 To Convert.ToInt32(SEPosicion.Value - 2)
                drwCab = dttCopia.NewRow

                drwCab("Posicion") = 0
                drwCab("CodigoDeArticulo") = ""
                drwCab("Descripcion") = ""
                drwCab("Familia") = ""
                drwCab("PrecioEtiqueta") = 0
                drwCab("PrecioAnterior") = 0
                drwCab("Descuento") = 0
                drwCab("Observaciones") = ""
                drwCab("Impresiones") = 0
                drwCab("CB") = ""
                drwCab("CBImprimir") = ""
                drwCab("SubFamilia") = ""
                drwCab("Fabricante") = ""
                drwCab("Marca") = ""
                drwCab("Temporada") = ""
                drwCab("Modelo") = ""
                drwCab("ModeloDesc") = ""
                drwCab("Color") = ""
                drwCab("Talla") = ""
                drwCab("SubFamiliaDesc") = ""
                drwCab("FabricanteDesc") = ""
                drwCab("MarcaDesc") = ""
                drwCab("TemporadaDesc") = ""
                drwCab("ColorDesc") = ""

                dttCopia.Rows.Add(drwCab)
            Next

            ' Obtener Etiquetas
            '_______________________________________________________________________________

            For iFila = 0 To GCabecera.DataRowCount - 1
                ' Repeats the row once per requested copy. For example, Impresiones = 3 adds three
                ' identical rows, and a value of 0 or less adds none.
                For iImpresion = 0 To (GCabecera.GetRowCellValue(iFila, "Impresiones") - 1)

                    drwCab = dttCopia.NewRow

                    drwCab("Posicion") = GCabecera.GetRowCellValue(iFila, "Posicion")
                    drwCab("CodigoDeArticulo") = GCabecera.GetRowCellValue(iFila, "CodigoDeArticulo")
                    drwCab("Descripcion") = GCabecera.GetRowCellValue(iFila, "Descripcion")
                    drwCab("Familia") = GCabecera.GetRowCellValue(iFila, "Familia")
                    drwCab("PrecioEtiqueta") = GCabecera.GetRowCellValue(iFila, "PrecioEtiqueta")

                    If GCabecera.GetRowCellValue(iFila, "PrecioAnterior") Is DBNull.Value Then
                        drwCab("PrecioAnterior") = 0
                    Else
                        drwCab("PrecioAnterior") = GCabecera.GetRowCellValue(iFila, "PrecioAnterior")
                    End If

                    drwCab("Descuento") = GCabecera.GetRowCellValue(iFila, "Descuento")
                    drwCab("Observaciones") = GCabecera.GetRowCellValue(iFila, "Observaciones")
                    drwCab("Impresiones") = GCabecera.GetRowCellValue(iFila, "Impresiones")
                    drwCab("CB") = GCabecera.GetRowCellValue(iFila, "CB")

                    ' CBImprimir is set only when a barcode exists. Otherwise it stays DBNull, the
                    ' default of a new row.
                    If drwCab("CB") IsNot DBNull.Value Then
                        drwCab("CBImprimir") = Rutinas.CrearCodigoDeBarras(CType(drwCab("CB"), String))
                    End If

                    ' This lookup runs for every copy, so an article printed five times is queried
                    ' five times. Single quotes in the code are doubled so the value stays inside
                    ' the N'...' literal.
                    dttAux = VGSQL.ExecuteSQL2DT("SELECT SubFamilia,Fabricante,Marca,Temporada,Modelo,Color,Talla FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CType(drwCab("CodigoDeArticulo"), String), "'", "''") & "'", False, True)

                    If dttAux IsNot Nothing AndAlso dttAux.Rows.Count > 0 Then

                        If dttAux.Rows(0)("SubFamilia") Is DBNull.Value Then
                            drwCab("SubFamilia") = ""
                            drwCab("SubFamiliaDesc") = ""
                        Else
                            drwCab("SubFamilia") = dttAux.Rows(0)("SubFamilia")
                            ' Each description lookup returns the description when one exists and
                            ' falls back to the code itself when it is NULL. The lookups for
                            ' Fabricante, Marca, Temporada, Modelo and Color follow the same
                            ' pattern.
                            drwCab("SubFamiliaDesc") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN SubFamilia ELSE Descripcion END FROM SubFamilias WHERE SubFamilia=N'" & Replace(CType(dttAux.Rows(0)("SubFamilia"), String), "'", "''") & "'", True)
                        End If

                        If dttAux.Rows(0)("Fabricante") Is DBNull.Value Then
                            drwCab("Fabricante") = ""
                            drwCab("FabricanteDesc") = ""
                        Else
                            drwCab("Fabricante") = dttAux.Rows(0)("Fabricante")
                            drwCab("FabricanteDesc") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN Fabricante ELSE Nombre END FROM Fabricantes WHERE Fabricante=N'" & Replace(CType(dttAux.Rows(0)("Fabricante"), String), "'", "''") & "'", True)
                        End If

                        If dttAux.Rows(0)("Marca") Is DBNull.Value Then
                            drwCab("Marca") = ""
                            drwCab("MarcaDesc") = ""
                        Else
                            drwCab("Marca") = dttAux.Rows(0)("Marca")
                            drwCab("MarcaDesc") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN Marca ELSE Descripcion END FROM Marcas WHERE Marca=N'" & Replace(CType(dttAux.Rows(0)("Marca"), String), "'", "''") & "'", True)
                        End If

                        If dttAux.Rows(0)("Temporada") Is DBNull.Value Then
                            drwCab("Temporada") = ""
                            drwCab("TemporadaDesc") = ""
                        Else
                            drwCab("Temporada") = dttAux.Rows(0)("Temporada")
                            drwCab("TemporadaDesc") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN Temporada ELSE Descripcion END FROM Temporadas WHERE Temporada=N'" & Replace(CType(dttAux.Rows(0)("Temporada"), String), "'", "''") & "'", True)
                        End If

                        If dttAux.Rows(0)("Modelo") Is DBNull.Value Then
                            drwCab("Modelo") = ""
                            drwCab("ModeloDesc") = ""
                        Else
                            drwCab("Modelo") = dttAux.Rows(0)("Modelo")
                            drwCab("ModeloDesc") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN CodigoDeArticulo ELSE Descripcion END FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(CType(dttAux.Rows(0)("Modelo"), String), "'", "''") & "'", True)
                        End If

                        If dttAux.Rows(0)("Color") Is DBNull.Value Then
                            drwCab("Color") = ""
                            drwCab("ColorDesc") = ""
                        Else
                            drwCab("Color") = dttAux.Rows(0)("Color")
                            drwCab("ColorDesc") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN IdColor ELSE Descripcion END FROM Colores WHERE IdColor=N'" & Replace(CType(dttAux.Rows(0)("Color"), String), "'", "''") & "'", True)
                        End If

                        ' Talla is copied as it stands, with no description lookup.
                        If dttAux.Rows(0)("Talla") Is DBNull.Value Then
                            drwCab("Talla") = ""
                        Else
                            drwCab("Talla") = dttAux.Rows(0)("Talla")
                        End If

                    Else

                        ' When the article is not found, the code columns are set to empty. The
                        ' *Desc columns are not set in this branch, so they stay DBNull.
                        drwCab("SubFamilia") = ""
                        drwCab("Fabricante") = ""
                        drwCab("Marca") = ""
                        drwCab("Temporada") = ""
                        drwCab("Modelo") = ""
                        drwCab("Color") = ""
                        drwCab("Talla") = ""

                    End If

                    dttCopia.Rows.Add(drwCab)

                Next
            Next

            Me.Cursor = Cursors.Default

            ' The printer name is kept in the shared Parametros table, so the combo's printer is
            ' written there only for the duration of the print call. The Finally block restores
            ' the saved name even if printing throws.
            Impresora = Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0)("NombreWin")
            Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0)("NombreWin") = cbImpresora.EditValue
            Try
                Helpers.DAL.Rutinas.ImprimirEtiquetas(dttCopia, sFiltro, cbEtiquetas.Text)
            Finally
                Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0)("NombreWin") = Impresora
            End Try

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("ImprimirListado: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the key was handled and False for any other key, so the caller can let
    ''' unhandled keys go on to normal processing. Select Case takes the first matching branch, so a
    ''' navigation key set to Escape, Delete, F2 or F7 is handled by that earlier branch instead.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ProcesaTecla = True
        Select Case Key

            Case Keys.Escape
                ' Setting DialogResult on a form shown with ShowDialog closes it with a Cancel
                ' result.
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

            Case Keys.Delete
                EliminarLinea()

            Case Keys.F2
                ' In SydeRel mode of type 1, F2 does not print. It only offers to open the web
                ' portal after closing the open SydeRel sessions.
                If Aplicacion.blnSydeRel AndAlso Aplicacion.iSydeRelTipo = 1 Then
                    If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_SoloUsuariosPremium", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Dim r As String = ""
                        Aplicacion.WSSydeRel.CerrarSesionesAbiertasSydeRel(Aplicacion.strSydeRelUsuario, Aplicacion.strSydeRelPwd, r)
                        Process.Start("http://portal.example/Login.aspx?Id=" & Aplicacion.strSydeRelUsuario & "&Pwd=" & Helpers.DAL.Rutinas.Encriptar(Aplicacion.strSydeRelPwd, True))
                    End If
                Else
                    ImprimirListado()
                End If

            Case Keys.F7
                MostrarArticulos()

            Case TPV.Net.Parametros.Navegacion.keyAvPag
                GCabecera.MoveNextPage()

            Case TPV.Net.Parametros.Navegacion.keyRePag
                GCabecera.MovePrevPage()

            Case Else
                ProcesaTecla = False
        End Select

    End Function

    ''' <summary>
    ''' Maximises the form at the origin. It splits the usable width (Me.Width - 30) into ninths:
    ''' eight ninths go to the grid, and one ninth forms a right-hand column of panel buttons. For
    ''' example, a width of 1030 gives a grid width of Int(1000/9*8) = 888, ending at 892. Each
    ''' button is Int(1000/9) = 111 wide, with Left = 1030 - 111 - 10 = 909.
    ''' </summary>
    Private Sub PosicionaControles()


        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado

        Me.Top = 0
        Me.Left = 0

        With GridListado
            .Top = 150
            .Left = 4
            .Width = Int(((Me.Width - 30) / 9) * 8)
            .Height = Me.Height - .Top - 40
        End With

        Dim ctlActual As Control
        For Each ctlActual In Me.Controls

            ' Panel buttons are recognised by their full type name. The five named buttons are
            ' left out of the right-hand column and are placed next to DTFechaE and the grid
            ' further down.
            If ctlActual.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                If Not ctlActual.Name = "btMasEntradas" AndAlso Not ctlActual.Name = "btMasPrecios" AndAlso Not ctlActual.Name = "btMasOferta" AndAlso Not ctlActual.Name = "BtPrecio1y2" AndAlso Not ctlActual.Name = "btRefrescar" Then
                    ctlActual.Width = Int((Me.Width - 30) / 9)
                    ctlActual.Left = Me.Width - ctlActual.Width - 10
                    If ctlActual.Name = "pnbSalir" Then
                        ' Pins pnbSalir to the bottom of the form, 40 pixels above the bottom
                        ' edge.
                        ctlActual.Top = Me.Height - pnbSalir.Height - 40
                    End If
                End If
            End If

        Next

        btMasEntradas.Left = DTFechaE.Left + DTFechaE.Width + 25
        btMasPrecios.Left = btMasEntradas.Left
        btMasOferta.Left = btMasEntradas.Left
        BtPrecio1y2.Left = btMasEntradas.Left

        ' Right-aligns the option controls to the grid's right edge. SENumPrint sits 6 pixels to
        ' the left of btRefrescar.
        cbEtiquetas.Left = GridListado.Left + GridListado.Width - cbEtiquetas.Width
        SEPosicion.Left = GridListado.Left + GridListado.Width - SEPosicion.Width
        btRefrescar.Left = GridListado.Left + GridListado.Width - btRefrescar.Width
        SENumPrint.Left = btRefrescar.Left - SENumPrint.Width - 6
        cbImpresora.Left = GridListado.Left + GridListado.Width - cbImpresora.Width
        ' Places the labels at the leftmost of the two positions that keep each label clear of its
        ' combo, so the labels line up in one column.
        Dim lLeft As Integer = Min(cbEtiquetas.Left - lbEtiqueta.Width, cbImpresora.Left - lbImpresora.Width)

        lbEtiqueta.Left = lLeft
        lbImpresora.Left = lLeft
        lbPosicion.Left = lLeft
        lbNImpresiones.Left = lLeft

    End Sub

    ''' <summary>
    ''' Adds one label row for sArticulo. sTipo selects how PrecioAnterior, Observaciones and
    ''' Descuento are filled: for "P", Observaciones carries the previous price rather than a note.
    ''' For any other sTipo value, those fields stay unset. If the article is not found, Rows(0)
    ''' throws, and the catch reports the article as not existing.
    ''' </summary>
    Private Sub InsertaLinea(ByVal sTipo As String, ByVal sArticulo As String, Optional ByVal Observaciones As String = "", Optional ByVal Impresiones As Integer = 0)
        Dim drwCab As DataRow
        Dim dttArticulo As DataTable
        Dim lPosicion As Long
        Dim sSQL As String

        Try

            sSQL = "SELECT Articulos.CodigoDeArticulo,Articulos.Descripcion,TipoPromocion,CodigoPromocion,CodigoBarras_ean13,EnOferta,NoEtiqueta,"
            sSQL = sSQL + " FamiliasDeArticulos.Descripcion as Familia,Articulos.TratarStock FROM Articulos LEFT JOIN FamiliasDeArticulos ON  FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
            sSQL = sSQL & " WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'"
            dttArticulo = VGSQL.ExecuteSQL2DT(sSQL, False, True)

            ' Articles flagged NoEtiqueta are skipped without a message.
            If dttArticulo.Rows(0)("NoEtiqueta") Then
                Exit Sub
            End If

            ' Positions continue from the current maximum. An empty table, where MAX returns
            ' DBNull, starts at 1.
            If dttEtiquetas.Compute("MAX(Posicion)", "") Is DBNull.Value Then
                lPosicion = 1
            Else
                lPosicion = dttEtiquetas.Compute("MAX(Posicion)", "") + 1
            End If

            drwCab = dttEtiquetas.NewRow

            drwCab("Posicion") = lPosicion
            drwCab("CodigoDeArticulo") = sArticulo
            drwCab("Descripcion") = dttArticulo.Rows(0)("Descripcion")
            drwCab("Familia") = dttArticulo.Rows(0)("Familia")
            drwCab("PrecioEtiqueta") = Aplicacion.Venta.PrecioVenta(sArticulo)
            drwCab("CB") = dttArticulo.Rows(0)("CodigoBarras_ean13")

            Select Case sTipo

                Case "A"
                    ' Only articles on offer with promotion type AD or AP get the tariff price as
                    ' the previous price. They also get the promotion code as the observation and
                    ' the discount from PromocionesEscalado for that promotion and article. Other
                    ' articles behave like type "E".
                    If CType(dttArticulo.Rows(0)("EnOferta"), Boolean) AndAlso ((dttArticulo.Rows(0)("TipoPromocion") = "AD") OrElse (dttArticulo.Rows(0)("TipoPromocion") = "AP")) Then
                        drwCab("PrecioAnterior") = TPV.Net.Helpers.DAL.Rutinas.PrecioTarifa(sArticulo, 0)
                        drwCab("Observaciones") = dttArticulo.Rows(0)("CodigoPromocion")
                        drwCab("Descuento") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(dttArticulo.Rows(0)("CodigoPromocion").ToString, "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", True)
                    Else
                        drwCab("Observaciones") = Observaciones
                        drwCab("Descuento") = 0
                    End If

                Case "E"
                    drwCab("Observaciones") = Observaciones
                    drwCab("Descuento") = 0

                Case "P"
                    drwCab("PrecioAnterior") = Observaciones
                    drwCab("Descuento") = 0
                    drwCab("Observaciones") = ""

                Case "O"
                    drwCab("PrecioAnterior") = TPV.Net.Helpers.DAL.Rutinas.PrecioTarifa(sArticulo, 0)
                    drwCab("Observaciones") = Observaciones
                    ' Here Observaciones is used as the promotion code for the discount lookup,
                    ' and it is also stored as the observation. A NULL PorDto gives 0.
                    drwCab("Descuento") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(Observaciones, "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", True)


            End Select

            ' An Impresiones value of 0 means "choose automatically". That gives one copy for
            ' articles that do not track stock, and otherwise the current stock of the article in
            ' this store.
            If Impresiones = 0 Then

                If Not dttArticulo.Rows(0)("TratarStock") Then
                    drwCab("Impresiones") = 1
                Else
                    drwCab("Impresiones") = Aplicacion.Venta.ObtenerStock(sArticulo, Aplicacion.intNumeroDeTienda)
                End If
            Else
                drwCab("Impresiones") = Impresiones
            End If

            dttEtiquetas.Rows.Add(drwCab)
            ' AcceptChanges marks the new row as unchanged, so it does not count as a pending
            ' insert in the table's change tracking.
            drwCab.AcceptChanges()

        Catch ex As Exception
            XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & ":" & sArticulo, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the row by a linear search on Posicion. If no row matches, drwCab stays Nothing and
    ''' the assignment throws. The catch then shows the error. After the update, the footer texts
    ''' are rebuilt: the line count, and the sum of Impresiones over rows where that value is
    ''' positive.
    ''' </summary>
    Private Sub ActualizaLinea(ByVal lPosicion As Long, ByVal dCantidad As Double)
        Dim drwCab As DataRow
        Dim iFila As Integer

        Try

            drwCab = Nothing
            For iFila = 0 To dttEtiquetas.Rows.Count - 1

                If Not (dttEtiquetas.Rows(iFila)("Posicion") Is DBNull.Value) AndAlso dttEtiquetas.Rows(iFila)("Posicion") = lPosicion Then
                    drwCab = dttEtiquetas.Rows(iFila)
                    Exit For
                End If
            Next

            drwCab("Impresiones") = dCantidad
            drwCab.AcceptChanges()

            GCabecera.Columns("CodigoDeArticulo").SummaryItem.DisplayFormat = Aplicacion.CadenaTraducida("Diseño", "Lineas", False) & ": " & dttEtiquetas.Rows.Count
            GCabecera.Columns("Impresiones").SummaryItem.DisplayFormat = (Aplicacion.CadenaTraducida("Generico", "Etiquetas", False) & ": ") & dttEtiquetas.Compute("SUM(Impresiones)", "Impresiones>0")

        Catch ex As Exception
            MsgBox("ActualizaLinea: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Treats a row whose Posicion is DBNull, Nothing or 0 as the grid's new-item row. The plain Or
    ''' evaluates every test. Comparing DBNull with 0 throws, so the last test is wrapped in a Try
    ''' that keeps the result already computed.
    ''' </summary>
    Private Function EsLineaInsercion(ByVal RowHandle As Integer) As Boolean
        EsLineaInsercion = (GCabecera.GetRowCellValue(RowHandle, "Posicion") Is DBNull.Value) Or (GCabecera.GetRowCellValue(RowHandle, "Posicion") Is Nothing)

        Try
            EsLineaInsercion = EsLineaInsercion Or (GCabecera.GetRowCellValue(RowHandle, "Posicion") = 0)
        Catch ex As Exception

        End Try

    End Function

#End Region

End Class
