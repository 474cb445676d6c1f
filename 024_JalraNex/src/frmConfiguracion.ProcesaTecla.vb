' Routes function-key presses on the configuration form to actions on two grids: DGV when TB's
' selected page is named Articulos, and DGVF otherwise. Most keys edit the selected rows in place.
' They set a background colour, a font, a font colour or one of three printer slots, or they
' remove rows. F7 and F10 append new rows to dttArticulos or dttFamilias, tagged with the current
' Seccion, either from a pick list or by copying another section's stored configuration. Lists are
' shown through frmListados, which is given a SQL query, caption and column widths, then
' RedimensionarControles, before ShowDialog. F12 saves through GuardarEnBase and closes the form,
' and Escape closes it without that call.
Imports SkinTpvNetVerdeNET
Imports System.Data.SqlClient
Imports JalraNex.Aplicacion
Imports DevExpress.XtraEditors
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports CynoRex.Win.Controls

Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Codigo Scroll 2"

    ''' <summary>
    ''' Takes the pressed key and acts on the grid of the active tab; sender is not read. The
    ''' function result is never assigned in any branch, so callers receive the Boolean default
    ''' False whatever key is handled.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean

        ' Keys not listed here fall through with no action.
        Select Case Key
            Case Keys.F12
                ' Moving the current cell to the top-left corner ends any edit in progress, so a
                ' value still being typed is committed to the grid before GuardarEnBase runs. The
                ' Nothing check means cell (0,0) is only indexed when the grid already has a
                ' current cell, and therefore at least one row.
                If DGV.CurrentCell Is Nothing = False Then
                    DGV.CurrentCell = DGV(0, 0)
                End If
                If DGVF.CurrentCell Is Nothing = False Then
                    DGVF.CurrentCell = DGVF(0, 0)
                End If
                GuardarEnBase()
                ' DialogResult is set before Dispose so a caller that showed the form modally sees
                ' OK; any exception raised while disposing is swallowed.
                DialogResult = Windows.Forms.DialogResult.OK
                Try
                    Dispose()
                Catch ex As Exception
                End Try
            ' Escape closes the same way as F12 and also reports OK, but without calling
            ' GuardarEnBase, so the dialog result alone does not tell the caller whether a save
            ' took place.
            Case Keys.Escape
                DialogResult = Windows.Forms.DialogResult.OK
                Try
                    Dispose()
                Catch ex As Exception
                End Try
            ' F3 sets the background colour of the chosen rows. This block only runs when at least
            ' one row is selected, and it stops at once if the current row's article code is
            ' DBNull.
            Case Keys.F3
                If TB.SelectedTabPage.Name = "Articulos" Then
                    If DGV.SelectedRows.Count <> 0 Then
                        If DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                        ' Cancelling the colour dialog leaves every cell as it was.
                        If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Function
                        For Each Row As DataGridViewRow In DGV.SelectedRows
                            ' ColorTranslator.ToWin32 packs the colour as red + green*256 +
                            ' blue*65536, so pure red is stored as 255 and pure blue as 16711680;
                            ' the cell holds this integer, not a Color object.
                            Row.Cells("Color").Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                        Next
                        If DGV.SelectedRows.Count = 0 Then
                            DGV.Rows(DGV.CurrentRow.Index).Cells("Color").Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                        End If
                        ' RefreshEdit reloads the current cell's editor from the stored cell
                        ' value, so a half-typed edit there is replaced by what was just written.
                        DGV.RefreshEdit()
                    End If
                Else
                    ' Any page other than Articulos is treated as the families grid and follows
                    ' the same rules on DGVF.
                    If DGVF.SelectedRows.Count <> 0 Then
                        If DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                        If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Function
                        For Each Row As DataGridViewRow In DGVF.SelectedRows
                            Row.Cells("Color").Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                        Next
                        If DGVF.SelectedRows.Count = 0 Then
                            DGVF.Rows(DGVF.CurrentRow.Index).Cells("Color").Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                        End If
                        DGVF.RefreshEdit()
                    End If
                End If
            ' F4 sets the font of the chosen rows, with the same selection and DBNull guards as
            ' F3.
            Case Keys.F4
                If TB.SelectedTabPage.Name = "Articulos" Then
                    If DGV.SelectedRows.Count <> 0 Then
                        If DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                        ' The dialog opens preloaded with the font of the current row's Fuente
                        ' cell style, so the user starts from what the grid is showing.
                        FontDialog.Font = DGV.Rows(DGV.CurrentRow.Index).Cells("Fuente").Style.Font
                        If FontDialog.ShowDialog() <> DialogResult.OK Then Exit Function
                        For Each Row As DataGridViewRow In DGV.SelectedRows
                            ' The font is stored as text in the form Name;Size;Style. Size is
                            ' converted to text in the current culture and any comma becomes a
                            ' period, so Arial 9.75 bold is stored as Arial;9.75;Bold even under a
                            ' comma-decimal culture; combined styles read like Bold, Italic.
                            Row.Cells("Fuente").Value = FontDialog.Font.Name & ";" & Replace(FontDialog.Font.Size, ",", ".") & ";" & FontDialog.Font.Style.ToString
                        Next
                        If DGV.SelectedRows.Count = 0 Then
                            DGV.Rows(DGV.CurrentRow.Index).Cells("Fuente").Value = FontDialog.Font.Name & ";" & Replace(FontDialog.Font.Size, ",", ".") & ";" & FontDialog.Font.Style.ToString
                        End If
                        DGV.RefreshEdit()
                    End If
                Else
                    If DGVF.SelectedRows.Count <> 0 Then
                        If DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                        FontDialog.Font = DGVF.Rows(DGVF.CurrentRow.Index).Cells("Fuente").Style.Font
                        If FontDialog.ShowDialog() <> DialogResult.OK Then Exit Function
                        For Each Row As DataGridViewRow In DGVF.SelectedRows
                            Row.Cells("Fuente").Value = FontDialog.Font.Name & ";" & Replace(FontDialog.Font.Size, ",", ".") & ";" & FontDialog.Font.Style.ToString
                        Next
                        If DGVF.SelectedRows.Count = 0 Then
                            DGVF.Rows(DGVF.CurrentRow.Index).Cells("Fuente").Value = FontDialog.Font.Name & ";" & Replace(FontDialog.Font.Size, ",", ".") & ";" & FontDialog.Font.Style.ToString
                        End If
                        DGVF.RefreshEdit()
                    End If
                End If
            ' F5, F8 and F9 assign printer slots 1, 2 and 3. With rows selected the guard is
            ' skipped; with none selected there must be a current row with an article code,
            ' because the fallback below writes into that row.
            Case Keys.F5
                If TB.SelectedTabPage.Name = "Articulos" Then
                    If DGV.SelectedRows.Count = 0 Then
                        If DGV.CurrentRow Is Nothing OrElse DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                    End If
                End If

                ' This check is separate from the Articulos one, so exactly one of the two guards
                ' applies for these two page names.
                If TB.SelectedTabPage.Name = "Familias" Then
                    If DGVF.SelectedRows.Count = 0 Then
                        If DGVF.CurrentRow Is Nothing OrElse DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                    End If
                End If


                ' frmListados is configured before it is shown. SQL fills the list, Origen tags
                ' what is being listed, and RedimensionarControles is called after the column
                ' widths are set.
                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    ' The translated word for printer gets a plain s appended to make the plural
                    ' caption.
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"

                    .RedimensionarControles()
                    ' On OK, the values held in Periferico, Impresora, Tienda and Caja are written
                    ' into the slot-1 columns of every selected row, or of the current row when
                    ' nothing is selected.
                    If .ShowDialog() = DialogResult.OK Then
                        ' The page name is read again here, so the rows written are those of the
                        ' grid on the active tab.
                        If TB.SelectedTabPage.Name = "Articulos" Then
                            For Each Row As DataGridViewRow In DGV.SelectedRows
                                Row.Cells("NumeroPeriferico1").Value = Periferico
                                Row.Cells("NombrePeriferico1").Value = Impresora
                                Row.Cells("TiendaPeriferico1").Value = Tienda
                                Row.Cells("CajaPeriferico1").Value = Caja
                            Next
                            If DGV.SelectedRows.Count = 0 Then
                                DGV.Rows(DGV.CurrentRow.Index).Cells("NumeroPeriferico1").Value = Periferico
                                DGV.Rows(DGV.CurrentRow.Index).Cells("NombrePeriferico1").Value = Impresora
                                DGV.Rows(DGV.CurrentRow.Index).Cells("TiendaPeriferico1").Value = Tienda
                                DGV.Rows(DGV.CurrentRow.Index).Cells("CajaPeriferico1").Value = Caja
                            End If
                            DGV.RefreshEdit()
                        Else
                            For Each Row As DataGridViewRow In DGVF.SelectedRows
                                Row.Cells("NumeroPeriferico1").Value = Periferico
                                Row.Cells("NombrePeriferico1").Value = Impresora
                                Row.Cells("TiendaPeriferico1").Value = Tienda
                                Row.Cells("CajaPeriferico1").Value = Caja
                            Next
                            If DGVF.SelectedRows.Count = 0 Then
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("NumeroPeriferico1").Value = Periferico
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("NombrePeriferico1").Value = Impresora
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("TiendaPeriferico1").Value = Tienda
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("CajaPeriferico1").Value = Caja
                            End If
                            DGVF.RefreshEdit()
                        End If
                        ' The list form is disposed only on the OK path.
                        .Dispose()
                    End If
                End With
            ' F8 repeats the F5 flow with the same guards and query, but writes the slot-2
            ' columns.
            Case Keys.F8
                If TB.SelectedTabPage.Name = "Articulos" Then
                    If DGV.SelectedRows.Count = 0 Then
                        If DGV.CurrentRow Is Nothing OrElse DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                    End If
                End If

                If TB.SelectedTabPage.Name = "Familias" Then
                    If DGVF.SelectedRows.Count = 0 Then
                        If DGVF.CurrentRow Is Nothing OrElse DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                    End If
                End If

                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"

                    .RedimensionarControles()
                    If .ShowDialog() = DialogResult.OK Then
                        If TB.SelectedTabPage.Name = "Articulos" Then
                            For Each Row As DataGridViewRow In DGV.SelectedRows
                                ' Slot 2 uses the same four values as slot 1, so a row can send to
                                ' up to three printers chosen independently.
                                Row.Cells("NumeroPeriferico2").Value = Periferico
                                Row.Cells("NombrePeriferico2").Value = Impresora
                                Row.Cells("TiendaPeriferico2").Value = Tienda
                                Row.Cells("CajaPeriferico2").Value = Caja
                            Next
                            If DGV.SelectedRows.Count = 0 Then
                                DGV.Rows(DGV.CurrentRow.Index).Cells("NumeroPeriferico2").Value = Periferico
                                DGV.Rows(DGV.CurrentRow.Index).Cells("NombrePeriferico2").Value = Impresora
                                DGV.Rows(DGV.CurrentRow.Index).Cells("TiendaPeriferico2").Value = Tienda
                                DGV.Rows(DGV.CurrentRow.Index).Cells("CajaPeriferico2").Value = Caja
                            End If
                            DGV.RefreshEdit()
                        Else
                            For Each Row As DataGridViewRow In DGVF.SelectedRows
                                Row.Cells("NumeroPeriferico2").Value = Periferico
                                Row.Cells("NombrePeriferico2").Value = Impresora
                                Row.Cells("TiendaPeriferico2").Value = Tienda
                                Row.Cells("CajaPeriferico2").Value = Caja
                            Next
                            If DGVF.SelectedRows.Count = 0 Then
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("NumeroPeriferico2").Value = Periferico
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("NombrePeriferico2").Value = Impresora
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("TiendaPeriferico2").Value = Tienda
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("CajaPeriferico2").Value = Caja
                            End If
                            DGVF.RefreshEdit()
                        End If
                        .Dispose()
                    End If
                End With
            ' F9 repeats the F5 flow for the slot-3 columns.
            Case Keys.F9
                If TB.SelectedTabPage.Name = "Articulos" Then
                    If DGV.SelectedRows.Count = 0 Then
                        If DGV.CurrentRow Is Nothing OrElse DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                    End If
                End If

                If TB.SelectedTabPage.Name = "Familias" Then
                    If DGVF.SelectedRows.Count = 0 Then
                        If DGVF.CurrentRow Is Nothing OrElse DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                    End If
                End If

                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"

                    .RedimensionarControles()
                    If .ShowDialog() = DialogResult.OK Then
                        If TB.SelectedTabPage.Name = "Articulos" Then
                            For Each Row As DataGridViewRow In DGV.SelectedRows
                                Row.Cells("NumeroPeriferico3").Value = Periferico
                                Row.Cells("NombrePeriferico3").Value = Impresora
                                Row.Cells("TiendaPeriferico3").Value = Tienda
                                Row.Cells("CajaPeriferico3").Value = Caja
                            Next
                            If DGV.SelectedRows.Count = 0 Then
                                DGV.Rows(DGV.CurrentRow.Index).Cells("NumeroPeriferico3").Value = Periferico
                                DGV.Rows(DGV.CurrentRow.Index).Cells("NombrePeriferico3").Value = Impresora
                                DGV.Rows(DGV.CurrentRow.Index).Cells("TiendaPeriferico3").Value = Tienda
                                DGV.Rows(DGV.CurrentRow.Index).Cells("CajaPeriferico3").Value = Caja
                            End If
                            DGV.RefreshEdit()
                        Else
                            For Each Row As DataGridViewRow In DGVF.SelectedRows
                                Row.Cells("NumeroPeriferico3").Value = Periferico
                                Row.Cells("NombrePeriferico3").Value = Impresora
                                Row.Cells("TiendaPeriferico3").Value = Tienda
                                Row.Cells("CajaPeriferico3").Value = Caja
                            Next
                            If DGVF.SelectedRows.Count = 0 Then
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("NumeroPeriferico3").Value = Periferico
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("NombrePeriferico3").Value = Impresora
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("TiendaPeriferico3").Value = Tienda
                                DGVF.Rows(DGVF.CurrentRow.Index).Cells("CajaPeriferico3").Value = Caja
                            End If
                            DGVF.RefreshEdit()
                        End If
                        .Dispose()
                    End If
                End With
            ' F6 and Delete remove selected rows that carry an article code; rows whose code is
            ' DBNull stay in place. Unlike the editing keys, nothing happens when no row is
            ' selected.
            Case Keys.F6, Keys.Delete
                If TB.SelectedTabPage.Name = "Articulos" Then
                    For Each Row As DataGridViewRow In DGV.SelectedRows
                        If Row.Cells("CodigoDeArticulo").Value IsNot DBNull.Value Then
                            DGV.Rows.RemoveAt(Row.Index)
                        End If
                    Next
                Else
                    For Each Row As DataGridViewRow In DGVF.SelectedRows
                        If Row.Cells("CodigoDeArticulo").Value IsNot DBNull.Value Then
                            DGVF.Rows.RemoveAt(Row.Index)
                        End If
                    Next
                End If
            ' F2 sets the font colour (ColorFuente) with the same Win32 integer encoding as F3.
            ' Unlike F3, it also works with no selection by falling back to the current row, which
            ' must exist and have an article code.
            Case Keys.F2
                If TB.SelectedTabPage.Name = "Articulos" Then
                    If DGV.SelectedRows.Count = 0 Then
                        If DGV.CurrentRow Is Nothing OrElse DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                    End If
                    ' The guard above runs before the dialog, so no colour picker is shown for a
                    ' row that would be rejected.
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Function
                    For Each Row As DataGridViewRow In DGV.SelectedRows
                        Row.Cells("ColorFuente").Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                    Next
                    If DGV.SelectedRows.Count = 0 Then
                        DGV.Rows(DGV.CurrentRow.Index).Cells("ColorFuente").Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                    End If

                    DGV.RefreshEdit()

                Else

                    ' The families grid follows the same rules with the same column names.
                    If DGVF.SelectedRows.Count = 0 Then
                        If DGVF.CurrentRow Is Nothing OrElse DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Function
                    End If
                    If ColorDialog.ShowDialog() <> DialogResult.OK Then Exit Function
                    For Each Row As DataGridViewRow In DGVF.SelectedRows
                        Row.Cells("ColorFuente").Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                    Next
                    If DGVF.SelectedRows.Count = 0 Then
                        DGVF.Rows(DGVF.CurrentRow.Index).Cells("ColorFuente").Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                    End If

                    DGVF.RefreshEdit()

                End If
            ' F7 adds articles or families, chosen from a list, to the current section's table.
            Case Keys.F7
                ' bNoValidar stays True while the picker is open and rows are appended, and it is
                ' reset to False at the end of this branch.
                bNoValidar = True
                If TB.SelectedTabPage.Name = "Articulos" Then
                    With frmListados
                        ' TallasActivadas chooses the source table, ArticulosModelo when set and
                        ' Articulos otherwise. Both queries leave out obsolete articles and those
                        ' hidden in the TPV, and join the family table to show the family
                        ' description.
                        If TallasActivadas = True Then
                            .SQL = "SELECT CodigoDeArticulo as Articulo ,ArticulosModelo.Descripcion as Descripcion, FamiliasDeArticulos.Descripcion as Familia"
                            .SQL &= " FROM ArticulosModelo INNER JOIN FamiliasDeArticulos ON ArticulosModelo.Familia=FamiliasDeArticulos.CodigoDeFamilia WHERE Obsoleto=0 AND OcultarEnTPV=0"
                        Else
                            .SQL = "SELECT CodigoDeArticulo as Articulo ,Articulos.Descripcion as Descripcion, FamiliasDeArticulos.Descripcion as Familia"
                            .SQL &= " FROM Articulos INNER JOIN FamiliasDeArticulos ON Articulos.Familia=FamiliasDeArticulos.CodigoDeFamilia WHERE Obsoleto=0 AND OcultarEnTPV=0"
                        End If

                        .Caption = CadenaTraducida("Generico", "CodigoDeArticulos")
                        .AnchoCol1 = 120
                        .Origen = "Articulos"
                        ' Multiple selection lets several articles be added in one pass over the
                        ' list's selected rows.
                        .SeleccionMultiple = True
                        .RedimensionarControles()
                        If .ShowDialog() = DialogResult.OK Then
                            Dim datas() As DataRow
                            For Each Row As DataGridViewRow In .DGV.SelectedRows
                                ' Looks up the picked code in dttArticulos. A match means the
                                ' article is already configured and it is skipped, so picking an
                                ' existing article adds nothing.
                                datas = dttArticulos.Select("CodigoDeArticulo='" & Row.Cells("Articulo").Value & "'")
                                If datas.Length = 0 Then
                                    ' A new row starts not hidden, marked as an article rather
                                    ' than a family, and tied to the current Seccion. Columns not
                                    ' set here keep the table's defaults.
                                    Dim dtr As DataRow = dttArticulos.NewRow
                                    dtr("CodigoDeArticulo") = Row.Cells("Articulo").Value
                                    dtr("Descripcion") = Row.Cells("Descripcion").Value
                                    dtr("EsFamilia") = False
                                    dtr("Ocultar") = False
                                    dtr("SeccionId") = Seccion
                                    dttArticulos.Rows.Add(dtr)
                                End If
                            Next
                            DGV.RefreshEdit()
                            .Dispose()
                        End If
                    End With
                Else
                    With frmListados
                        ' Only families with no FechaBaja, or one later than today, are offered.
                        ' Today is formatted with the current culture's short date pattern and
                        ' parsed by SQL Server with style 103, which reads day/month/year.
                        .SQL = "SELECT CodigoDeFamilia as Familia ,Descripcion FROM FamiliasDeArticulos WHERE (FechaBaja is NULL Or FechaBaja>CONVERT(Datetime,'" & Now.Date.ToShortDateString & "',103))"
                        .Caption = CadenaTraducida("Generico", "Familias")
                        .AnchoCol1 = 120
                        .Origen = "Articulos"
                        .SeleccionMultiple = True
                        .RedimensionarControles()
                        If .ShowDialog() = DialogResult.OK Then
                            Dim datas() As DataRow
                            For Each Row As DataGridViewRow In .DGV.SelectedRows
                                ' Family codes are kept in the CodigoDeArticulo column of
                                ' dttFamilias, so the duplicate check and the new row both use
                                ' that column.
                                datas = dttFamilias.Select("CodigoDeArticulo='" & Row.Cells("Familia").Value & "'")
                                If datas.Length = 0 Then
                                    Dim dtr As DataRow = dttFamilias.NewRow
                                    dtr("CodigoDeArticulo") = Row.Cells("Familia").Value
                                    dtr("Descripcion") = Row.Cells("Descripcion").Value
                                    ' EsFamilia True is what marks these rows as families rather
                                    ' than articles.
                                    dtr("EsFamilia") = True
                                    dtr("Ocultar") = False
                                    dtr("SeccionId") = Seccion
                                    dttFamilias.Rows.Add(dtr)
                                End If
                            Next
                            DGVF.RefreshEdit()
                            .Dispose()
                        End If
                    End With
                End If
                bNoValidar = False
            ' F10 copies the stored configuration of another section into the current one, for
            ' articles or families depending on the active tab.
            Case Keys.F10
                bNoValidar = True
                With frmListados
                    ' Lists each Salon from Mesas other than the current Seccion once, sorted by
                    ' name. Single quotes in Seccion are doubled so the SQL literal stays valid.
                    .SQL = "SELECT Salon FROM Mesas WHERE Salon <> '" & Replace(Seccion, "'", "''") & "' GROUP By Salon ORDER BY Salon"
                    .Caption = CadenaTraducida("Generico", "Seccion")
                    .Origen = "Secciones"
                    ' Single selection, so one source section is copied per use.
                    .SeleccionMultiple = False
                    .RedimensionarControles()
                    If .ShowDialog() = DialogResult.OK Then
                        Dim datas() As DataRow
                        Dim tblitem As New DataTable
                        For Each itemx As DataGridViewRow In .DGV.SelectedRows
                            Dim strSQL As String
                            If TB.SelectedTabPage.Name = "Articulos" Then
                                ' Loads the chosen section's stored rows, EsFamilia=0 for articles
                                ' or 1 for families. Appending an empty string turns a Nothing
                                ' cell into text before quotes are doubled.
                                strSQL = "SELECT * FROM TpvArticulosConfiguracion WHERE SeccionId='" & Replace(itemx.Cells("Salon").Value & "", "'", "''") & "' AND EsFamilia=0"
                            Else
                                strSQL = "SELECT * FROM TpvArticulosConfiguracion WHERE SeccionId='" & Replace(itemx.Cells("Salon").Value & "", "'", "''") & "' AND EsFamilia=1"
                            End If
                            ' The query result replaces the empty DataTable created above.
                            tblitem = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                            For i As Integer = 0 To tblitem.Rows.Count - 1
                                If TB.SelectedTabPage.Name = "Articulos" Then
                                    ' A code that already exists in the current section is
                                    ' skipped, so existing settings are kept and never overwritten
                                    ' by the copy.
                                    datas = dttArticulos.Select("CodigoDeArticulo='" & tblitem.Rows(i)("CodigoDeArticulo").ToString & "'")
                                Else
                                    datas = dttFamilias.Select("CodigoDeArticulo='" & tblitem.Rows(i)("CodigoDeArticulo").ToString & "'")
                                End If
                                If datas.Length = 0 Then
                                    Dim dtr As DataRow
                                    If TB.SelectedTabPage.Name = "Articulos" Then
                                        dtr = dttArticulos.NewRow
                                    Else
                                        dtr = dttFamilias.NewRow
                                    End If
                                    dtr("CodigoDeArticulo") = tblitem.Rows(i)("CodigoDeArticulo").ToString
                                    dtr("Descripcion") = tblitem.Rows(i)("Descripcion").ToString
                                    ' Each setting is copied only when the source value is not
                                    ' DBNull, so a missing setting leaves the new row's default in
                                    ' place instead of storing a null over it.
                                    If tblitem.Rows(i)("PosicionBarra") Is DBNull.Value = False Then
                                        dtr("PosicionBarra") = tblitem.Rows(i)("PosicionBarra")
                                    End If
                                    If tblitem.Rows(i)("Color") Is DBNull.Value = False Then
                                        dtr("Color") = tblitem.Rows(i)("Color")
                                    End If
                                    If tblitem.Rows(i)("Fuente") Is DBNull.Value = False Then
                                        dtr("Fuente") = tblitem.Rows(i)("Fuente")
                                    End If
                                    If tblitem.Rows(i)("ColorFuente") Is DBNull.Value = False Then
                                        dtr("ColorFuente") = tblitem.Rows(i)("ColorFuente")
                                    End If
                                    If tblitem.Rows(i)("NumeroPeriferico1") Is DBNull.Value = False Then
                                        dtr("NumeroPeriferico1") = tblitem.Rows(i)("NumeroPeriferico1")
                                    End If
                                    If tblitem.Rows(i)("NombrePeriferico1") Is DBNull.Value = False Then
                                        dtr("NombrePeriferico1") = tblitem.Rows(i)("NombrePeriferico1")
                                    End If
                                    If tblitem.Rows(i)("TiendaPeriferico1") Is DBNull.Value = False Then
                                        dtr("TiendaPeriferico1") = tblitem.Rows(i)("TiendaPeriferico1")
                                    End If
                                    If tblitem.Rows(i)("CajaPeriferico1") Is DBNull.Value = False Then
                                        dtr("CajaPeriferico1") = tblitem.Rows(i)("CajaPeriferico1")
                                    End If
                                    If tblitem.Rows(i)("NumeroPeriferico2") Is DBNull.Value = False Then
                                        dtr("NumeroPeriferico2") = tblitem.Rows(i)("NumeroPeriferico2")
                                    End If
                                    If tblitem.Rows(i)("NombrePeriferico2") Is DBNull.Value = False Then
                                        dtr("NombrePeriferico2") = tblitem.Rows(i)("NombrePeriferico2")
                                    End If
                                    If tblitem.Rows(i)("TiendaPeriferico2") Is DBNull.Value = False Then
                                        dtr("TiendaPeriferico2") = tblitem.Rows(i)("TiendaPeriferico2")
                                    End If
                                    If tblitem.Rows(i)("CajaPeriferico2") Is DBNull.Value = False Then
                                        dtr("CajaPeriferico2") = tblitem.Rows(i)("CajaPeriferico2")
                                    End If
                                    If tblitem.Rows(i)("NumeroPeriferico3") Is DBNull.Value = False Then
                                        dtr("NumeroPeriferico3") = tblitem.Rows(i)("NumeroPeriferico3")
                                    End If
                                    If tblitem.Rows(i)("NombrePeriferico3") Is DBNull.Value = False Then
                                        dtr("NombrePeriferico3") = tblitem.Rows(i)("NombrePeriferico3")
                                    End If
                                    If tblitem.Rows(i)("TiendaPeriferico3") Is DBNull.Value = False Then
                                        dtr("TiendaPeriferico3") = tblitem.Rows(i)("TiendaPeriferico3")
                                    End If
                                    If tblitem.Rows(i)("CajaPeriferico3") Is DBNull.Value = False Then
                                        dtr("CajaPeriferico3") = tblitem.Rows(i)("CajaPeriferico3")
                                    End If
                                    If tblitem.Rows(i)("Ocultar") Is DBNull.Value = False Then
                                        dtr("Ocultar") = tblitem.Rows(i)("Ocultar")
                                    End If
                                    ' EsFamilia follows the active tab, and SeccionId is set to
                                    ' the current Seccion, so the copies belong to this section
                                    ' and not the source one.
                                    dtr("EsFamilia") = If(TB.SelectedTabPage.Name = "Articulos", False, True)
                                    dtr("SeccionId") = Seccion
                                    If TB.SelectedTabPage.Name = "Articulos" Then
                                        dttArticulos.Rows.Add(dtr)
                                    Else
                                        dttFamilias.Rows.Add(dtr)
                                    End If
                                End If
                            Next
                            ' The grid of the active tab is refreshed after each source section
                            ' has been merged.
                            If TB.SelectedTabPage.Name = "Articulos" Then
                                DGV.RefreshEdit()
                            End If
                            If TB.SelectedTabPage.Name = "Familias" Then
                                DGVF.RefreshEdit()
                            End If
                        Next
                        .Dispose()
                    End If
                End With
                ' Validation is switched back on once the copy has finished or has been cancelled.
                bNoValidar = False
        End Select
    End Function

#End Region


End Class
