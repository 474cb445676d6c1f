' Lists the rows of EmpresaInformesAlternativos whose Clave equals TipoInforme in a grid and keeps
' them in step with the database through one SqlDataAdapter, whose write commands come from a
' SqlCommandBuilder. On load, the report rows and an audit table are read, and the grid layout is
' restored; the layout is saved again under the same keys. Adding and editing happen in a modal
' editor form. Pending grid changes are written before the editor opens, and the table is re-read
' after it closes. Deletions stay local until that write or until Button1 saves, which also passes
' the audit table to ActualizarAuditoriaEmpresa.
Imports System.Data.SqlClient

Public Class frmConfigurarEmpresaInformesAlternativos

    ''' <summary>
    ''' Value of the Clave column that filters the rows. It is also appended to the window caption
    ''' and handed to the editor as the report type for new rows.
    ''' </summary>
    Public TipoInforme As String
    ''' <summary>
    ''' Connection shared by both adapters, the grid layout calls and the editor form. It must be
    ''' set before the form loads, because Load uses it at once.
    ''' </summary>
    Public Miconexion As SqlConnection
    Public InformeDocumento As Boolean = False
    Public m_bEtiquetaArticuloCrystal As Boolean = False

    ''' <summary>
    ''' Created in ConectarBD. Every later Update or Fill depends on that call having succeeded,
    ''' because Load carries on even when it fails.
    ''' </summary>
    Private daInformes As SqlDataAdapter
    Private taInformes As DataTable

    Public Property Conexion() As SqlConnection
        Get
            Return Miconexion
        End Get
        Set(ByVal value As SqlConnection)
            Miconexion = value
        End Set
    End Property
    Private sSql As String

    ''' <summary>
    ''' Opens the editor in new mode. Identifier and user come from the focused row, but the report
    ''' type is the form's TipoInforme rather than that row's Clave.
    ''' </summary>
    Private Sub NuevoInforme()

        Dim Formulario As Form
        ' If an editor is already among this form's MDI children, it is brought forward and no
        ' second one is opened.
        For Each Formulario In Me.MdiChildren

            If Formulario.Name = "frmConfigurarEmpresaInformesAlternativosEditar" Then
                Formulario.Activate()
                Exit Sub
            End If
        Next

        Dim frmDocum As New frmConfigurarEmpresaInformesAlternativosEditar

        frmDocum.IdEsUsuario = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Usuario")
        frmDocum.IdIdentificador = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Identificador")

        frmDocum.IdTipoInforme = TipoInforme
        frmDocum.InformeDocumento = InformeDocumento
        frmDocum.bEtiquetaArticuloCrystal = m_bEtiquetaArticuloCrystal

        frmDocum.MiConexion = Miconexion

        frmDocum.ModoNuevo = True

        daInformes.Update(taInformes)
        frmDocum.ShowDialog()

        ' Fill appends rows, so the table is cleared first to avoid duplicates. Pending grid
        ' changes are written before the dialog opens, so clearing loses nothing.
        taInformes.Clear()
        daInformes.Fill(taInformes)


    End Sub
    ''' <summary>
    ''' Column indexes used below follow the SELECT order: 0 is Posicion and 4 to 8 are Clave
    ''' through NumeroLineasDocumento. Hiding those leaves Identificador, Informe asociado and
    ''' Usuario visible.
    ''' </summary>
    Private Function ConectarBD() As Boolean
        Dim bRes As Boolean = False

        Try

            sSql = "SELECT Posicion, IdPcUsuario as Identificador, Valor as [Informe asociado], Usuario, Clave, PresentacionPreliminar, CopiasAdicionales, ModoTexto, NumeroLineasDocumento FROM EmpresaInformesAlternativos WHERE Clave = @Clave ORDER BY Clave "

            daInformes = New SqlDataAdapter(sSql, Miconexion)
            ' A Nothing TipoInforme becomes an empty string, so the query runs with Clave = ''
            ' instead of failing for a parameter with no value.
            daInformes.SelectCommand.Parameters.AddWithValue("@Clave", If(TipoInforme, String.Empty))
            taInformes = New DataTable

            daInformes.Fill(taInformes)

            Dim cb As New SqlCommandBuilder(daInformes)

            daInformes.UpdateCommand = cb.GetUpdateCommand
            daInformes.InsertCommand = cb.GetInsertCommand
            daInformes.DeleteCommand = cb.GetDeleteCommand

            GridControl1.DataSource = taInformes
            GridView1.Columns(0).Visible = False

            GridView1.Columns(4).Visible = False
            GridView1.Columns(5).Visible = False
            GridView1.Columns(6).Visible = False
            GridView1.Columns(7).Visible = False
            GridView1.Columns(8).Visible = False

            GridView1.Columns(4).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            ' Restores the column layout that the Deactivate handler saves under the same form and
            ' section keys.
            Aplicacion.RecuperaGridLayout(Miconexion, GridView1, "frmConfEmprInformesAlternativos", "CONFIGURACION COLUMNAS")

            bRes = True

        Catch ex As Exception
            ' The failure is only reported. Load ignores the False result, so daInformes and
            ' taInformes can remain Nothing.
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
            bRes = False
        End Try

        Return bRes
    End Function


    Private Sub EditarInforme()
        Dim Formulario As Form
        ' With no focused data row there is no Clave value, so nothing is edited.
        If GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave") Is Nothing Then Exit Sub

        For Each Formulario In Me.MdiChildren

            If Formulario.Name = "frmConfigurarEmpresaInformesAlternativosEditar" Then
                Formulario.Activate()
                Exit Sub
            End If
        Next

        Dim frmDocum As New frmConfigurarEmpresaInformesAlternativosEditar

        frmDocum.IdEsUsuario = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Usuario")
        frmDocum.IdIdentificador = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Identificador")

        ' Unlike NuevoInforme, the type comes from the row itself. Rows are loaded filtered on
        ' TipoInforme, so the two normally match.
        frmDocum.IdTipoInforme = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave")
        frmDocum.InformeDocumento = InformeDocumento
        frmDocum.bEtiquetaArticuloCrystal = m_bEtiquetaArticuloCrystal
        frmDocum.MiConexion = Miconexion

        frmDocum.ModoNuevo = False

        daInformes.Update(taInformes)
        frmDocum.ShowDialog()

        taInformes.Clear()
        daInformes.Fill(taInformes)


    End Sub
    ''' <summary>
    ''' Increments the trailing number of a name. For "Informe 3", ObtenerClaveInforme gives 3, the
    ''' last Len("3") = 1 character is cut to leave "Informe ", and 4 is appended, giving "Informe
    ''' 4". Any exception returns the name unchanged.
    ''' </summary>
    Private Function ObtenerNuevoNombreInforme(ByVal sInforme As String) As String
        Dim sRes As String = sInforme

        Try
            Dim iNumero As Integer = ObtenerClaveInforme(sInforme)

            sRes = Mid(sInforme, 1, Len(sInforme) - Len(Convert.ToString(iNumero))) & (iNumero + 1)

        Catch ex As Exception
            sRes = sInforme
        End Try

        Return sRes
    End Function
    ''' <summary>
    ''' Converts the text after the last space to Integer by implicit conversion, so "Tarea 12"
    ''' gives 12. With no space the result is 1. A non-numeric tail shows the error and also gives
    ''' 1.
    ''' </summary>
    Private Function ObtenerClaveInforme(ByVal sTarea As String) As Integer
        Dim iRes As Integer = 1

        Try
            Dim iPos As Integer = InStrRev(sTarea, " ")

            If iPos > 0 Then
                iRes = Mid(sTarea, iPos + 1, Len(sTarea) - iPos)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            iRes = 1
        End Try

        Return iRes
    End Function
    Private daAuditoria As SqlDataAdapter
    Public taAuditoria As DataTable
    Private sStr As String
    ''' <summary>
    ''' Loads the audit rows with Posicion = 0 and builds their write commands. GuardarDatosBD
    ''' passes this table to ActualizarAuditoriaEmpresa and then writes it with daAuditoria.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean

        Try

            Dim sSql = "select * from Auditoria where Posicion = 0"

            daAuditoria = New SqlDataAdapter(sSql, Miconexion)

            taAuditoria = New DataTable
            daAuditoria.Fill(taAuditoria)

            Dim cb As New SqlCommandBuilder(daAuditoria)

            daAuditoria.UpdateCommand = cb.GetUpdateCommand
            daAuditoria.InsertCommand = cb.GetInsertCommand
            daAuditoria.DeleteCommand = cb.GetDeleteCommand

            Return True

        Catch ex As Exception
            MsgBox("Error cargando la auditoría: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Saves only when taInformes has rows. Rows marked deleted still count until Update runs, so
    ''' deletions made in the grid are written too. With no rows, the function returns False without
    ''' a message.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean


        Try


            If taInformes.Rows.Count > 0 Then

                ' Audit errors are swallowed so they never block saving the report rows.
                Try
                    ActualizarAuditoriaEmpresa(taAuditoria, "INF.ALTERNATIVOS", InformeDocumento.ToString, "M", "EMPRESA")
                Catch ex As Exception

                End Try

                ' Ends a pending edit on the first row only. Report rows are written before audit
                ' rows, and a failure in either shows the message and returns False.
                taInformes.Rows(0).EndEdit()
                daInformes.Update(taInformes)

                daAuditoria.Update(taAuditoria)

                Return True

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Saves the column layout every time the form loses focus, under the keys ConectarBD reads.
    ''' </summary>
    Private Sub frmConfigurarEmpresaInformesAlternativos_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        GuardaGridLayout(Miconexion, GridView1, "frmConfEmprInformesAlternativos", "CONFIGURACION COLUMNAS")
    End Sub

    Private Sub frmConfigurarEmpresaInformesAlternativos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Text = Text & TipoInforme

        ' The result is not checked, so the audit load runs even if the report rows failed to
        ' load. Only an audit failure closes the form.
        ConectarBD()
        If Not CargarAuditoria() Then
            Me.Close()
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button4.Click, Button3.Click, Button2.Click
        Dim i As Integer

        ' One handler serves all four buttons and dispatches on the control's Name, compared in
        ' upper case.
        Select Case UCase(sender.name)

            Case UCase("Button1")

                ' With no rows there is nothing to save, and the form is disposed directly.
                If taInformes.Rows.Count > 0 Then
                    Try

                        If Not GuardarDatosBD() Then
                            Exit Sub
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
                ' Button1 is the form's CancelButton, so pressing Escape also comes here and
                ' saves. The form stays open when the save reports a failure.
                Me.Dispose()

            Case UCase("Button2")
                NuevoInforme()

            Case UCase("Button3")
                EditarInforme()

            Case UCase("Button4")

                If GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave") IsNot Nothing Then
                    sStr = "¿Está seguro que quiere eliminar este registro?"

                    ' vbDefaultButton2 makes No the default answer, so pressing Enter does not
                    ' delete.
                    i = MsgBox(sStr, vbQuestion Or vbDefaultButton2 Or vbYesNo)
                    If i = vbYes Then
                        Try
                            ' This only marks the row as deleted in taInformes. The database is
                            ' changed when the form is closed or an editor dialog is opened.
                            GridView1.DeleteSelectedRows()
                        Catch ex As Exception

                        End Try
                    End If

                End If

            Case Else

        End Select

    End Sub

    Private Sub GridControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.Click

    End Sub

    ''' <summary>
    ''' Double-clicking the grid behaves like Button3 and edits the focused row.
    ''' </summary>
    Private Sub GridControl1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.DoubleClick
        EditarInforme()
    End Sub

End Class
