' Shows the rows of the ConceptosCuentasAlternativas table in an editable grid and writes the
' changes back through a SqlDataAdapter. InicializarForm must be called before the form loads,
' because Load calls ConectarBD, which reads the store code to filter the rows, fills the
' DataTable, builds the adapter's commands and binds the grid. Edits reach the table through the
' grid and set bModificado through the ColumnChanged handler, and Delete-key removals set it too.
' Accept saves with daCuentas.Update; Cancel saves only if the flag is set and the user confirms.
Option Explicit On
Imports System.Data.SqlClient

Public Class frmConceptosCuentasAlternativas
    Dim strConnectionString As String

    Dim MiConexion As SqlConnection
    Dim daCuentas As SqlDataAdapter
    Dim taCuentas As DataTable

    Dim sSql As String
    Dim sStr As String
    ''' <summary>
    ''' Set by OnColumnChanged and DeleteSelectedRows and read only by the Cancel path, which uses
    ''' it to decide whether to ask about saving.
    ''' </summary>
    Dim bModificado As Boolean
    ''' <summary>
    ''' Zero means no filter, so every store's rows load; it is assigned by InicializarForm before
    ''' Load reads it.
    ''' </summary>
    Dim lCodigoTienda As Long

    ''' <summary>
    ''' Must run before the form is shown, because the value is used only once, when ConectarBD
    ''' builds the query during Load.
    ''' </summary>
    Sub InicializarForm(ByVal lTienda As Long)
        lCodigoTienda = lTienda
    End Sub
    Private Function ConectarBD() As Boolean
        ' Establece la conexión con y abre la base de datos.
        ConectarBD = False
        ' Takes gsFicheroIni up to and including its last backslash and appends VgeSecur.ini, so
        ' "C:\App\conf.ini" gives "C:\App\VgeSecur.ini"; with no backslash InStrRev returns 0, Mid
        ' yields an empty string and only "VgeSecur.ini" remains.
        Dim fich As New IniFileIO(Mid(gsFicheroIni, 1, InStrRev(gsFicheroIni, "\")) & "VgeSecur.ini")
        ' Credentials are read from the Seguridad section only while the shared values are empty,
        ' so values already set are reused.
        If Usuario = "" Then
            Usuario = Encriptar(fich.GetString("Seguridad", "IdUsuario", ""), True)
        End If
        If Password = "" Then
            Password = Encriptar(fich.GetString("Seguridad", "Password", ""), True)
        End If
        strConnectionString = "Initial Catalog=" & BaseDatos & ";Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Password

        Try
            MiConexion = New SqlConnection
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()

            ' generamos un datatable con las cuentas

            sSql = "SELECT Contador, CodigoDeAlmacen,IdConcepto,FormaDePago,CuentaDebe,CuentaHaber,Valor FROM " _
            & "ConceptosCuentasAlternativas"
            ' With lCodigoTienda = 12 the query ends in " WHERE CodigoDeAlmacen =12".
            If lCodigoTienda <> 0 Then
                sSql = sSql & " WHERE CodigoDeAlmacen =" & lCodigoTienda
            End If

            daCuentas = New SqlDataAdapter(sSql, MiConexion)
            taCuentas = New DataTable
            daCuentas.Fill(taCuentas)

            ' SqlCommandBuilder derives the UPDATE, INSERT and DELETE statements from the SELECT
            ' above, which needs the selected columns to include a key of the table.
            Dim cb As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(daCuentas)
            ' Set the DeleteCommand.
            daCuentas.UpdateCommand = cb.GetUpdateCommand()
            daCuentas.InsertCommand = cb.GetInsertCommand()
            daCuentas.DeleteCommand = cb.GetDeleteCommand()

            GridControl1.DataSource = taCuentas

            GridControl1.Enabled = True

            ' Column indexes follow the SELECT column order, so index 0 is Contador and is hidden;
            ' reordering the SELECT would shift every caption.
            GridView1.Columns(0).Visible = False
            GridView1.Columns(1).Caption = "Almacén"
            GridView1.Columns(2).Caption = "Concepto"
            GridView1.Columns(3).Caption = "Forma pago"
            GridView1.Columns(4).Caption = "Debe"
            GridView1.Columns(5).Caption = "Haber"
            GridView1.Columns(6).Caption = "Valor"

            GridView1.Columns(1).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            ConectarBD = True

        Catch ex As Exception
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
            ConectarBD = False
        Finally
            ' El adaptador abre y cierra la conexión por sí mismo al grabar.
            If MiConexion IsNot Nothing Then MiConexion.Close()
        End Try
    End Function

    Private Sub OnColumnChanged(ByVal sender As Object, _
            ByVal args As System.Data.DataColumnChangeEventArgs)
        ' Este método Sub se ejecuta cuando se modifica alguna de las 
        ' columnas del DataTable mediante el GridView
        bModificado = True
    End Sub
    ''' <summary>
    ''' Copies the selected DataRows into an array first, so the later deletions do not change which
    ''' rows are picked up. With nothing selected the array is empty and the loop does nothing.
    ''' </summary>
    Private Sub DeleteSelectedRows(ByVal View As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim i As Integer
        Dim Row As DataRow
        Dim Rows(View.SelectedRowsCount - 1) As DataRow
        Dim sStr As String

        If View.SelectedRowsCount = 1 Then
            sStr = "¿Desea eliminar el registro?"
        Else
            sStr = "¿Desea eliminar los registros?"
        End If
        If MessageBox.Show(sStr, "Confirmación", MessageBoxButtons.YesNo) <> System.Windows.Forms.DialogResult.Yes Then Exit Sub

        For i = 0 To View.SelectedRowsCount - 1
            Rows(i) = View.GetDataRow(View.GetSelectedRows()(i))
        Next

        ' BeginSort and EndSort defer grid re-sorting until every row has been marked deleted; the
        ' rows leave the database only when the adapter's DeleteCommand runs on save.
        View.BeginSort()
        Try
            For Each Row In Rows
                Row.Delete()
                bModificado = True
            Next
        Finally
            View.EndSort()
        End Try
    End Sub
    Private Sub frmConceptosCuentasAlternativas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Intro(sender, e)
    End Sub

    ''' <summary>
    ''' F12 behaves like pressing Accept; F8 is matched but does nothing.
    ''' </summary>
    Private Sub frmConceptosCuentasAlternativas_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.F8
            Case Keys.F12
                btAceptar.PerformClick()
        End Select
    End Sub

    Private Sub frmConceptosCuentasAlternativas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.ConectarBD() Then
            Me.Close()
            Exit Sub
        End If
        AddHandler taCuentas.ColumnChanged, AddressOf Me.OnColumnChanged
    End Sub

    ''' <summary>
    ''' A single handler serves both buttons and tells them apart by the upper-cased control name.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click, btCancelar.Click
        Select Case UCase(sender.name)
            Case UCase("btAceptar")
                ' Rows.Count still counts rows marked Deleted, so a grid whose rows were all
                ' deleted still reaches Update.
                If taCuentas.Rows.Count > 0 Then
                    Try
                        ' Pushes any cell still being edited and the current row into the
                        ' DataTable; without this, the last edit would not be part of the Update.
                        GridView1.CloseEditor()
                        GridView1.UpdateCurrentRow()
                        ' On an error the message is shown and the form stays open, so the
                        ' pending changes are kept.
                        daCuentas.Update(taCuentas)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        Exit Sub
                    End Try
                End If

                ' Disposing closes the form; the path is reached only after a successful save or
                ' when there were no rows.
                Me.Dispose()
            Case UCase("btCancelar")
                ' Without changes the form just closes. The question defaults to No, and answering
                ' No closes the form without calling Update, so the edits are dropped.
                If bModificado Then
                    Dim sStr As String = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        If taCuentas.Rows.Count > 0 Then
                            Try
                                GridView1.CloseEditor()
                                GridView1.UpdateCurrentRow()
                                daCuentas.Update(taCuentas)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                                ' As with Accept, a failed save keeps the form open with its
                                ' changes.
                                Exit Sub
                            End Try
                        End If
                    End If
                End If
                Me.Dispose()
        End Select
    End Sub

    Private Sub GridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridView1.KeyDown
        If e.KeyCode = Keys.Delete Then
            Me.DeleteSelectedRows( _
                DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView))
        End If
    End Sub

    Private Sub GridView1_ShownEditor(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.ShownEditor
        ' Establece la longitud máxima del campo editado en el grid
        Dim edit As DevExpress.XtraEditors.TextEdit = sender.ActiveEditor
        ' ActiveEditor and FocusedColumn are late-bound on sender, and the editor is assumed to be
        ' a TextEdit. Each column's MaxLength is chosen by its field name, and the account columns
        ' take theirs from frmConfigurarEmpresaFinanciero.MaxLongCuentas.
        Select Case UCase(GridView1.Columns.Item(sender.FocusedColumn.AbsoluteIndex).FieldName)
            Case UCase("CodigoDeAlmacen")
                edit.Properties.MaxLength = 9
            Case UCase("IdConcepto")
                edit.Properties.MaxLength = 5
            Case UCase("FormaDePago")
                edit.Properties.MaxLength = 5
            Case UCase("CuentaDebe"), UCase("CuentaHaber")
                edit.Properties.MaxLength = frmConfigurarEmpresaFinanciero.MaxLongCuentas
            Case UCase("Valor")
                edit.Properties.MaxLength = 250
        End Select
    End Sub
    Private Sub GridView1_ValidateRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs) _
        Handles GridView1.ValidateRow
        Dim MyRow As DataRowView = e.Row
        ' A row with no store or no concept is rejected with a message, and CancelEdit reverts the
        ' row's pending edit.
        If IsDBNull(MyRow("CodigoDeAlmacen")) Or IsDBNull(MyRow("IdConcepto")) Then
            MsgBox("No puede darse de alta sin almacén y/o concepto")
            MyRow.CancelEdit()
        End If
    End Sub

    Private Sub GridControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.Click

    End Sub
End Class
