' Styles and validates the two configuration grids: DGV holds articles backed by dttArticulos, and
' DGVF holds families backed by dttFamilias. After binding, each DGV row is coloured and given a
' font from its Color, ColorFuente and Fuente cells, and StrFont2Font turns the stored font text
' into a Font. The CellValidated handlers check an edited code against the database, a font name
' against the installed fonts, or clear a peripheral slot. They then copy the accepted value into
' the backing DataTable row that has the same code. They share form state held outside this file:
' bNoValidar mutes validation, sFuente passes the font name to the Fuentes predicate, Seccion
' stamps new rows, and VGSQL runs the queries.
Imports TelviZa.Helpers.String
Imports TelviZa.Win.Controls.Utils
Imports TelviZa.Helpers
#If CompactFramework Then
Imports System.Data.SqlServerCe
#Else
Imports System.Data.SqlClient
#End If

Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Turns font text of the form name;size;style;style into a Font, reading the four fields with
    ''' Token and ";" as separator. For example, "Arial;10.5;Bold;Italic" gives Arial 10.5 pt bold
    ''' italic. If anything throws, such as a non-numeric size, the catch returns Tahoma 11 bold, so
    ''' callers get a usable Font instead of an exception.
    ''' </summary>
    Private Function StrFont2Font(ByVal Fuente As String) As Font
        Dim FontSize As Single
        Dim FontName As String
        Dim TmpFont As System.Drawing.Font
        Dim TmpFontStyle As System.Drawing.FontStyle
        Try
            FontName = [Token](Fuente, 1, ";")
            ' The dot is replaced by a comma before the implicit string-to-Single conversion,
            ' which follows the current culture. Under a comma-decimal culture, "10.5" therefore
            ' reads as ten and a half.
            FontSize = Replace([Token](Fuente, 2, ";"), ".", ",")
            ' The first style field sets the base style outright. A missing or unrecognised value
            ' leaves it Regular.
            Select Case UCase([Token](Fuente, 3, ";"))
                Case "REGULAR"
                    TmpFontStyle = FontStyle.Regular
                Case "BOLD"
                    TmpFontStyle = FontStyle.Bold
                Case "ITALIC"
                    TmpFontStyle = FontStyle.Italic
                Case "UNDERLINE"
                    TmpFontStyle = FontStyle.Underline
                Case "STRIKEOUT"
                    TmpFontStyle = FontStyle.Strikeout
                Case Else
                    TmpFontStyle = FontStyle.Regular
            End Select
            Select Case UCase([Token](Fuente, 4, ";"))
                Case "REGULAR"
                    ' The second style token is combined with the first by Or, so Bold (1) with Italic (2)
                    ' gives 3, bold italic. Regular is 0 and adds nothing, and an unknown or empty
                    ' token counts as Regular.
                    TmpFontStyle += FontStyle.Regular
                Case "BOLD"
                    TmpFontStyle = TmpFontStyle Or FontStyle.Bold
                Case "ITALIC"
                    TmpFontStyle = TmpFontStyle Or FontStyle.Italic
                Case "UNDERLINE"
                    TmpFontStyle = TmpFontStyle Or FontStyle.Underline
                Case "STRIKEOUT"
                    TmpFontStyle = TmpFontStyle Or FontStyle.Strikeout
                Case Else
                    TmpFontStyle += FontStyle.Regular
            End Select
            ' The size is taken in points, and the final argument is the GDI character set 0.
            TmpFont = New System.Drawing.Font(FontName, FontSize, TmpFontStyle, GraphicsUnit.Point, CType(0, Byte))
        Catch ex As Exception
            TmpFont = New System.Drawing.Font("Tahoma", 11, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        End Try
        Return TmpFont
    End Function

    ''' <summary>
    ''' Runs after every (re)binding of DGV, because cell styles are not part of the bound data and
    ''' must be applied again. The loop runs to Rows.Count - 2, so the grid's last row is never
    ''' styled. Columna holds a row index.
    ''' </summary>
    Private Sub DGV_DataBindingComplete(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles DGV.DataBindingComplete
        Dim FilaPanelEntrada As Int32 = 0
        For Columna As Int32 = FilaPanelEntrada To DGV.Rows.Count - 2
            ' Color stores a Win32 colour integer whose low byte is red, so FromWin32(255) gives
            ' pure red. Setting fore and back colour alike shows the cell as a plain swatch and
            ' hides the number. Descripcion takes the colour as its background, so the description
            ' previews the configured look.
            If DGV.Rows(Columna).Cells("Color").Value IsNot DBNull.Value Then
                DGV.Rows(Columna).Cells("Color").Style.BackColor = ColorTranslator.FromWin32(DGV.Rows(Columna).Cells("Color").Value)
                DGV.Rows(Columna).Cells("Color").Style.ForeColor = ColorTranslator.FromWin32(DGV.Rows(Columna).Cells("Color").Value)
                DGV.Rows(Columna).Cells("Descripcion").Style.BackColor = ColorTranslator.FromWin32(DGV.Rows(Columna).Cells("Color").Value)
            Else
                DGV.Rows(Columna).Cells("Color").Style.BackColor = Color.White
                DGV.Rows(Columna).Cells("Color").Style.ForeColor = Color.Black
                DGV.Rows(Columna).Cells("Descripcion").Style.BackColor = Color.White
            End If
            ' ColorFuente works the same way but sets Descripcion's text colour. A null value
            ' gives a white cell with black text.
            If DGV.Rows(Columna).Cells("ColorFuente").Value IsNot DBNull.Value Then
                DGV.Rows(Columna).Cells("ColorFuente").Style.BackColor = ColorTranslator.FromWin32(DGV.Rows(Columna).Cells("ColorFuente").Value)
                DGV.Rows(Columna).Cells("ColorFuente").Style.ForeColor = ColorTranslator.FromWin32(DGV.Rows(Columna).Cells("ColorFuente").Value)
                DGV.Rows(Columna).Cells("Descripcion").Style.ForeColor = ColorTranslator.FromWin32(DGV.Rows(Columna).Cells("ColorFuente").Value)
            Else
                DGV.Rows(Columna).Cells("ColorFuente").Style.BackColor = Color.White
                DGV.Rows(Columna).Cells("ColorFuente").Style.ForeColor = Color.Black
                DGV.Rows(Columna).Cells("Descripcion").Style.ForeColor = Color.Black
            End If

            ' The Try guards the cell access and the style assignment, since StrFont2Font already
            ' handles bad font text itself. With no font text, only Descripcion gets the Tahoma 11
            ' bold default, and the Fuente cell keeps the grid's font.
            If DGV.Rows(Columna).Cells("Fuente").Value IsNot DBNull.Value Then
                Try
                    Dim f As Font = StrFont2Font(DGV.Rows(Columna).Cells("Fuente").Value)
                    DGV.Rows(Columna).Cells("Fuente").Style.Font = f
                    DGV.Rows(Columna).Cells("Descripcion").Style.Font = f
                Catch ex As Exception
                End Try
            Else
                Dim f As New Font("Tahoma", 11, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                DGV.Rows(Columna).Cells("Descripcion").Style.Font = f
            End If

            ' A non-null document in a peripheral slot turns that slot's name blue.
            If DGV.Rows(Columna).Cells("DocumentoPeriferico1").Value IsNot DBNull.Value Then
                DGV.Rows(Columna).Cells("NombrePeriferico1").Style.ForeColor = Color.Blue
            End If
            If DGV.Rows(Columna).Cells("DocumentoPeriferico2").Value IsNot DBNull.Value Then
                DGV.Rows(Columna).Cells("NombrePeriferico2").Style.ForeColor = Color.Blue
            End If
            If DGV.Rows(Columna).Cells("DocumentoPeriferico3").Value IsNot DBNull.Value Then
                DGV.Rows(Columna).Cells("NombrePeriferico3").Style.ForeColor = Color.Blue
            End If
        Next
    End Sub

    ''' <summary>
    ''' Predicate for Array.Exists, which hands over only the array element, so the wanted name
    ''' arrives through the shared field sFuente. That field must be set before Array.Exists is
    ''' called. Upper-casing both sides makes the match case-insensitive.
    ''' </summary>
    Private Shared Function Fuentes(ByVal s As FontFamily) As Boolean
        If s.Name.ToUpper = sFuente.ToUpper Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Runs after each family-grid cell validates. A row with a null code is ignored, and while
    ''' bNoValidar is set nothing happens even for coded rows. Index is the position of the row's
    ''' code in dttFamilias, or -1 when the code is not there yet; with -1, nothing is written back.
    ''' </summary>
    Private Sub DGVF_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVF.CellValidated
        Dim Index As Int32 = -1
        If DGVF.Rows(e.RowIndex).Cells("CodigoDeArticulo").Value IsNot DBNull.Value Then
            If bNoValidar Then Exit Sub
            Dim s As String = DGVF.Rows(e.RowIndex).Cells("CodigoDeArticulo").Value
            ' Single quotes are doubled so a code such as O'Neil stays a valid literal in the
            ' Select filter. Only the first match is used.
            Dim dra() As DataRow = dttFamilias.Select("CodigoDeArticulo='" & Replace(s, "'", "''") & "'")
            If dra.Length > 0 Then
                Index = dttFamilias.Rows.IndexOf(dra(0))
            End If
            ' Which check runs depends on the edited column. Every failed check cancels the edit
            ' and exits before the write-back at the end.
            Select Case DGVF.Columns(e.ColumnIndex).Name
                Case "CodigoDeArticulo"
                    ' A code not yet in dttFamilias must exist in FamiliasDeArticulos. On success,
                    ' the row takes the database's code and description and is marked as a visible
                    ' family of the current Seccion. The handler then exits without touching
                    ' dttFamilias.
                    If Index = -1 Then
                        Dim sSQL As String = "SELECT CodigoDeFamilia,Descripcion FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Replace(s, "'", "''") & "'"
                        Dim dtt As System.Data.DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                        If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                            DevExpress.XtraEditors.XtraMessageBox.Show("Familia inexistente", Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            DGVF.CancelEdit()
                            Exit Sub
                        Else
                            DGVF.Rows(e.RowIndex).Cells("CodigoDeArticulo").Value = dtt.Rows(0)("CodigoDeFamilia")
                            DGVF.Rows(e.RowIndex).Cells("Descripcion").Value = dtt.Rows(0)("Descripcion")
                            DGVF.Rows(e.RowIndex).Cells("EsFamilia").Value = True
                            DGVF.Rows(e.RowIndex).Cells("Ocultar").Value = False
                            DGVF.Rows(e.RowIndex).Cells("SeccionId").Value = Seccion
                            Exit Sub
                        End If
                    ElseIf DGVF.Columns("CodigoDeArticulo").ReadOnly = False Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("Familia repetida", Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        DGVF.CancelEdit()
                        Exit Sub
                    End If
                ' Only the family name before the first ";" is checked. For
                ' "Arial;10;Bold;Regular", InStr returns 6 and Mid keeps the 5 characters "Arial".
                ' The Families array is read before the collection is disposed and is used
                ' afterwards.
                Case "Fuente"
                    If DGVF.Item(e.ColumnIndex, e.RowIndex).Value IsNot DBNull.Value AndAlso DGVF.Item(e.ColumnIndex, e.RowIndex).Value.ToString.Length > 0 Then
                        Dim s2 As New Drawing.Text.InstalledFontCollection
                        Dim Families() As System.Drawing.FontFamily = s2.Families
                        s2.Dispose()
                        sFuente = DGVF.Item(e.ColumnIndex, e.RowIndex).Value
                        If InStr(sFuente, ";") > 0 Then sFuente = Mid(sFuente, 1, InStr(sFuente, ";") - 1)
                        If Array.Exists(Families, AddressOf Fuentes) = False Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg.NoFuente"), Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            DGVF.CancelEdit()
                            Exit Sub
                        End If
                    End If
                Case "NombrePeriferico1", "NombrePeriferico2", "NombrePeriferico3"
                    ' Emptying a slot's name, whether to null or "", clears all five cells of that
                    ' slot (Numero, Tienda, Caja, Nombre and Documento), so none of its old values
                    ' stay in the grid.
                    If DGVF.Item(e.ColumnIndex, e.RowIndex).Value Is DBNull.Value OrElse DGVF.Item(e.ColumnIndex, e.RowIndex).Value = "" Then
                        Select Case DGVF.Columns(e.ColumnIndex).Name
                            Case "NombrePeriferico1"
                                DGVF.Rows(e.RowIndex).Cells("NumeroPeriferico1").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("TiendaPeriferico1").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("CajaPeriferico1").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("NombrePeriferico1").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("DocumentoPeriferico1").Value = DBNull.Value
                            Case "NombrePeriferico2"
                                DGVF.Rows(e.RowIndex).Cells("NumeroPeriferico2").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("TiendaPeriferico2").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("CajaPeriferico2").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("NombrePeriferico2").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("DocumentoPeriferico2").Value = DBNull.Value
                            Case "NombrePeriferico3"
                                DGVF.Rows(e.RowIndex).Cells("NumeroPeriferico3").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("TiendaPeriferico3").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("CajaPeriferico3").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("NombrePeriferico3").Value = DBNull.Value
                                DGVF.Rows(e.RowIndex).Cells("DocumentoPeriferico3").Value = DBNull.Value
                        End Select
                    End If
            End Select
            ' The edited value goes into the column with the same name in the matching dttFamilias
            ' row. Grid column names must therefore match the table's column names, or the indexer
            ' throws.
            If Index = -1 Then Exit Sub
            dttFamilias.Rows(Index)(DGVF.Columns(e.ColumnIndex).Name) = DGVF.Item(e.ColumnIndex, e.RowIndex).Value
            ' For a peripheral name, the slot's Numero, Tienda and Caja cells are copied too,
            ' because the clearing above may have just reset them. Documento is not copied here.
            Select Case DGVF.Columns(e.ColumnIndex).Name
                Case "NombrePeriferico1"
                    dttFamilias.Rows(Index)("NumeroPeriferico1") = DGVF.Rows(e.RowIndex).Cells("NumeroPeriferico1").Value
                    dttFamilias.Rows(Index)("TiendaPeriferico1") = DGVF.Rows(e.RowIndex).Cells("TiendaPeriferico1").Value
                    dttFamilias.Rows(Index)("CajaPeriferico1") = DGVF.Rows(e.RowIndex).Cells("CajaPeriferico1").Value
                Case "NombrePeriferico2"
                    dttFamilias.Rows(Index)("NumeroPeriferico2") = DGVF.Rows(e.RowIndex).Cells("NumeroPeriferico2").Value
                    dttFamilias.Rows(Index)("TiendaPeriferico2") = DGVF.Rows(e.RowIndex).Cells("TiendaPeriferico2").Value
                    dttFamilias.Rows(Index)("CajaPeriferico2") = DGVF.Rows(e.RowIndex).Cells("CajaPeriferico2").Value
                Case "NombrePeriferico3"
                    dttFamilias.Rows(Index)("NumeroPeriferico3") = DGVF.Rows(e.RowIndex).Cells("NumeroPeriferico3").Value
                    dttFamilias.Rows(Index)("TiendaPeriferico3") = DGVF.Rows(e.RowIndex).Cells("TiendaPeriferico3").Value
                    dttFamilias.Rows(Index)("CajaPeriferico3") = DGVF.Rows(e.RowIndex).Cells("CajaPeriferico3").Value
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Same flow as the family handler, but for DGV, with dttArticulos as the backing table and
    ''' Articulos as the database source. A confirmed new code marks the row EsFamilia False.
    ''' </summary>
    Private Sub DGV_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValidated
        Dim Index As Int32 = -1
        Dim dra() As DataRow
        If DGV.Rows(e.RowIndex).Cells("CodigoDeArticulo").Value IsNot DBNull.Value Then
            If bNoValidar Then Exit Sub
            Dim s As String = DGV.Rows(e.RowIndex).Cells("CodigoDeArticulo").Value
            ' Quotes are doubled for the Select filter, and the first match gives the row's
            ' position in dttArticulos.
            dra = dttArticulos.Select("CodigoDeArticulo='" & Replace(s, "'", "''") & "'")
            If dra.Length > 0 Then
                Index = dttArticulos.Rows.IndexOf(dra(0))
            End If
            Select Case DGV.Columns(e.ColumnIndex).Name
                Case "CodigoDeArticulo"
                    ' A code not yet in dttArticulos must exist in Articulos. On success, the row
                    ' is filled from the database and the handler exits before any write-back.
                    If Index = -1 Then
                        Dim sSQL As String = "SELECT CodigoDeArticulo,Descripcion FROM Articulos WHERE CodigoDeArticulo='" & Replace(s, "'", "''") & "'"
                        Dim dtt As System.Data.DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                        If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                            DevExpress.XtraEditors.XtraMessageBox.Show("Articulo inexistente", Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            DGV.CancelEdit()
                            Exit Sub
                        Else
                            DGV.Rows(e.RowIndex).Cells("CodigoDeArticulo").Value = dtt.Rows(0)("CodigoDeArticulo")
                            DGV.Rows(e.RowIndex).Cells("Descripcion").Value = dtt.Rows(0)("Descripcion")
                            DGV.Rows(e.RowIndex).Cells("EsFamilia").Value = False
                            DGV.Rows(e.RowIndex).Cells("Ocultar").Value = False
                            DGV.Rows(e.RowIndex).Cells("SeccionId").Value = Seccion
                            Exit Sub
                        End If
                    ElseIf DGV.Columns("CodigoDeArticulo").ReadOnly = False Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("Articulo repetido", Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        DGV.CancelEdit()
                        Exit Sub
                    End If
                ' As in the family grid, only the text before the first ";" must name an installed
                ' font family.
                Case "Fuente"
                    If DGV.Item(e.ColumnIndex, e.RowIndex).Value IsNot DBNull.Value AndAlso DGV.Item(e.ColumnIndex, e.RowIndex).Value.ToString.Length > 0 Then
                        Dim s2 As New Drawing.Text.InstalledFontCollection
                        Dim Families() As System.Drawing.FontFamily = s2.Families
                        s2.Dispose()
                        sFuente = DGV.Item(e.ColumnIndex, e.RowIndex).Value
                        If InStr(sFuente, ";") > 0 Then sFuente = Mid(sFuente, 1, InStr(sFuente, ";") - 1)
                        If Array.Exists(Families, AddressOf Fuentes) = False Then
                            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg.NoFuente"), Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            DGV.CancelEdit()
                            Exit Sub
                        End If
                    End If
                Case "NombrePeriferico1", "NombrePeriferico2", "NombrePeriferico3"
                    ' An empty name clears that slot's five cells in the grid.
                    If DGV.Item(e.ColumnIndex, e.RowIndex).Value Is DBNull.Value OrElse DGV.Item(e.ColumnIndex, e.RowIndex).Value = "" Then
                        Select Case DGV.Columns(e.ColumnIndex).Name
                            Case "NombrePeriferico1"
                                DGV.Rows(e.RowIndex).Cells("NumeroPeriferico1").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("TiendaPeriferico1").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("CajaPeriferico1").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("NombrePeriferico1").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("DocumentoPeriferico1").Value = DBNull.Value
                            Case "NombrePeriferico2"
                                DGV.Rows(e.RowIndex).Cells("NumeroPeriferico2").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("TiendaPeriferico2").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("CajaPeriferico2").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("NombrePeriferico2").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("DocumentoPeriferico2").Value = DBNull.Value
                            Case "NombrePeriferico3"
                                DGV.Rows(e.RowIndex).Cells("NumeroPeriferico3").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("TiendaPeriferico3").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("CajaPeriferico3").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("NombrePeriferico3").Value = DBNull.Value
                                DGV.Rows(e.RowIndex).Cells("DocumentoPeriferico3").Value = DBNull.Value
                        End Select
                    End If
            End Select
            ' Without a matching dttArticulos row, the edit stays in the grid only. Otherwise it
            ' is copied into the column with the same name.
            If Index = -1 Then Exit Sub
            dttArticulos.Rows(Index)(DGV.Columns(e.ColumnIndex).Name) = DGV.Item(e.ColumnIndex, e.RowIndex).Value
            ' A peripheral name edit also copies the slot's Numero, Tienda and Caja values into
            ' dttArticulos.
            Select Case DGV.Columns(e.ColumnIndex).Name
                Case "NombrePeriferico1"
                    dttArticulos.Rows(Index)("NumeroPeriferico1") = DGV.Rows(e.RowIndex).Cells("NumeroPeriferico1").Value
                    dttArticulos.Rows(Index)("TiendaPeriferico1") = DGV.Rows(e.RowIndex).Cells("TiendaPeriferico1").Value
                    dttArticulos.Rows(Index)("CajaPeriferico1") = DGV.Rows(e.RowIndex).Cells("CajaPeriferico1").Value
                Case "NombrePeriferico2"
                    dttArticulos.Rows(Index)("NumeroPeriferico2") = DGV.Rows(e.RowIndex).Cells("NumeroPeriferico2").Value
                    dttArticulos.Rows(Index)("TiendaPeriferico2") = DGV.Rows(e.RowIndex).Cells("TiendaPeriferico2").Value
                    dttArticulos.Rows(Index)("CajaPeriferico2") = DGV.Rows(e.RowIndex).Cells("CajaPeriferico2").Value
                Case "NombrePeriferico3"
                    dttArticulos.Rows(Index)("NumeroPeriferico3") = DGV.Rows(e.RowIndex).Cells("NumeroPeriferico3").Value
                    dttArticulos.Rows(Index)("TiendaPeriferico3") = DGV.Rows(e.RowIndex).Cells("TiendaPeriferico3").Value
                    dttArticulos.Rows(Index)("CajaPeriferico3") = DGV.Rows(e.RowIndex).Cells("CajaPeriferico3").Value
            End Select
        End If
    End Sub
End Class
