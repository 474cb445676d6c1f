' Lists the alternative company parameters stored for one section and key and lets the user add,
' edit or delete them, then save with an audit entry. On Load, ConectarBD fills taParametros
' through a parameterized adapter, builds its write commands and binds the grid, and
' CargarAuditoria then prepares the audit table. Adding and editing open a modal editor form and
' reload the table when it closes. Deletions stay in the bound table until Button1 calls
' GuardarDatosBD. SeccionParametro, TipoParametro and the connection must be set before the form
' loads.
Imports ZaldaNixDLL
Imports ZaldaNixENT
Imports System.Data.SqlClient
Public Class frmConfigurarEmpresaParametrosAlternativos

#Region " Declaraciones de variables "
    ''' <summary>
    ''' SeccionParametro and TipoParametro filter the query and go to the editor for new rows;
    ''' ValorParametro is only passed to the editor.
    ''' </summary>
    Public SeccionParametro As String
    Public TipoParametro As String
    Public ValorParametro As String
    ''' <summary>
    ''' Shared by the adapters, the editor forms and the layout routines; the Conexion property
    ''' reads and writes this same field.
    ''' </summary>
    Public Miconexion As SqlConnection
    Private daParametros As SqlDataAdapter
    Private taParametros As DataTable
    Private sSql As String
    Private sStr As String
    Private daAuditoria As SqlDataAdapter
    Public taAuditoria As DataTable
#End Region

#Region " Propiedades y métodos de la ventana "
    Public Property Conexion() As System.Data.SqlClient.SqlConnection
        Get
            Return (MiConexion)
        End Get
        Set(ByVal MiValor As System.Data.SqlClient.SqlConnection)
            MiConexion = MiValor
        End Set
    End Property
    ''' <summary>
    ''' If an editor is already among this form's MDI children, it is brought forward instead of
    ''' opening a second one; otherwise a modal editor opens in new mode with the current section,
    ''' key and value.
    ''' </summary>
    Private Sub NuevoParametro()
        Dim Formulario As Form
        Dim frmPa As frmConfigurarEmpresaParametrosAlternativosEditar
        For Each Formulario In Me.MdiChildren
            If Formulario.Name = "frmConfigurarEmpresaParametrosAlternativosEditar" Then
                Formulario.Activate()
                Exit Sub
            End If
        Next
        frmPa = New frmConfigurarEmpresaParametrosAlternativosEditar
        frmPa.IdSeccionParametro = SeccionParametro
        frmPa.IdTipoParametro = TipoParametro
        frmPa.IdValor = ValorParametro
        frmPa.MiConexion = MiConexion
        frmPa.ModoNuevo = True
        frmPa.ShowDialog()

        ' Clearing first means the reload replaces the rows instead of appending to them, so
        ' records the editor saved show up once.
        taParametros.Clear()
        daParametros.Fill(taParametros)
    End Sub
    Private Function ConectarBD() As Boolean
        ConectarBD = False
        Try
            Dim command As SqlClient.SqlCommandBuilder
            ' The aliases Identificador and Parametro asociado become grid captions, and
            ' EditarParametro reads Identificador and Usuario by those names.
            sSql = "SELECT Posicion, Seccion, Clave, IdPcUsuario as Identificador, Valor as [Parametro asociado], Usuario FROM EmpresaParametrosAlternativos WHERE Seccion = @Seccion AND Clave = @Clave ORDER BY Clave "
            daParametros = New SqlDataAdapter(sSql, MiConexion)
            ' If the field is Nothing, an empty string is passed as the filter value instead.
            daParametros.SelectCommand.Parameters.AddWithValue("@Seccion", If(SeccionParametro, ""))
            daParametros.SelectCommand.Parameters.AddWithValue("@Clave", If(TipoParametro, ""))
            taParametros = New DataTable
            daParametros.Fill(taParametros)

            'Creamos los comandos Insert, Update y Delete
            command = New SqlClient.SqlCommandBuilder(daParametros)
            daParametros.UpdateCommand = command.GetUpdateCommand
            daParametros.InsertCommand = command.GetInsertCommand
            daParametros.DeleteCommand = command.GetDeleteCommand
            GridControl1.DataSource = taParametros
            ' Indexes follow the SELECT order, so Posicion, Seccion and Clave are hidden; changing
            ' the column order changes which columns hide.
            GridView1.Columns(0).Visible = False
            GridView1.Columns(1).Visible = False
            GridView1.Columns(2).Visible = False
            GridView1.Columns(1).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            ' Runs after the default visibility and sort. The Deactivate handler saves the layout
            ' under the same form and section keys.
            Call RecuperaGridLayout(MiConexion, GridView1, "frmConfEmprParametrosAlternativos", "CONFIGURACION COLUMNAS")
        Catch ex As Exception
            MsgBox("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
            ConectarBD = False
        End Try
    End Function
    Private Sub EditarParametro()
        Dim Formulario As Form
        Dim frmPa As frmConfigurarEmpresaParametrosAlternativosEditar
        ' A Nothing Clave means no data row is focused, so there is nothing to edit.
        If GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave") Is Nothing Then Exit Sub
        For Each Formulario In Me.MdiChildren
            If Formulario.Name = "frmConfigurarEmpresaParametrosAlternativosEditar" Then
                Formulario.Activate()
                Exit Sub
            End If
        Next
        frmPa = New frmConfigurarEmpresaParametrosAlternativosEditar
        frmPa.IdSeccionParametro = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Seccion")
        frmPa.IdTipoParametro = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave")
        frmPa.IdEsUsuario = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Usuario")
        frmPa.IdIdentificador = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Identificador")
        frmPa.MiConexion = MiConexion
        frmPa.ModoNuevo = False
        frmPa.ShowDialog()

        taParametros.Clear()
        daParametros.Fill(taParametros)
    End Sub

    ''' <summary>
    ''' For "Param 3" the key is 3; Len 7 minus Len("3") keeps "Param ", and 3 + 1 is evaluated
    ''' before the &amp; operator, giving "Param 4". With no space, "Param" becomes "Para2", because
    ''' the key defaults to 1.
    ''' </summary>
    Private Function ObtenerNuevoNombreParametro(ByVal sParametro As String) As String
        ObtenerNuevoNombreParametro = sParametro

        Try
            Dim iClaveParametro As Integer
            iClaveParametro = ObtenerClaveParametro(sParametro)
            ObtenerNuevoNombreParametro = Mid(sParametro, 1, Len(sParametro) - Len(Convert.ToString(iClaveParametro))) & iClaveParametro + 1

        Catch ex As Exception
            ObtenerNuevoNombreParametro = sParametro
        End Try
    End Function
    ''' <summary>
    ''' Parses the text after the last space as an integer, so "Tarea 12" gives 12. With no space
    ''' the result is 1, and text that is not a number shows the error and also returns 1.
    ''' </summary>
    Private Function ObtenerClaveParametro(ByVal sTarea As String) As Integer
        ObtenerClaveParametro = 1
        Try
            Dim iClave As Integer

            iClave = InStrRev(sTarea, " ")
            If iClave > 0 Then
                ObtenerClaveParametro = CInt(Mid(sTarea, iClave + 1, Len(sTarea) - iClave))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ObtenerClaveParametro = 1
        End Try
    End Function
    Private Function CargarAuditoria() As Boolean
        Try
            Dim command As SqlClient.SqlCommandBuilder
            Dim sSql As String

            ' Only rows with Posicion 0 are loaded. GuardarDatosBD passes this table to
            ' ActualizarAuditoriaEmpresa and then writes it with daAuditoria.Update.
            sSql = "select * from Auditoria where Posicion = 0"

            daAuditoria = New SqlDataAdapter(sSql, Miconexion)
            taAuditoria = New System.Data.DataTable
            daAuditoria.Fill(taAuditoria)

            'Creamos los comandos Insert, Update y Delete
            command = New SqlClient.SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = command.GetUpdateCommand
            daAuditoria.InsertCommand = command.GetInsertCommand
            daAuditoria.DeleteCommand = command.GetDeleteCommand
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Any error in the audit call is swallowed so the parameter save still runs. EndEdit commits a
    ''' pending edit on the first row before the parameters are written, and the audit table is
    ''' written after them.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean
        Try
            If taParametros.Rows.Count > 0 Then
                Try
                    ActualizarAuditoriaEmpresa(taAuditoria, "PAR.ALTERNATIVOS", TipoParametro.ToString(), "M", "EMPRESA")
                Catch
                End Try
                taParametros.Rows(0).EndEdit()
                daParametros.Update(taParametros)
                daAuditoria.Update(taAuditoria)
                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

#Region " Eventos del formulario "
    Private Sub frmConfigurarEmpresaParametrosAlternativos_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Call GuardaGridLayout(MiConexion, GridView1, "frmConfEmprParametrosAlternativos", "CONFIGURACION COLUMNAS")
    End Sub
    Private Sub frmConfigurarEmpresaParametrosAlternativos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The key is appended to the designer caption.
        Me.Text = Me.Text & TipoParametro
        ' CargarAuditoria runs second and uses the same connection; neither return value is
        ' checked.
        Call ConectarBD()
        Call CargarAuditoria()
    End Sub
    ''' <summary>
    ''' One handler serves all four buttons, matching the sender's name without regard to case: 1
    ''' saves and closes, 2 adds, 3 edits, 4 deletes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click

        Select Case UCase(sender.name)
            Case UCase("Button1")
                If taParametros.Rows.Count > 0 Then
                    Try
                        Call GuardarDatosBD()
                    Catch excepc As Exception
                        MessageBox.Show(excepc.Message)
                    End Try
                End If
                ' The form is disposed whether or not the save succeeded, and also when there are
                ' no rows.
                Call Dispose()
            Case UCase("Button2")
                Call NuevoParametro()
            Case UCase("Button3")
                Call EditarParametro()
            Case UCase("Button4")
                If GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave") IsNot Nothing Then
                    sStr = "¿Está seguro que quiere eliminar este registro?"
                    ' DefaultButton2 makes No the default answer, so pressing Enter does not
                    ' delete.
                    If MsgBox(sStr, MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Try
                            ' Removes the row from the bound table only; the database changes when
                            ' Button1 runs daParametros.Update.
                            Me.GridView1.DeleteSelectedRows()
                        Catch
                        End Try
                    End If
                End If
        End Select

    End Sub
    Private Sub GridControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.Click

    End Sub
    Private Sub GridControl1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.DoubleClick
        ' Double-clicking opens the focused row in the editor, the same as Button3.
        Call EditarParametro()
    End Sub
#End Region

End Class
