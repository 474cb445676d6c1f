' Lays out the optional extended customer fields on the tbExtras tab at run time, driven by
' settings read from the Empresa table. The method reads which fields are enabled and their
' captions, and joins the names of the enabled flag columns into one comma list. A series of loops
' then walks that list once per row group: dates, single-line names, each extended name, related
' lookups, counters, accumulators, each memo, and check boxes. Within a row, fields appear in the
' column order of the flag query. Two local cursors, pTop and pLeft, carry the position from group
' to group, so each call recomputes the layout from scratch. Related fields also run a lookup
' query built by ObtenerQueryRelacionado to show a code and a description.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports TelviZa.Win.Controls

Partial Public Class frmSeleccionClientes
Inherits DevExpress.XtraEditors.XtraForm


#Region "Funciones Auxiliares"

    ''' <summary>
    ''' Lays out the optional customer fields on the tbExtras page. Each field appears only if its
    ''' flag in the first Empresa row is set. Each gets a configured caption or a fixed fallback,
    ''' and is filled from the first row of dttCliente when that table is passed. With dttCliente =
    ''' Nothing the fields are placed and labelled but not filled. Any exception ends the method
    ''' and is shown to the user, so fields after the failing step keep their previous position, text and
    ''' visibility.
    ''' </summary>
    Private Sub CargarExtras(Optional ByVal dttCliente As DataTable = Nothing)
        Try


            ' dtt receives the on/off flag for each optional field. dtEtiquetas receives the
            ' caption text for the same fields.
            Dim dtt As DataTable
            Dim dtEtiquetas As DataTable
            ' Only whether this count is zero matters. It decides between hiding the tab and
            ' laying it out.
            Dim NumExtras As Integer = 0
            ' Comma-joined names of the flag columns that are set. Each layout loop below scans
            ' this list for its own names.
            Dim ClienteExtendido As String = ""
            Dim StrSQL As String
            ' pTop and pLeft act as a layout cursor in pixels. pLeft moves right by one field
            ' width per placed field, and pTop moves down once per non-empty row group.
            Dim i, pTop, pLeft As Integer
            ' Set when the current row group placed at least one field, so an empty group takes no
            ' vertical space.
            Dim Gasto As Boolean

            ' The flag loop walks every column of this result by position, so any column added to
            ' this SELECT is treated as a field flag. Its place in the list decides where that
            ' field sits within its row.
            StrSQL = " SELECT TratarClientesExtendidoFecha1, TratarClientesExtendidoFecha2,TratarClientesExtendidoFecha3, "
            StrSQL += " TratarClientesExtendidoNombre1, TratarClientesExtendidoNombre2,TratarClientesExtendidoNombre3, "
            StrSQL += " TratarClientesExtendidoNombreEx1, TratarClientesExtendidoNombreEx2, "
            StrSQL += " TratarClientesExtendidoNumerador1,TratarClientesExtendidoNumerador2, TratarClientesExtendidoNumerador3, "
            StrSQL += " TratarClientesExtendidoAcumulado1, TratarClientesExtendidoAcumulado2,TratarClientesExtendidoAcumulado3, "
            StrSQL += " TratarClientesExtendidoObservaciones1, TratarClientesExtendidoObservaciones2, TratarClientesExtendidoObservaciones3, "
            StrSQL += " TratarClientesExtendidoBooleano1, TratarClientesExtendidoBooleano2, TratarClientesExtendidoBooleano3,"
            StrSQL += " TratarClientesExtendidoRelacionado1, TratarClientesExtendidoRelacionado2"
            StrSQL += " FROM Empresa"

            ' Read by column index in the flag loop, not by name. The column names become the
            ' tokens that the layout loops compare against.
            dtt = VGSQL.ExecuteSQL2DT(StrSQL, False, True)

            ' Same fields as the flag query, read by column name further down. A Null caption
            ' makes the field use a fixed fallback such as "Fecha1".
            StrSQL = " SELECT EtiquetaClientesExtendidoFecha1,EtiquetaClientesExtendidoFecha2, EtiquetaClientesExtendidoFecha3, "
            StrSQL += " EtiquetaClientesExtendidoNombre1, EtiquetaClientesExtendidoNombre2, EtiquetaClientesExtendidoNombre3,"
            StrSQL += " EtiquetaClientesExtendidoNombreEx1, EtiquetaClientesExtendidoNombreEx2, "
            StrSQL += " EtiquetaClientesExtendidoNumerador1, EtiquetaClientesExtendidoNumerador2, EtiquetaClientesExtendidoNumerador3, "
            StrSQL += " EtiquetaClientesExtendidoAcumulado1, EtiquetaClientesExtendidoAcumulado2, EtiquetaClientesExtendidoAcumulado3,"
            StrSQL += " EtiquetaClientesExtendidoObservaciones1, EtiquetaClientesExtendidoObservaciones2, EtiquetaClientesExtendidoObservaciones3, "
            StrSQL += " EtiquetaClientesExtendidoBooleano1, EtiquetaClientesExtendidoBooleano2, EtiquetaClientesExtendidoBooleano3,"
            StrSQL += " EtiquetaClientesExtendidoRelacionado1, EtiquetaClientesExtendidoRelacionado2"
            StrSQL += " FROM Empresa"

            ' Only row 0 of this result is read. With no rows, the first caption lookup throws and
            ' the catch reports it.
            dtEtiquetas = VGSQL.ExecuteSQL2DT(StrSQL, False, True)

            ' Only row 0 of Empresa is read. An empty table throws, and the catch shows the
            ' error to the user.
            For i = 0 To dtt.Columns.Count - 1
                ' The flag is used as a Boolean through late-bound conversion. A null flag
                ' counts as not set.
                If dtt.Rows(0)(i) IsNot DBNull.Value AndAlso dtt.Rows(0)(i) Then
                    ' The separator is added only between names. For example, with only Fecha1 and
                    ' Nombre2 set, the list becomes
                    ' "TratarClientesExtendidoFecha1,TratarClientesExtendidoNombre2".
                    If ClienteExtendido.Length > 0 Then ClienteExtendido += ","
                    ClienteExtendido += dtt.Columns(i).ColumnName
                    NumExtras += 1
                End If
            Next

            ' With nothing enabled, the tab is hidden and no control is moved or filled. The Tag
            ' copies at the end of the method are also skipped.
            If NumExtras = 0 Then
                Me.tbExtras.PageVisible = False
                Exit Sub
            End If

            ' Starting margins for the first row. pLeft is reset to 3 at the start of every later
            ' row.
            pTop = 5
            pLeft = 3


            Dim varPartes() As String
            ' Column names contain no commas, so Split recovers exactly the enabled names. Every
            ' group loop below scans the whole array, so the order within a row follows the SELECT
            ' order.
            varPartes = Split(ClienteExtendido, ",")

            Gasto = False
            For Each Str As String In varPartes

                ' Date fields only get a Left position. Their Top stays at the designer value, so
                ' this first row does not use pTop. Each field takes 192 px: the label at pLeft
                ' and the editor 80 px to its right. With Fecha1 and Fecha3 enabled, Fecha1 sits
                ' at 3/83 and Fecha3 at 195/275.
                If Str = "TratarClientesExtendidoFecha1" Then
                    lbFecha1.Left = pLeft
                    dtFecha1.Left = pLeft + 80


                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoFecha1") IsNot DBNull.Value Then
                        lbFecha1.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoFecha1")
                    Else
                        lbFecha1.Text = "Fecha1"
                    End If

                    ' The value comes from row 0 of dttCliente by column name. A missing column or
                    ' an empty table throws into the catch. A Null value leaves whatever text the
                    ' editor already held.
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoFecha1") IsNot DBNull.Value Then
                            ' The stored value reaches the editor's Text through late-bound
                            ' conversion to String.
                            dtFecha1.Text = dttCliente.Rows(0)("ClientesExtendidoFecha1")
                        End If
                    End If

                    ' This method only ever shows controls. A field whose flag is off keeps
                    ' whatever visibility it already had.
                    dtFecha1.Visible = True
                    lbFecha1.Visible = True

                    ' Moves the cursor one field width right, so the next enabled date field lands
                    ' beside this one.
                    pLeft += 192
                    Gasto = True

                ElseIf Str = "TratarClientesExtendidoFecha2" Then
                    lbFecha2.Left = pLeft
                    dtFecha2.Left = pLeft + 80


                    ' Same steps as Fecha1, using the Fecha2 caption and value columns.
                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoFecha2") IsNot DBNull.Value Then
                        lbFecha2.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoFecha2")
                    Else
                        lbFecha2.Text = "Fecha2"
                    End If

                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoFecha2") IsNot DBNull.Value Then
                            dtFecha2.Text = dttCliente.Rows(0)("ClientesExtendidoFecha2")
                        End If
                    End If

                    dtFecha2.Visible = True
                    lbFecha2.Visible = True

                    pLeft += 192
                    Gasto = True

                ElseIf Str = "TratarClientesExtendidoFecha3" Then
                    lbFecha3.Left = pLeft
                    dtFecha3.Left = pLeft + 80

                    ' Same steps as Fecha1, using the Fecha3 caption and value columns.
                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoFecha3") IsNot DBNull.Value Then
                        lbFecha3.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoFecha3")
                    Else
                        lbFecha3.Text = "Fecha3"
                    End If

                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoFecha3") IsNot DBNull.Value Then
                            dtFecha3.Text = dttCliente.Rows(0)("ClientesExtendidoFecha3")
                        End If
                    End If

                    dtFecha3.Visible = True
                    lbFecha3.Visible = True

                    pLeft += 192
                    Gasto = True
                End If

            Next
            ' Closes the date row only if a date field was placed. pTop goes from 5 to 35 and
            ' pLeft returns to the margin. Without any date field, the next row starts at pTop 5.
            If Gasto Then
                pTop = pTop + 30
                pLeft = 3

                Gasto = False
            End If

            'Los textos de una línea
            '-----------------------------------------------------------------------------------------------
            For Each Str As String In varPartes

                ' From this row on, each editor is placed at pTop with its label 2 px lower. All
                ' three single-line name fields share one row, 192 px apart.
                If Str = "TratarClientesExtendidoNombre1" Then
                    txNombre1.Top = pTop
                    lbNombre1.Top = txNombre1.Top + 2
                    lbNombre1.Left = pLeft
                    txNombre1.Left = pLeft + 80
                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombre1") IsNot DBNull.Value Then
                        lbNombre1.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombre1")
                    Else
                        lbNombre1.Text = "Nombre1"
                    End If
                    ' As with the dates, a Null customer value leaves the editor's previous text
                    ' in place.
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoNombre1") IsNot DBNull.Value Then
                            txNombre1.Text = dttCliente.Rows(0)("ClientesExtendidoNombre1")
                        End If
                    End If

                    txNombre1.Visible = True
                    lbNombre1.Visible = True

                    pLeft += 192
                    Gasto = True
                ElseIf Str = "TratarClientesExtendidoNombre2" Then
                    ' Same steps as Nombre1, using the Nombre2 columns. It lands at pLeft 195 if
                    ' Nombre1 was placed, otherwise at 3.
                    txNombre2.Top = pTop
                    lbNombre2.Top = txNombre2.Top + 2
                    lbNombre2.Left = pLeft
                    txNombre2.Left = pLeft + 80
                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombre2") IsNot DBNull.Value Then
                        lbNombre2.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombre2")
                    Else
                        lbNombre2.Text = "Nombre2"
                    End If
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoNombre2") IsNot DBNull.Value Then
                            txNombre2.Text = dttCliente.Rows(0)("ClientesExtendidoNombre2")
                        End If
                    End If

                    txNombre2.Visible = True
                    lbNombre2.Visible = True

                    pLeft += 192
                    Gasto = True
                ElseIf Str = "TratarClientesExtendidoNombre3" Then
                    ' Same steps as Nombre1, using the Nombre3 columns.
                    txNombre3.Top = pTop
                    lbNombre3.Top = txNombre3.Top + 2
                    lbNombre3.Left = pLeft
                    txNombre3.Left = pLeft + 80
                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombre3") IsNot DBNull.Value Then
                        lbNombre3.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombre3")
                    Else
                        lbNombre3.Text = "Nombre3"
                    End If
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoNombre3") IsNot DBNull.Value Then
                            txNombre3.Text = dttCliente.Rows(0)("ClientesExtendidoNombre3")
                        End If
                    End If

                    txNombre3.Visible = True
                    lbNombre3.Visible = True

                    pLeft += 192
                    Gasto = True
                End If
            Next
            ' Starts a new row 30 px lower only if a name field was placed in this row.
            If Gasto Then
                pTop = pTop + 30
                pLeft = 3

                Gasto = False
            End If

            '-----------------------------------------------------------------------------------------------

            For Each Str As String In varPartes

                ' This loop matches a single name, so NombreEx1 always gets a row of its own when
                ' enabled.
                If Str = "TratarClientesExtendidoNombreEx1" Then
                    txNombreEx1.Top = pTop
                    lbNombreex1.Top = txNombreEx1.Top + 2
                    lbNombreex1.Left = pLeft
                    txNombreEx1.Left = pLeft + 80

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombreEx1") IsNot DBNull.Value Then
                        lbNombreex1.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombreEx1")
                    Else
                        lbNombreex1.Text = "NombreEx1"
                    End If
                    ' A Null customer value leaves the editor's previous text in place.
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoNombreEx1") IsNot DBNull.Value Then
                            txNombreEx1.Text = dttCliente.Rows(0)("ClientesExtendidoNombreEx1")
                        End If
                    End If

                    txNombreEx1.Visible = True
                    lbNombreex1.Visible = True

                    pLeft += 192
                    Gasto = True
                End If
            Next
            ' Moves past the NombreEx1 row only when it was shown.
            If Gasto Then
                pTop = pTop + 30
                pLeft = 3

                Gasto = False
            End If

            For Each Str As String In varPartes

                ' NombreEx2 likewise occupies its own row, placed below NombreEx1 when both are
                ' enabled.
                If Str = "TratarClientesExtendidoNombreEx2" Then
                    txNombreEx2.Top = pTop
                    lbNombreex2.Top = txNombreEx2.Top + 2
                    lbNombreex2.Left = pLeft
                    txNombreEx2.Left = pLeft + 80

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombreEx2") IsNot DBNull.Value Then
                        lbNombreex2.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNombreEx2")
                    Else
                        lbNombreex2.Text = "NombreEx2"
                    End If
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoNombreEx2") IsNot DBNull.Value Then
                            txNombreEx2.Text = dttCliente.Rows(0)("ClientesExtendidoNombreEx2")
                        End If
                    End If

                    txNombreEx2.Visible = True
                    lbNombreex2.Visible = True

                    pLeft += 192
                    Gasto = True
                ElseIf Str = "TratarClientesExtendidoNombreEx2" Then

                End If
            Next
            ' Moves past the NombreEx2 row only when it was shown.
            If Gasto Then
                pTop = pTop + 30
                pLeft = 3

                Gasto = False
            End If


            '-----------------------------------------------------------------------------------------------
            'Datos Relacionados.
            '-----------------------------------------------------------------------------------------------

            For Each Str As String In varPartes

                ' Related fields add a lookup icon after the text box and advance by 296 px
                ' instead of 192. With both enabled, Rel1's label sits at 3 and its box at 83, and
                ' Rel2's label sits at 299. Each icon's Left depends on the text box's current
                ' Width.
                If Str = "TratarClientesExtendidoRelacionado1" Then
                    txRel1.Top = pTop
                    lbRelacionado1.Top = txRel1.Top + 2
                    PiLupaRel1.Top = txRel1.Top
                    lbRelacionado1.Left = pLeft
                    txRel1.Left = pLeft + 80
                    PiLupaRel1.Left = txRel1.Left + txRel1.Width + 2

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoRelacionado1") IsNot DBNull.Value Then
                        lbRelacionado1.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoRelacionado1")
                    Else
                        lbRelacionado1.Text = "Rel1"
                    End If

                    If dttCliente IsNot Nothing Then
                        ' The lookup runs only when the customer row holds a value. With a Null
                        ' value, or with no customer table at all, the text box keeps its previous
                        ' text.
                        If dttCliente.Rows(0)("ClientesExtendidoRelacionado1") IsNot DBNull.Value Then

                            ' After the ObtenerQueryRelacionado call, element 0 of this array is
                            ' used as the column name in the WHERE clause.
                            Dim str53() As String = Nothing
                            ' The name of the related table is read from Empresa on each call,
                            ' separately from the flag and caption queries.
                            Dim dttRels As DataTable = VGSQL.ExecuteSQL2DT("SELECT TablaClientesExtendidoRelacionado1 FROM Empresa", False, True)
                            ' A Null or empty related-table setting leaves the box blank instead
                            ' of querying.
                            If dttRels.Rows(0)("TablaClientesExtendidoRelacionado1") IsNot DBNull.Value AndAlso dttRels.Rows(0)("TablaClientesExtendidoRelacionado1") <> "" Then

                                StrSQL = ObtenerQueryRelacionado(dttRels.Rows(0)("TablaClientesExtendidoRelacionado1"), str53)
                                ' The stored value is embedded as a quoted literal with its single
                                ' quotes doubled. For example, O'Hara becomes 'O''Hara' in the
                                ' WHERE clause.
                                StrSQL = StrSQL + " WHERE " + str53(0) & "='" & Replace(dttCliente.Rows(0)("ClientesExtendidoRelacionado1").ToString(), "'", "''") & "'"
                                Dim DtDatos As DataTable = VGSQL.ExecuteSQL2DT(StrSQL, False, True)
                                If DtDatos IsNot Nothing AndAlso DtDatos.Rows.Count > 0 Then
                                    ' Shows the first two columns of the first matching row joined
                                    ' by " - ". For example, code A1 with description Norte gives
                                    ' "A1 - Norte".
                                    txRel1.Text = DtDatos.Rows(0).Item(0) & " - " & DtDatos.Rows(0).Item(1)
                                Else
                                    ' No matching related row blanks the box rather than leaving
                                    ' an older value.
                                    txRel1.Text = ""
                                End If
                            Else
                                txRel1.Text = ""
                            End If
                        End If
                    End If


                    txRel1.Visible = True
                    lbRelacionado1.Visible = True
                    PiLupaRel1.Visible = True

                    ' A wider step than other fields, leaving room for the text box plus the
                    ' lookup icon.
                    pLeft += 296
                    Gasto = True
                ElseIf Str = "TratarClientesExtendidoRelacionado2" Then
                    txRel2.Top = pTop
                    lbRelacionado2.Top = txRel2.Top + 2
                    PiLupaRel2.Top = txRel2.Top
                    lbRelacionado2.Left = pLeft
                    txRel2.Left = pLeft + 80
                    PiLupaRel2.Left = txRel2.Left + txRel2.Width + 2

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoRelacionado2") IsNot DBNull.Value Then
                        lbRelacionado2.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoRelacionado2")
                    Else
                        lbRelacionado2.Text = "Rel2"
                    End If

                    If dttCliente IsNot Nothing Then
                        ' Same lookup as Rel1, but it reads the Relacionado2 table setting and
                        ' customer column.
                        If dttCliente.Rows(0)("ClientesExtendidoRelacionado2") IsNot DBNull.Value Then

                            Dim str53() As String = Nothing
                            Dim dttRels As DataTable = VGSQL.ExecuteSQL2DT("SELECT TablaClientesExtendidoRelacionado2 FROM Empresa", False, True)
                            If dttRels.Rows(0)("TablaClientesExtendidoRelacionado2") IsNot DBNull.Value AndAlso dttRels.Rows(0)("TablaClientesExtendidoRelacionado2") <> "" Then

                                StrSQL = ObtenerQueryRelacionado(dttRels.Rows(0)("TablaClientesExtendidoRelacionado2"), str53)
                                ' Same literal quoting as for Rel1, applied to the second related
                                ' value.
                                StrSQL = StrSQL + " WHERE " + str53(0) & "='" & Replace(dttCliente.Rows(0)("ClientesExtendidoRelacionado2").ToString(), "'", "''") & "'"
                                Dim DtDatos As DataTable = VGSQL.ExecuteSQL2DT(StrSQL, False, True)
                                If DtDatos IsNot Nothing AndAlso DtDatos.Rows.Count > 0 Then
                                    txRel2.Text = DtDatos.Rows(0).Item(0) & " - " & DtDatos.Rows(0).Item(1)
                                Else
                                    txRel2.Text = ""
                                End If
                            Else
                                txRel2.Text = ""
                            End If
                        End If
                    End If


                    txRel2.Visible = True
                    lbRelacionado2.Visible = True
                    PiLupaRel2.Visible = True

                    pLeft += 296
                    Gasto = True

                End If
            Next
            ' Closes the related row, if used, before the counter fields.
            If Gasto Then
                pTop = pTop + 30
                pLeft = 3

                Gasto = False
            End If


            '-----------------------------------------------------------------------------------------------
            For Each Str As String In varPartes

                ' The three counter fields share one row, 192 px apart. Their values are assigned
                ' to the spin editors through Text.
                If Str = "TratarClientesExtendidoNumerador1" Then
                    seNum1.Top = pTop
                    lbNum1.Top = seNum1.Top + 2
                    lbNum1.Left = pLeft
                    seNum1.Left = pLeft + 80
                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNumerador1") IsNot DBNull.Value Then
                        lbNum1.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNumerador1")
                    Else
                        lbNum1.Text = "Num1"
                    End If
                    ' A Null counter value leaves the spin editor's previous text.
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoNumerador1") IsNot DBNull.Value Then
                            seNum1.Text = dttCliente.Rows(0)("ClientesExtendidoNumerador1")
                        End If
                    End If

                    seNum1.Visible = True
                    lbNum1.Visible = True

                    pLeft += 192
                    Gasto = True
                ElseIf Str = "TratarClientesExtendidoNumerador2" Then
                    ' Same steps as Num1, using the Numerador2 columns.
                    seNum2.Top = pTop
                    lbNum2.Top = seNum2.Top + 2
                    lbNum2.Left = pLeft
                    seNum2.Left = pLeft + 80
                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNumerador2") IsNot DBNull.Value Then
                        lbNum2.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNumerador2")
                    Else
                        lbNum2.Text = "Num2"
                    End If
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoNumerador2") IsNot DBNull.Value Then
                            seNum2.Text = dttCliente.Rows(0)("ClientesExtendidoNumerador2")
                        End If
                    End If

                    seNum2.Visible = True
                    lbNum2.Visible = True

                    pLeft += 192
                    Gasto = True
                ElseIf Str = "TratarClientesExtendidoNumerador3" Then
                    ' Same steps as Num1, using the Numerador3 columns.
                    seNum3.Top = pTop
                    lbNum3.Top = seNum3.Top + 2
                    lbNum3.Left = pLeft
                    seNum3.Left = pLeft + 80
                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNumerador3") IsNot DBNull.Value Then
                        lbNum3.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoNumerador3")
                    Else
                        lbNum3.Text = "Num3"
                    End If
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoNumerador3") IsNot DBNull.Value Then
                            seNum3.Text = dttCliente.Rows(0)("ClientesExtendidoNumerador3")
                        End If
                    End If

                    seNum3.Visible = True
                    lbNum3.Visible = True

                    pLeft += 192
                    Gasto = True
                End If

            Next
            ' Starts the accumulator row 30 px lower if any counter was placed.
            If Gasto Then
                pTop = pTop + 30
                pLeft = 3

                Gasto = False
            End If


            '-----------------------------------------------------------------------------------------------
            For Each Str As String In varPartes

                ' The three accumulator fields share one row and use the same 192 px spacing and
                ' fallback rules as the counters.
                If Str = "TratarClientesExtendidoAcumulado1" Then
                    seAcum1.Top = pTop
                    lbAcum1.Top = seAcum1.Top + 2
                    lbAcum1.Left = pLeft
                    seAcum1.Left = pLeft + 80


                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoAcumulado1") IsNot DBNull.Value Then
                        lbAcum1.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoAcumulado1")
                    Else
                        lbAcum1.Text = "Acum1"
                    End If

                    ' A Null accumulator value leaves the editor's previous text.
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoAcumulado1") IsNot DBNull.Value Then
                            seAcum1.Text = dttCliente.Rows(0)("ClientesExtendidoAcumulado1")
                        End If
                    End If

                    seAcum1.Visible = True
                    lbAcum1.Visible = True

                    pLeft += 192
                    Gasto = True
                ElseIf Str = "TratarClientesExtendidoAcumulado2" Then
                    ' Same steps as Acum1, using the Acumulado2 columns.
                    seAcum2.Top = pTop
                    lbAcum2.Top = seAcum2.Top + 2
                    lbAcum2.Left = pLeft
                    seAcum2.Left = pLeft + 80

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoAcumulado2") IsNot DBNull.Value Then
                        lbAcum2.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoAcumulado2")
                    Else
                        lbAcum2.Text = "Acum2"
                    End If

                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoAcumulado2") IsNot DBNull.Value Then
                            seAcum2.Text = dttCliente.Rows(0)("ClientesExtendidoAcumulado2")
                        End If
                    End If

                    seAcum2.Visible = True
                    lbAcum2.Visible = True

                    pLeft += 192
                    Gasto = True
                ElseIf Str = "TratarClientesExtendidoAcumulado3" Then
                    ' Same steps as Acum1, using the Acumulado3 columns.
                    seAcum3.Top = pTop
                    lbAcum3.Top = seAcum3.Top + 2
                    lbAcum3.Left = pLeft
                    seAcum3.Left = pLeft + 80

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoAcumulado3") IsNot DBNull.Value Then
                        lbAcum3.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoAcumulado3")
                    Else
                        lbAcum3.Text = "Acum3"
                    End If

                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoAcumulado3") IsNot DBNull.Value Then
                            seAcum3.Text = dttCliente.Rows(0)("ClientesExtendidoAcumulado3")
                        End If
                    End If

                    seAcum3.Visible = True
                    lbAcum3.Visible = True

                    pLeft += 192
                    Gasto = True
                End If
            Next
            ' Closes the accumulator row if it held any field.
            If Gasto Then
                pTop = pTop + 30
                pLeft = 3

                Gasto = False
            End If

            '-----------------------------------------------------------------------------------------------
            For Each Str As String In varPartes

                ' Each memo field gets a row of its own because this loop matches a single name.
                If Str = "TratarClientesExtendidoObservaciones1" Then
                    meObs1.Top = pTop
                    lbObs1.Top = meObs1.Top + 2
                    lbObs1.Left = pLeft
                    meObs1.Left = pLeft + 80

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoObservaciones1") IsNot DBNull.Value Then
                        lbObs1.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoObservaciones1")
                    Else
                        lbObs1.Text = "Obs1"
                    End If

                    ' A Null memo value leaves the memo editor's previous text.
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoObservaciones1") IsNot DBNull.Value Then
                            meObs1.Text = dttCliente.Rows(0)("ClientesExtendidoObservaciones1")
                        End If
                    End If

                    meObs1.Visible = True
                    lbObs1.Visible = True

                    pLeft += 192
                    Gasto = True
                End If

            Next
            If Gasto Then
                ' Memo rows advance pTop by 60 instead of 30, giving each memo editor a
                ' double-height row.
                pTop = pTop + 60
                pLeft = 3

                Gasto = False
            End If

            For Each Str As String In varPartes

                ' Second memo, on its own row below the first when both are enabled.
                If Str = "TratarClientesExtendidoObservaciones2" Then
                    meObs2.Top = pTop
                    lbObs2.Top = meObs2.Top + 2
                    lbObs2.Left = pLeft
                    meObs2.Left = pLeft + 80

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoObservaciones2") IsNot DBNull.Value Then
                        lbObs2.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoObservaciones2")
                    Else
                        lbObs2.Text = "Obs2"
                    End If

                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoObservaciones2") IsNot DBNull.Value Then
                            meObs2.Text = dttCliente.Rows(0)("ClientesExtendidoObservaciones2")
                        End If
                    End If

                    meObs2.Visible = True
                    lbObs2.Visible = True

                    pLeft += 192
                    Gasto = True
                End If

            Next
            ' Another 60 px step, taken only when Obs2 was shown.
            If Gasto Then
                pTop = pTop + 60
                pLeft = 3

                Gasto = False
            End If

            For Each Str As String In varPartes

                ' Third memo, on its own row.
                If Str = "TratarClientesExtendidoObservaciones3" Then
                    meObs3.Top = pTop
                    lbObs3.Top = meObs3.Top + 2
                    lbObs3.Left = pLeft
                    meObs3.Left = pLeft + 80

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoObservaciones3") IsNot DBNull.Value Then
                        lbObs3.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoObservaciones3")
                    Else
                        lbObs3.Text = "Obs3"
                    End If

                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoObservaciones3") IsNot DBNull.Value Then
                            meObs3.Text = dttCliente.Rows(0)("ClientesExtendidoObservaciones3")
                        End If
                    End If

                    meObs3.Visible = True
                    lbObs3.Visible = True

                    pLeft += 192
                    Gasto = True
                End If

            Next
            ' Another 60 px step, taken only when Obs3 was shown, before the check box row.
            If Gasto Then
                pTop = pTop + 60
                pLeft = 3

                Gasto = False
            End If

            For Each Str As String In varPartes

                ' Check boxes have no separate label. The caption goes on the box itself, which
                ' sits directly at pLeft.
                If Str = "TratarClientesExtendidoBooleano1" Then
                    ckBool1.Top = pTop
                    ckBool1.Left = pLeft

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoBooleano1") IsNot DBNull.Value Then
                        ckBool1.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoBooleano1")
                    Else
                        ckBool1.Text = "Bool1"
                    End If

                    ' Checked is set from the stored value through late-bound Boolean conversion.
                    ' A Null value leaves the previous check state.
                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoBooleano1") IsNot DBNull.Value Then
                            ckBool1.Checked = dttCliente.Rows(0)("ClientesExtendidoBooleano1")
                        End If
                    End If

                    ckBool1.Visible = True
                    ' This is the last group, so it neither sets Gasto nor advances pTop. All
                    ' enabled check boxes share one row.
                    pLeft += 192

                ElseIf Str = "TratarClientesExtendidoBooleano2" Then
                    ' Same steps as Bool1, using the Booleano2 columns.
                    ckBool2.Top = pTop
                    ckBool2.Left = pLeft

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoBooleano2") IsNot DBNull.Value Then
                        ckBool2.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoBooleano2")
                    Else
                        ckBool2.Text = "Bool2"
                    End If

                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoBooleano2") IsNot DBNull.Value Then
                            ckBool2.Checked = dttCliente.Rows(0)("ClientesExtendidoBooleano2")
                        End If
                    End If

                    ckBool2.Visible = True
                    pLeft += 192

                ElseIf Str = "TratarClientesExtendidoBooleano3" Then
                    ' Same steps as Bool1, using the Booleano3 columns.
                    ckBool3.Top = pTop
                    ckBool3.Left = pLeft

                    If dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoBooleano3") IsNot DBNull.Value Then
                        ckBool3.Text = dtEtiquetas.Rows(0)("EtiquetaClientesExtendidoBooleano3")
                    Else
                        ckBool3.Text = "Bool3"
                    End If

                    If dttCliente IsNot Nothing Then
                        If dttCliente.Rows(0)("ClientesExtendidoBooleano3") IsNot DBNull.Value Then
                            ckBool3.Checked = dttCliente.Rows(0)("ClientesExtendidoBooleano3")
                        End If
                    End If

                    ckBool3.Visible = True
                    pLeft += 192
                End If
            Next


            ' Each text and memo editor receives its label's current caption as Tag. This happens
            ' whether or not the field was shown in this call, so hidden fields carry a caption
            ' set by an earlier call or by the designer.
            txNombre1.Tag = lbNombre1.Text
            txNombre2.Tag = lbNombre2.Text
            txNombre3.Tag = lbNombre3.Text
            txNombreEx1.Tag = lbNombreex1.Text
            txNombreEx2.Tag = lbNombreex2.Text

            meObs1.Tag = lbObs1.Text
            meObs2.Tag = lbObs2.Text
            meObs3.Tag = lbObs3.Text

        Catch ex As Exception
            ' Any failure along the way only shows the exception message. Controls already placed
            ' or filled before the failure keep their new state.
            XtraMessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

End Class
