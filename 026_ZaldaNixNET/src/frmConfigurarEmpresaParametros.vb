''' <summary>
''' A form that loads the company parameter table into a grid, either all rows or only those of the
''' section given in Seccion, and writes changes back through adapter commands generated by
''' SqlCommandBuilder. Load calls ConectarBD, which opens the shared connection, fills and binds
''' taParametros and restores the grid layout, then calls CargarAuditoria and starts tracking column
''' changes. New-parameter and edit dialogs work directly on the same DataTable, and the
''' alternatives dialog gets the open connection. GuardarDatosBD adds one audit entry per added,
''' modified or deleted row and then updates both tables. It runs from Button1, or on disposal if
''' nothing has been saved yet.
''' </summary>
Public Class frmConfigurarEmpresaParametros
    ''' <summary>
    ''' Filled from ObtenerConnectionStringConfiguracionEmpresa each time ConectarBD runs.
    ''' </summary>
    Dim strConnectionString As String
    ''' <summary>
    ''' The open connection shared by both adapters, the layout helpers and the alternatives dialog;
    ''' it is disposed only in the Disposed handler.
    ''' </summary>
    Dim MiConexion As System.Data.SqlClient.SqlConnection
    Dim daParametros As System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Bound to the grid and handed to the edit dialog, so changes made there land here and are
    ''' saved only by GuardarDatosBD.
    ''' </summary>
    Dim taParametros As System.Data.DataTable
    Dim sSql As String
    Dim sStr As String
    Dim bModificado As Boolean
    Dim bModificadoLayout As Boolean
    ''' <summary>
    ''' Must be set before Load runs: an empty string loads every section, anything else adds a
    ''' parameterized WHERE on Seccion.
    ''' </summary>
    Public Seccion As String = ""
    Dim daAuditoria As System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Audit entries are added here by ActualizarAuditoriaEmpresa during a save and sent to the
    ''' database right after the parameter update.
    ''' </summary>
    Public taAuditoria As System.Data.DataTable
    ''' <summary>
    ''' Set once a save has been done, or when the connection failed, so the Disposed handler does
    ''' not save again.
    ''' </summary>
    Private m_bHemosGuardado As Boolean

    Private Function ConectarBD() As Boolean
        ' --------------------------
        ' Conectar con la base de datos
        ' --------------------------
        Dim MiConexion As System.Data.SqlClient.SqlConnection
        Dim MiComando As System.Data.SqlClient.SqlCommand
        Dim SqlBuilder As System.Data.SqlClient.SqlCommandBuilder
        Dim bReturn As Boolean = False

        Me.strConnectionString = ObtenerConnectionStringConfiguracionEmpresa()
        ' --------------------------
        ' Abre la conexión
        ' --------------------------
        Try
            Me.MiConexion = New System.Data.SqlClient.SqlConnection
            Me.MiConexion.ConnectionString = Me.strConnectionString
            Me.MiConexion.Open()

            ' --------------------------
            ' Crea el adaptador y rellena la tabla
            ' --------------------------
            Me.sSql = "SELECT Seccion as Sección, Clave, Valor, Alternativo, Posicion, Nota FROM EmpresaParametros " & IIf(Seccion <> "", "WHERE Seccion = @Seccion ", "") & " ORDER BY Seccion, Clave "
            Me.daParametros = New System.Data.SqlClient.SqlDataAdapter(Me.sSql, Me.MiConexion)
            If Seccion <> "" Then
                Me.daParametros.SelectCommand.Parameters.AddWithValue("@Seccion", Seccion)
            End If
            Me.taParametros = New System.Data.DataTable
            Me.daParametros.Fill(Me.taParametros)

            ' --------------------------
            ' Crea los demás comandos usando el SqlCommandBuilder
            ' --------------------------
            SqlBuilder = New System.Data.SqlClient.SqlCommandBuilder(Me.daParametros)
            ' The builder derives these commands from the adapter's SELECT, so only the selected
            ' columns can be written back.
            Me.daParametros.UpdateCommand = SqlBuilder.GetUpdateCommand
            Me.daParametros.InsertCommand = SqlBuilder.GetInsertCommand
            Me.daParametros.DeleteCommand = SqlBuilder.GetDeleteCommand

            Me.GridControl1.DataSource = Me.taParametros

            ' Ocultamos la columna de posición en el grid
            Me.GridView1.Columns.Item(4).Visible = False
            ' Hides Nota as well, by position, so changing the SELECT column order changes which
            ' columns are hidden.
            Me.GridView1.Columns.Item(5).Visible = False

            Me.GridView1.OptionsCustomization.AllowFilter = False

            ' Restores the layout stored under this form key; GuardaGridLayout in the Deactivate
            ' handler writes it under the same key.
            RecuperaGridLayout(Me.MiConexion, Me.GridView1, "frmConfEmprParametros", "CONFIGURACION COLUMNAS")
            Return True

        Catch ex As Exception
            ' Any failure in connecting, filling or building commands ends here with False, and
            ' Load then closes the form.
            MsgBox("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Attached in Load only after the table is filled, so the initial Fill does not set the flag.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As System.Data.DataColumnChangeEventArgs)
        bModificado = True
    End Sub
    Private Sub OnColumnLayoutChanged()
        bModificadoLayout = True
    End Sub

    ''' <summary>
    ''' Replaces the trailing number with its successor: "Ruta 12" gives 12 from
    ''' ObtenerClaveParametro, keeps the first 7 - 2 = 5 characters "Ruta " and appends "13".
    ''' Without a trailing number the key is 1, so "Ruta" becomes "Rut2". On any exception the input
    ''' comes back unchanged.
    ''' </summary>
    Private Function ObtenerNuevoNombreParametro(ByVal sInforme As String) As String
        Dim iNumero As Integer
        ObtenerNuevoNombreParametro = sInforme
        Try
            iNumero = ObtenerClaveParametro(sInforme)
            ObtenerNuevoNombreParametro = Mid(sInforme, 1, Len(sInforme) - Len(Convert.ToString(iNumero))) & CStr(iNumero + 1)
        Catch ex As Exception
            ObtenerNuevoNombreParametro = sInforme
        End Try
    End Function
    Private Function ObtenerClaveParametro(ByVal sTarea As String) As Integer
        Dim lPos As Integer
        ObtenerClaveParametro = 1
        Try
            ' InStrRev gives the 1-based position of the last space, or 0 when there is none.
            lPos = InStrRev(sTarea, " ")
            If lPos > 0 AndAlso IsNumeric(Mid(sTarea, lPos + 1, Len(sTarea) - lPos)) Then
                ' The text after the last space must convert with CInt, e.g. "Ruta 12" gives 12;
                ' otherwise 1 is returned.
                ObtenerClaveParametro = CInt(Mid(sTarea, lPos + 1, Len(sTarea) - lPos))
            End If
        Catch ex As Exception
            ' Reached, for example, when the trailing text passes IsNumeric but overflows CInt, as
            ' in "X 99999999999".
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ObtenerClaveParametro = 1
        End Try
    End Function

    Private Sub EditarParametro()
        Dim frm As frmConfigurarEmpresaParametrosEditar
        Dim f As System.Windows.Forms.Form

        For Each f In Me.MdiChildren
            If f.Name = "frmConfigurarEmpresaParametrosEditar" Then
                ' ya está abierto!, activa dicha ventana
                f.Activate()
                Exit Sub
            End If
        Next

        ' Abre la ventana de edición de parámetros
        frm = New frmConfigurarEmpresaParametrosEditar
        ' Passes the shared table plus the focused row's section and key, with False, where
        ' NuevoParametro passes True and empty section and key.
        frm.InicializarForm(Me.taParametros, GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Sección"), GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Clave"), False, GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Documento"))
        frm.ShowDialog()
    End Sub
    Private Sub NuevoParametro()
        Dim frm As ZaldaNix.NET.frmConfigurarEmpresaParametrosEditar
        Dim f As System.Windows.Forms.Form
        Dim sNombre As String

        For Each f In Me.MdiChildren
            If f.Name = "frmConfigurarEmpresaParametrosEditar" Then
                ' ya está abierto!, activa dicha ventana
                f.Activate()
                Exit Sub
            End If
        Next

        ' Abre la ventana de edición de parámetros
        frm = New ZaldaNix.NET.frmConfigurarEmpresaParametrosEditar

        sNombre = ObtenerNuevoNombreParametro(Me.GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Clave"))

        frm.InicializarForm(Me.taParametros, "", "", True, Me.GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Documento"))
        frm.ShowDialog()

        ' Redraws the grid after the modal dialog closes, so rows it added to taParametros become
        ' visible.
        Me.GridControl1.Refresh()
    End Sub
    Private Sub Alternativo()
        Dim frm As ZaldaNix.NET.frmConfigurarEmpresaParametrosAlternativos
        Dim f As System.Windows.Forms.Form

        For Each f In Me.MdiChildren
            If f.Name = "frmConfigurarEmpresaParametrosAlternativos" Then
                ' ya está abierto!, activa dicha ventana
                f.Activate()
                Exit Sub
            End If
        Next

        ' Abre la ventana de edición de parámetros
        frm = New ZaldaNix.NET.frmConfigurarEmpresaParametrosAlternativos
        ' Convert.ToString turns a DBNull section into an empty string.
        frm.SeccionParametro = Convert.ToString(Me.GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Sección"))
        frm.TipoParametro = Me.GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Clave")
        frm.ValorParametro = Me.GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Valor")
        ' The dialog borrows this form's open connection; this form still disposes it.
        frm.Miconexion = Me.MiConexion
        frm.ShowDialog()
    End Sub
    Private Function CargarAuditoria() As Boolean
        Dim sSql As String
        Dim SqlBuilder As System.Data.SqlClient.SqlCommandBuilder

        Try
            ' Only rows with Posicion = 0 are fetched; new audit rows are added to this table
            ' before daAuditoria.Update.
            sSql = "select * from Auditoria where Posicion = 0"
            Me.daAuditoria = New System.Data.SqlClient.SqlDataAdapter(sSql, Me.MiConexion)
            Me.taAuditoria = New System.Data.DataTable
            Me.daAuditoria.Fill(Me.taAuditoria)
            ' --------------------------
            ' Crea los demás comandos usando el SqlCommandBuilder
            ' --------------------------
            SqlBuilder = New System.Data.SqlClient.SqlCommandBuilder(Me.daAuditoria)
            Me.daAuditoria.UpdateCommand = SqlBuilder.GetUpdateCommand
            Me.daAuditoria.InsertCommand = SqlBuilder.GetInsertCommand
            Me.daAuditoria.DeleteCommand = SqlBuilder.GetDeleteCommand

            CargarAuditoria = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            CargarAuditoria = False
        End Try
    End Function


    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean
        Dim dt As DataTable
        Dim i As Integer

        Try
            ' Rows also holds rows marked deleted until changes are accepted, so a table whose
            ' rows were all deleted still gets saved. An empty table leaves the result False.
            If Me.taParametros.Rows.Count > 0 Then
                Try
                    ' GetChanges returns Nothing when no row has that state, and the resulting
                    ' exception on dt.Rows is swallowed by the empty Catch, which is how an empty
                    ' category is skipped.
                    dt = Me.taParametros.GetChanges(DataRowState.Added)
                    For i = 0 To dt.Rows.Count - 1
                        ActualizarAuditoriaEmpresa(Me.taAuditoria, "PARAMETROS", CheckDBNull(dt.Rows(i).Item("Clave"), enumObjectType.StrType), "A", "EMPRESA")
                    Next
                Catch
                End Try
                Try
                    dt = Me.taParametros.GetChanges(DataRowState.Modified)
                    For i = 0 To dt.Rows.Count - 1
                        ActualizarAuditoriaEmpresa(Me.taAuditoria, "PARAMETROS", CheckDBNull(dt.Rows(i).Item("Clave"), enumObjectType.StrType), "M", "EMPRESA")
                    Next
                Catch
                End Try
                Try
                    dt = Me.taParametros.GetChanges(DataRowState.Deleted)
                    For i = 0 To dt.Rows.Count - 1
                        ' A deleted row has no current version, so the key is read from its
                        ' original version; "B" marks deletions, as "A" and "M" mark additions and
                        ' modifications above.
                        ActualizarAuditoriaEmpresa(Me.taAuditoria, "PARAMETROS", CheckDBNull(dt.Rows(i).Item("Clave", System.Data.DataRowVersion.Original), enumObjectType.StrType), "B", "EMPRESA")
                    Next
                Catch
                End Try

                ' Necesario para que actualice los changes
                Me.taParametros.Rows(0).EndEdit()
                ' Parameters are written before the audit rows; if this update throws, no audit
                ' row is saved and the method returns False.
                Me.daParametros.Update(Me.taParametros)
                Me.daAuditoria.Update(Me.taAuditoria)
                GuardarDatosBD = True
            End If

        Catch ex As Exception
            ' Algo raro ha ocurrido
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            GuardarDatosBD = False
        End Try
    End Function

    Private Sub frmConfigurarEmpresaParametros_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Saves the layout every time the form loses focus, whether or not bModificadoLayout was
        ' set.
        GuardaGridLayout(Me.MiConexion, Me.GridView1, "frmConfEmprParametros", "CONFIGURACION COLUMNAS")
    End Sub

    Private Sub frmConfigurarEmpresaParametros_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' No hemos guardado, y oiga... hay que guardar
        If Not m_bHemosGuardado Then
            If Me.taParametros.Rows.Count > 0 Then
                Try
                    GuardarDatosBD()
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
            End If
        End If

        SalirForzadoConfiguracionEmpresa(False)
        ' Disposed last because the save above and the layout helpers need the open connection.
        If Me.MiConexion IsNot Nothing Then Me.MiConexion.Dispose()
    End Sub
    Private Sub frmConfigurarEmpresaParametros_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode() = Keys.F1 Then
            ' Opens the help topic that Load set for this form.
            Aplicacion.Help(Aplicacion.HelpTopicId)
        End If
    End Sub

    Private Sub frmConfigurarEmpresaParametros_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Aplicacion.HelpTopicId = "99900005"
        m_bHemosGuardado = False
        If Not Me.ConectarBD() Then
            ' Marking the form as saved stops the Disposed handler from reading a table that may
            ' never have been created.
            m_bHemosGuardado = True
            Me.Close()
            Exit Sub
        End If
        Call CargarAuditoria()
        AddHandler taParametros.ColumnChanged, AddressOf OnColumnChanged
    End Sub


    ''' <summary>
    ''' One handler serves five buttons, dispatched by control name compared in upper case, so
    ''' renaming a button breaks its branch.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click
        Dim M_Rows() As DataRow

        Select Case UCase(sender.name)
            Case UCase("Button1")
                If Me.taParametros.Rows.Count > 0 Then
                    Try
                        ' A failed save keeps the form open; an exception is only shown, and the
                        ' form still closes.
                        If Not GuardarDatosBD() Then Exit Sub
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
                m_bHemosGuardado = True
                Dispose()
            Case UCase("Button2")
                Call NuevoParametro()
            Case UCase("Button3")
                ' Editing from this button needs Posicion above 0, while a double-click on the
                ' grid calls EditarParametro without this check.
                If Me.GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Posicion") > 0 Then
                    Call EditarParametro()
                End If
            Case UCase("Button4")
                sStr = "¿Está seguro que quiere eliminar este registro?"
                ' DefaultButton2 makes No the default answer.
                If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = vbYes Then
                    Try
                        ' Only marks the rows as deleted in taParametros; the database delete and
                        ' its "B" audit entry happen in GuardarDatosBD.
                        Me.GridView1.DeleteSelectedRows()
                    Catch
                    End Try
                End If
            Case UCase("Button5")
                ' Appending an empty string gives a string before single quotes are doubled, so a
                ' key such as O'Neil becomes 'O''Neil' in the filter expression. Only the first
                ' matching row is checked.
                M_Rows = Me.taParametros.Select("Clave = '" & Replace(Me.GridView1.GetRowCellValue(Me.GridView1.FocusedRowHandle, "Clave") & "", "'", "''") & "' ")
                If M_Rows.Length > 0 Then
                    If Convert.ToBoolean(M_Rows(0)!Alternativo) Then
                        Call Alternativo()
                    Else
                        sStr = "El parámetro no tiene alternativos."
                        MsgBox(sStr, MsgBoxStyle.Information)
                    End If
                End If
        End Select
    End Sub

    Private Sub GridControl1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControl1.DoubleClick
        Call EditarParametro()
    End Sub

    Private Sub GridView1_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.ColumnPositionChanged
        ' Column moves and width changes only set bModificadoLayout.
        OnColumnLayoutChanged()
    End Sub
    Private Sub GridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles GridView1.ColumnWidthChanged
        OnColumnLayoutChanged()
    End Sub

    Private Sub GridView1_ShowGridMenu(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles GridView1.ShowGridMenu
        ' PersonalizarGrid receives the menu event arguments to build the grid's context menu.
        PersonalizarGrid(e)
    End Sub
End Class
