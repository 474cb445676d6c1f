' Shows the report configuration rows of the EmpresaInformes table in a grid and lets the user
' add, edit, delete and open alternatives for them, then writes the changes back with audit
' entries. On load, ConectarBD opens one connection and fills taInformes, CargarAuditoria fills
' the audit table on the same connection, and a ColumnChanged handler is attached. The edit
' dialogs receive taInformes itself, so what they add or change becomes pending row state in this
' form's table. Saving happens through Button1, or on Disposed when Button1 has not run.
' GuardarDatosBD turns that pending row state into audit rows before sending both tables to the
' database.
Imports System.Data.SqlClient

Public Class frmConfigurarEmpresaInformes
    'Declaraciones generales
    Private strConnectionString As String
    ''' <summary>
    ''' Opened in ConectarBD and kept open until Disposed; the two adapters, the grid layout calls
    ''' and the alternatives dialog all use it.
    ''' </summary>
    Private MiConexion As SqlConnection
    Private daInformes As SqlDataAdapter
    ''' <summary>
    ''' In-memory copy of the report rows; its Added, Modified and Deleted row states decide what
    ''' GuardarDatosBD writes and audits.
    ''' </summary>
    Private taInformes As DataTable
    Private sSql As String
    Private sStr As String
    ''' <summary>
    ''' Set to True by the ColumnChanged handler attached in Load; bModificadoLayout is set the same
    ''' way by column move and resize events.
    ''' </summary>
    Private bModificado As Boolean
    Private bModificadoLayout As Boolean
    Private daAuditoria As SqlDataAdapter
    ''' <summary>
    ''' Holds the Posicion = 0 audit rows; ActualizarAuditoriaEmpresa receives it and daAuditoria
    ''' saves it after the report rows.
    ''' </summary>
    Public taAuditoria As DataTable
    ''' <summary>
    ''' Set by Button1 just before Dispose so the Disposed handler does not run the save a second
    ''' time.
    ''' </summary>
    Private m_bHemosGuardado As Boolean
    ''' <summary>
    ''' Returns True only when opening, filling, building the commands, binding the grid and
    ''' restoring the layout all succeed; any exception shows the database name and message and
    ''' returns False, and fields not yet assigned stay Nothing.
    ''' </summary>
    Private Function ConectarBD() As Boolean
        Dim bDevolverConectarBD As Boolean

        bDevolverConectarBD = False
        strConnectionString = ObtenerConnectionStringConfiguracionEmpresa

        'Establecemos los parámetros de la conexión
        Try
            'Conectamos a la Base de Datos
            MiConexion = New SqlConnection
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()
            'nos traemos las Informes
            sSql = "SELECT Posicion, Clave, Valor, CopiasAdicionales, ModoTexto, NumeroLineasDocumento, Alternativo, Documento, PresentacionPreliminar FROM  EmpresaInformes "
            ' With a section set, only keys that begin with it are loaded; for a section "AB",
            ' keys "AB 1" and "ABC" match. The value goes in as a parameter and the '%' is added
            ' in SQL.
            If IdSeccionConfiguracionEmpresa <> "" Then
                sSql = sSql + " WHERE Clave LIKE @IdSeccion + '%' "
            End If
            sSql = sSql + "ORDER BY Clave "
            daInformes = New SqlDataAdapter(sSql, MiConexion)
            ' The parameter is added under the same test as the WHERE clause, so the command never
            ' refers to @IdSeccion without a value.
            If IdSeccionConfiguracionEmpresa <> "" Then
                daInformes.SelectCommand.Parameters.AddWithValue("@IdSeccion", IdSeccionConfiguracionEmpresa)
            End If
            taInformes = New DataTable()
            daInformes.Fill(taInformes)

            ' SqlCommandBuilder derives the UPDATE, INSERT and DELETE statements from the SELECT,
            ' which requires the selected columns to include a primary or unique key of
            ' EmpresaInformes.
            Dim myCommandBuilder As SqlCommandBuilder = New SqlCommandBuilder(daInformes)
            daInformes.UpdateCommand = myCommandBuilder.GetUpdateCommand
            daInformes.InsertCommand = myCommandBuilder.GetInsertCommand
            daInformes.DeleteCommand = myCommandBuilder.GetDeleteCommand

            'Llenamos el DataGrid
            GridControl1.DataSource = taInformes
            ' Indexes follow the SELECT order: Posicion, CopiasAdicionales, ModoTexto,
            ' NumeroLineasDocumento and Documento are hidden, and Clave, Valor, Alternativo and
            ' PresentacionPreliminar remain; changing the column order in the SELECT changes which
            ' ones are hidden.
            GridView1.Columns(0).Visible = False
            GridView1.Columns(3).Visible = False
            GridView1.Columns(4).Visible = False
            GridView1.Columns(5).Visible = False
            GridView1.Columns(7).Visible = False
            GridView1.Columns(1).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

            GridView1.OptionsCustomization.AllowFilter = False
            ' Uses the same form key and section as the Deactivate handler, which saves the layout
            ' that is restored here.
            RecuperaGridLayout(MiConexion, GridView1, "frmConfEmprInformes", "CONFIGURACION COLUMNAS")
            bDevolverConectarBD = True
        Catch oExcept As Exception
            MsgBox("Error abriendo la conexión con " + BaseDatos + ": " + oExcept.Message, MsgBoxStyle.Critical, Traducir("Aviso"))
            bDevolverConectarBD = False
        End Try

        Return bDevolverConectarBD
    End Function
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As System.Data.DataColumnChangeEventArgs)
        bModificado = True
    End Sub
    Private Sub OnColumnLayoutChanged()
        bModificadoLayout = True
    End Sub
    ''' <summary>
    ''' Linear scan over all rows; Deleted rows are skipped because their current values cannot be
    ''' read, so a deleted key can be reused. Any exception is absorbed and reported as not found.
    ''' </summary>
    Private Function ExisteNombreInforme(ByVal sInforme As String) As Boolean
        Dim iInd As Integer

        Try
            For iInd = 0 To taInformes.Rows.Count - 1
                If taInformes.Rows.Item(iInd).RowState <> DataRowState.Deleted AndAlso taInformes.Rows.Item(iInd)("Clave") = sInforme Then
                    Return True
                End If
            Next
        Catch ex As Exception

        End Try

        Return False
    End Function
    ''' <summary>
    ''' Replaces the trailing digits of the name with the next free number. For example, "INFORME 1"
    ''' gives i = 2, and Mid keeps the text up to the last space, so the result is "INFORME 2". If
    ''' that name exists, it keeps counting upward. On any error the name is returned unchanged.
    ''' </summary>
    Private Function ObtenerNuevoNombreInforme(ByVal sInforme As String) As String
        Dim i As Integer
        Dim sNombreInforme As String
        Dim Of_ObtenerNuevoNombreInforme As String
        Dim iPos As Integer

        sNombreInforme = ""
        Of_ObtenerNuevoNombreInforme = sInforme

        Try
            iPos = InStrRev(sInforme, " ")
            i = ObtenerClaveInforme(sInforme) + 1
            If iPos > 0 Then
                sNombreInforme = Mid(sInforme, 1, iPos) + CStr(i)
            Else
                ' Without a space, as many trailing characters as i has digits are replaced;
                ' "INF9" gives i = 2 and becomes "INF2".
                sNombreInforme = Mid(sInforme, 1, Len(sInforme) - Len(Convert.ToString(i))) + CStr(i)
            End If
            Try
                ' Keeps incrementing until no live row has the name; if this loop throws, the
                ' original name is returned.
                While ExisteNombreInforme(sNombreInforme)
                    i = i + 1
                    If iPos > 0 Then
                        sNombreInforme = Mid(sInforme, 1, iPos) + CStr(i)
                    Else
                        sNombreInforme = Mid(sInforme, 1, Len(sInforme) - Len(Convert.ToString(i))) + CStr(i)
                    End If
                End While
                Of_ObtenerNuevoNombreInforme = sNombreInforme
            Catch ex As Exception
            End Try

        Catch ex As Exception
            Of_ObtenerNuevoNombreInforme = sInforme
        End Try

        Return Of_ObtenerNuevoNombreInforme
    End Function
    ''' <summary>
    ''' Reads the text after the last space as an Integer through implicit conversion: "INFORME 3"
    ''' gives 3, a key without a space gives 1, and a non-numeric suffix such as "INFORME A" shows
    ''' the error and gives 1.
    ''' </summary>
    Private Function ObtenerClaveInforme(ByVal sTarea As String) As Integer
        Dim iPos As Integer
        Dim iClave As Integer

        ObtenerClaveInforme = 1
        Try
            iPos = InStrRev(sTarea, " ")
            If iPos > 0 Then
                ObtenerClaveInforme = Mid(sTarea, iPos + 1, Len(sTarea) - iPos)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Traducir("Aviso"))
            ObtenerClaveInforme = 1
        End Try

    End Function
    ''' <summary>
    ''' If an editor is already open among this form's MDI children it is activated instead.
    ''' Otherwise the focused row's key, its Documento flag and its Valor are passed with False,
    ''' which marks an existing report, and the dialog runs modally on taInformes.
    ''' </summary>
    Private Sub EditarInforme()
        Dim bInformeDocumento As Boolean
        Dim bEtiquetaArticuloCrystal As Boolean
        Dim sInformeValor As String
        Dim sInforme As String
        Dim frmTar As Form

        For Each frmTar In Me.MdiChildren
            If frmTar.Name = "frmConfigurarEmpresaInformesEditar" Then
                frmTar.Activate()
                Exit Sub
            End If
        Next

        Dim frm As New frmConfigurarEmpresaInformesEditar

        sInforme = CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave"))
        bInformeDocumento = IIf(IsDBNull(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Documento")), False, CBool(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Documento")))
        sInformeValor = CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Valor"))
        bEtiquetaArticuloCrystal = ReportEtiquetaArticuloCrystal(sInforme, sInformeValor)
        frm.InicializarForm(taInformes, sInforme, False, bInformeDocumento, bEtiquetaArticuloCrystal)

        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Like EditarInforme, but the key is derived from the focused row: with "INFORME 1" focused
    ''' and "INFORME 2" present, it proposes "INFORME 3". True is passed to mark a new report.
    ''' </summary>
    Private Sub NuevoInforme()
        Dim bInformeDocumento As Boolean
        Dim bEtiquetaArticuloCrystal As Boolean
        Dim sInformeValor As String
        Dim sInforme As String
        Dim frmTar As Form

        For Each frmTar In Me.MdiChildren
            If frmTar.Name = "frmConfigurarEmpresaInformesEditar" Then
                frmTar.Activate()
                Exit Sub
            End If
        Next

        Dim frm As New frmConfigurarEmpresaInformesEditar

        sInforme = ObtenerNuevoNombreInforme(CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave")))
        bInformeDocumento = IIf(IsDBNull(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Documento")), False, CBool(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Documento")))
        sInformeValor = CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Valor"))
        bEtiquetaArticuloCrystal = ReportEtiquetaArticuloCrystal(sInforme, sInformeValor)
        frm.InicializarForm(taInformes, sInforme, True, bInformeDocumento, bEtiquetaArticuloCrystal)

        frm.ShowDialog()
        ' Repaints the grid after the modal dialog so rows it added to taInformes show.
        GridControl1.Refresh()
    End Sub
    ''' <summary>
    ''' Checks for an open editor like EditarInforme, then opens the alternatives dialog through
    ''' properties and hands it the shared connection rather than taInformes.
    ''' </summary>
    Private Sub Alternativo()
        Dim bInformeDocumento As Boolean
        Dim bEtiquetaArticuloCrystal As Boolean
        Dim frmTar As Form
        Dim sInformeValor As String
        Dim sInforme As String

        For Each frmTar In Me.MdiChildren
            If frmTar.Name = "frmConfigurarEmpresaInformesEditar" Then
                frmTar.Activate()
                Exit Sub
            End If
        Next
        Dim frm As New frmConfigurarEmpresaInformesAlternativos

        sInforme = CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave"))
        bInformeDocumento = IIf(IsDBNull(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Documento")), False, CBool(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Documento")))
        sInformeValor = CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Valor"))
        bEtiquetaArticuloCrystal = ReportEtiquetaArticuloCrystal(sInforme, sInformeValor)
        frm.TipoInforme = sInforme
        frm.InformeDocumento = bInformeDocumento
        frm.m_bEtiquetaArticuloCrystal = bEtiquetaArticuloCrystal
        frm.Miconexion = MiConexion

        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds its commands the same way as the report adapter, so audit rows appended to
    ''' taAuditoria during a save can be inserted by daAuditoria.Update. Returns False on any
    ''' exception.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean
        Try
            Dim sSql As String

            sSql = "select * from Auditoria where Posicion = 0"
            daAuditoria = New SqlDataAdapter(sSql, MiConexion)
            taAuditoria = New DataTable()
            daAuditoria.Fill(taAuditoria)

            Dim myCommandBuilder As SqlCommandBuilder = New SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = myCommandBuilder.GetUpdateCommand
            daAuditoria.InsertCommand = myCommandBuilder.GetInsertCommand
            daAuditoria.DeleteCommand = myCommandBuilder.GetDeleteCommand

            CargarAuditoria = True
        Catch ex As Exception
            CargarAuditoria = False
        End Try
    End Function
    ''' <summary>
    ''' Audit rows are built before daInformes.Update because Update accepts the changes, after
    ''' which GetChanges no longer finds added, modified or deleted rows. GetChanges returns Nothing
    ''' when no row is in that state, and the empty Catch blocks absorb that. Returns False when the
    ''' table has no rows or saving throws; a failed save shows its error.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean
        Try
            If taInformes.Rows.Count > 0 Then
                Dim dtCambiosTabla As DataTable
                Dim dtCambiosTablaMod As DataTable
                Dim dtCambiosTablaBor As DataTable
                Dim i As Integer

                Try
                    ' Added rows are audited with "A", modified rows with "M" and deleted rows
                    ' with "B", each keyed by Clave.
                    dtCambiosTabla = taInformes.GetChanges(DataRowState.Added)
                    For i = 0 To dtCambiosTabla.Rows.Count - 1
                        ActualizarAuditoriaEmpresa(taAuditoria, "INFORMES", CStr(CheckDBNull(dtCambiosTabla.Rows(i)("Clave"), enumObjectType.StrType)), "A", "EMPRESA")
                    Next
                Catch ex As Exception
                End Try
                Try
                    dtCambiosTablaMod = taInformes.GetChanges(DataRowState.Modified)
                    For i = 0 To dtCambiosTablaMod.Rows.Count - 1
                        ActualizarAuditoriaEmpresa(taAuditoria, "INFORMES", CStr(CheckDBNull(dtCambiosTablaMod.Rows(i)("Clave"), enumObjectType.StrType)), "M", "EMPRESA")
                    Next
                Catch ex As Exception
                End Try
                Try
                    dtCambiosTablaBor = taInformes.GetChanges(DataRowState.Deleted)
                    For i = 0 To dtCambiosTablaBor.Rows.Count - 1
                        ' Deleted rows only expose their Original version, so Clave is read from
                        ' it.
                        ActualizarAuditoriaEmpresa(taAuditoria, "INFORMES", CStr(CheckDBNull(dtCambiosTablaBor.Rows(i)("Clave", DataRowVersion.Original), enumObjectType.StrType)), "B", "EMPRESA")
                    Next
                Catch ex As Exception
                End Try

                taInformes.Rows(0).EndEdit()
                ' Writes inserts, updates and deletes with the generated commands; the audit rows
                ' are saved only after it succeeds, and if it throws the audit table is left
                ' unsaved.
                daInformes.Update(taInformes)

                daAuditoria.Update(taAuditoria)

                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Traducir("Aviso"))
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves the column layout each time the form loses activation, under the key that ConectarBD
    ''' reads.
    ''' </summary>
    Private Sub frmConfigurarEmpresaInformes_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        GuardaGridLayout(MiConexion, GridView1, "frmConfEmprInformes", "CONFIGURACION COLUMNAS")
    End Sub
    ''' <summary>
    ''' Saves pending changes unless Button1 already ran, calls SalirForzadoConfiguracionEmpresa,
    ''' and disposes the connection last because GuardarDatosBD needs it open.
    ''' </summary>
    Private Sub frmConfigurarEmpresaInformes_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Not m_bHemosGuardado Then
            If taInformes IsNot Nothing AndAlso taInformes.Rows.Count > 0 Then
                Try
                    GuardarDatosBD()
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End If
        SalirForzadoConfiguracionEmpresa(False)
        If MiConexion IsNot Nothing Then MiConexion.Dispose()
    End Sub
    Private Sub frmConfigurarEmpresaInformes_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            Aplicacion.Help(HelpTopicId)
        End If
    End Sub
    Private Sub frmConfigurarEmpresaInformes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Topic passed to Aplicacion.Help when F1 is released.
        HelpTopicId = "99900005"
        m_bHemosGuardado = False
        ' The order matters: ConectarBD opens MiConexion, which CargarAuditoria uses, and the
        ' ColumnChanged handler is attached after the fill so loading itself does not set
        ' bModificado.
        ConectarBD()
        CargarAuditoria()
        If taInformes IsNot Nothing Then
            AddHandler taInformes.ColumnChanged, AddressOf OnColumnChanged
        End If
    End Sub
    ''' <summary>
    ''' One handler serves five buttons, chosen by the sender's name compared in upper case: Button1
    ''' saves and closes, Button2 adds, Button3 edits, Button4 deletes and Button5 opens
    ''' alternatives.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click
        Dim foundRows() As DataRow
        Select Case UCase(sender.name)
            Case UCase("Button1")
                If taInformes.Rows.Count > 0 Then
                    Try
                        GuardarDatosBD()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
                ' Set even when the save failed, so the Disposed handler does not retry it.
                m_bHemosGuardado = True
                Me.Dispose()
            Case UCase("Button2")
                NuevoInforme()
            Case UCase("Button3")
                ' Any key whose number parses to 1 or more can be edited, including keys without a
                ' space.
                If ObtenerClaveInforme(CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave"))) >= 1 Then
                    EditarInforme()
                Else
                    MsgBox("Este informe no se puede editar", MsgBoxStyle.Critical, Traducir("Aviso"))
                End If

            Case UCase("Button4")
                ' Deletion needs a number above 1: "INFORME 1" or a key without a space is
                ' refused, while "INFORME 2" is allowed.
                If ObtenerClaveInforme(CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave"))) > 1 Then
                    sStr = "¿Está seguro que quiere eliminar este registro?"
                    If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        Try
                            ' Marks the bound DataRow as Deleted in taInformes; the database row
                            ' is removed, and the removal audited with "B", at the next save.
                            GridView1.DeleteSelectedRows()
                        Catch
                        End Try
                    End If
                Else
                    MsgBox("Este informe no se puede eliminar", MsgBoxStyle.Critical, Traducir("Aviso"))
                End If
            Case UCase("Button5")
                ' Single quotes are doubled so that a key containing an apostrophe stays valid
                ' inside the filter expression.
                foundRows = _
                    taInformes.Select("Clave = '" & Replace(CStr(GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "Clave")), "'", "''") & "' ")
                If foundRows.Length > 0 Then
                    ' A DBNull Alternativo counts as False.
                    If Not IsDBNull(foundRows(0).Item("Alternativo")) AndAlso Convert.ToBoolean(foundRows(0).Item("Alternativo")) Then
                        Alternativo()
                    Else
                        sStr = "El informe no tiene alternativos."
                        MsgBox(sStr, MsgBoxStyle.Information, Traducir("Aviso"))
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens the editor for the focused row without the key check that Button3 applies.
    ''' </summary>
    Private Sub GridControl1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.DoubleClick
        EditarInforme()
    End Sub

    ''' <summary>
    ''' Moving a column and changing its width both set only the layout flag.
    ''' </summary>
    Private Sub GridView1_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.ColumnPositionChanged
        OnColumnLayoutChanged()
    End Sub
    Private Sub GridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles GridView1.ColumnWidthChanged
        OnColumnLayoutChanged()
    End Sub
    ''' <summary>
    ''' Grid context menu changes are handled by PersonalizarGrid.
    ''' </summary>
    Private Sub GridView1_ShowGridMenu(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles GridView1.ShowGridMenu
        PersonalizarGrid(e)
    End Sub
    Private Sub GridControl1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.Click

    End Sub
End Class
