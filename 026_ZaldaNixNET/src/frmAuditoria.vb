' Loads the audit log table into a grid over a SQL connection opened when the form loads, lets the
' user delete selected entries, print the visible or selected rows as a report, and choose when
' the column auto-filter applies. Deleted rows are only marked in the in-memory DataTable, and the
' adapter sends them to the database when the close button saves. The grid layout is restored
' right after binding and saved each time the form loses activation, both through the same open
' connection. That connection is held for the form's life and disposed with the form.
Option Explicit On

Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports ZaldaNix.NET.DocumentoInforme

Public Class frmAuditoria
    ''' <summary>
    ''' Opened in ConectarBD and reused by the adapter, the layout save and the report's company
    ''' table. It is disposed in frmAuditoria_Disposed.
    ''' </summary>
    Private strConnectionString As String
    Private MiConexion As System.Data.SqlClient.SqlConnection

    Private daParametros As SqlDataAdapter
    Private taParametros As DataTable

    Private sSql As String
    Private sStr As String
    ''' <summary>
    ''' bModificado is set by OnColumnChanged when any value in taAuditoria changes.
    ''' bModificadoLayout is set when a column is moved or resized.
    ''' </summary>
    Private bModificado As Boolean
    Private bModificadoLayout As Boolean

    'Grid Auditoria
    Private daAuditoria As SqlDataAdapter
    ''' <summary>
    ''' Holds the audit rows bound to the grid. Rows deleted through the grid stay here, marked
    ''' Deleted, until the adapter's Update runs.
    ''' </summary>
    Private taAuditoria As DataTable

    'MenuContextual
    Private cmFiltro As ContextMenuStrip
    ''' <summary>
    ''' Filter description passed to the report header. It is "Seleccionados" when only selected
    ''' rows are printed; otherwise it is the grid's active filter string, which may be empty.
    ''' </summary>
    Private sFiltro As String = ""

    ''' <summary>
    ''' Any failure is shown in a message box and skips the remaining steps. If opening the
    ''' connection fails, taAuditoria stays Nothing, which Load checks before hooking events.
    ''' </summary>
    Private Function ConectarBD() As Boolean
        ConectarBD = False

        strConnectionString = ObtenerConnectionStringConfiguracionEmpresa()
        Try
            'Conectar
            MiConexion = New System.Data.SqlClient.SqlConnection
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()

            'Auditoria
            sSql = " SELECT CONVERT(NVARCHAR(20),Fecha, 120) AS Fecha, " & _
                " CASE " & _
                " WHEN Accion = 'A' THEN 'Alta'" & _
                "        WHEN Accion = 'M' THEN 'Modificación'" & _
                "        WHEN Accion = 'B' THEN 'Baja'" & _
                "        ELSE Accion" & _
                " END AS Accion, " & _
                " Tabla, CampoClave, Codigo, UsuarioTelviZa, PC, UsuarioRed, Version, Posicion " & _
                " From Auditoria "

            ' The CASE maps action codes A, M and B to words and passes any other code through
            ' unchanged. Fecha becomes text in style 120 (yyyy-mm-dd hh:mi:ss), so the grid sorts
            ' and filters it as a string; this format still sorts chronologically.
            daAuditoria = New SqlDataAdapter(sSql, MiConexion)
            taAuditoria = New DataTable

            daAuditoria.Fill(taAuditoria)
            ' The command builder derives the DELETE from the SELECT. This needs a key or unique
            ' column of Auditoria in the result; otherwise GetDeleteCommand throws and the grid is
            ' never bound.
            Dim builder As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(daAuditoria)
            daAuditoria.DeleteCommand = builder.GetDeleteCommand()

            'Asignar DataSource
            GridControl1.DataSource = taAuditoria

            'Cargar Columnas
            GridView1.Columns(0).Caption = "Fecha"
            GridView1.Columns(1).Caption = "Acción"
            GridView1.Columns(2).Caption = "Tabla"
            GridView1.Columns(3).Caption = "Clave"
            GridView1.Columns(4).Caption = "Código"
            GridView1.Columns(5).Caption = "Usuario"
            GridView1.Columns(6).Caption = "PC"
            GridView1.Columns(7).Caption = "Usu.Red"
            GridView1.Columns(8).Caption = "Versión"
            GridView1.Columns(9).Caption = "Posicion"
            GridView1.Columns(9).Visible = False

            'Restringir Filtro
            GridView1.OptionsCustomization.AllowFilter = False

            ' Restores the layout stored under this form name and key after the defaults above are
            ' set. The Deactivate handler saves it with the same pair of names, so the two must
            ' stay identical.
            RecuperaGridLayout(MiConexion, GridView1, "frmAuditoria", "CONFIGURACION COLUMNAS")
        Catch ex As Exception
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
            ConectarBD = False
        End Try
    End Function

    ''' <summary>
    ''' Hooked to taAuditoria.ColumnChanged in Load.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, _
                    ByVal args As System.Data.DataColumnChangeEventArgs)
        bModificado = True
    End Sub

    Private Sub OnColumnLayoutChanged()
        bModificadoLayout = True
    End Sub

    Private Function GuardarDatosBD() As Boolean
        '--------------------------------------------------------------------------------------------
        ' Guardar en BD los datos introducidos
        '--------------------------------------------------------------------------------------------
        Try
            ' Rows.Count still counts rows marked Deleted. With zero rows nothing is written and
            ' the function returns its default, False.
            If taAuditoria.Rows.Count > 0 Then
                taAuditoria.Rows(0).EndEdit()
                ' Rows removed with Eliminar stay in the table marked as deleted. They are removed
                ' from the database only here, when the form is closed. Any failure is reported
                ' and returns False.
                daAuditoria.Update(taAuditoria)
                GuardarDatosBD = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            GuardarDatosBD = False
        End Try
    End Function

    ''' <summary>
    ''' Sets whether each column's auto-filter applies while typing (True) or only once the edit is
    ''' committed. In the second mode, FocusedColumnChanged applies the pending filter when focus
    ''' moves to another column.
    ''' </summary>
    Private Sub CambiarOpcionesFiltro(Optional ByVal bTeclear As Boolean = True)
        Dim objColumn As GridColumn

        For Each objColumn In GridView1.Columns
            objColumn.OptionsFilter.ImmediateUpdateAutoFilter = bTeclear
        Next
    End Sub

    ''' <summary>
    ''' Built only once, on the first grid click. The second item starts disabled, which marks
    ''' filtering while typing as the current mode.
    ''' </summary>
    Private Sub ActivarMenuContextualBuscadora()
        If cmFiltro Is Nothing Then
            cmFiltro = New ContextMenuStrip
            With cmFiltro
                .Items.Add("Filtrar al saltar de columna")
                .Items.Add("Filtrar al teclear")
                .Items(.Items.Count - 1).Enabled = False
            End With
            GridControl1.ContextMenuStrip = cmFiltro
            AddHandler cmFiltro.ItemClicked, AddressOf cmFiltro_OnClick
        End If
    End Sub

    ''' <summary>
    ''' Re-enables every item, then disables the clicked one, so only the active mode is
    ''' unclickable. The Select Case matches on item text, so these strings must match the captions
    ''' added in ActivarMenuContextualBuscadora.
    ''' </summary>
    Private Sub cmFiltro_OnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim i As Integer

        For i = 0 To cmFiltro.Items.Count - 1
            cmFiltro.Items(i).Enabled = True
        Next
        Select Case e.ClickedItem.Text
            Case "Filtrar al saltar de columna"
                CambiarOpcionesFiltro(False)
            Case "Filtrar al teclear"
                CambiarOpcionesFiltro(True)
        End Select
        e.ClickedItem.Enabled = False
    End Sub

    Private Function ObtenerRegistrosGrid() As DataTable
        '---------------------------------------------------------------
        'Crea y devuelve un DataTable con las líneas selecionadas del 
        '   Grid para posteriormente imprimirlas
        '---------------------------------------------------------------
        Dim bSoloSeleccionados As Boolean
        Dim dt As New DataTable("Auditoria")
        Dim drFiltro() As DataRow
        Dim vel
        Dim nSel As Integer
        Dim sFiltroGrid As String
        Dim i As Integer
        Dim dr As DataRow

        Try
            'Comprobar si hay filas seleccionadas en el Grid para imprimir las líneas selecionadas
            ' Criterio filas seleccionadas=filas filtradas -> todas
            ' Criterio filas seleccionadas<>filas filtradas -> filas seleccionadas
            nSel = GridView1.SelectedRowsCount
            ' Example: 50 rows pass the filter and all 50 are selected, so nSel equals the
            ' filtered count and all 50 rows print with the filter text. If only 3 are selected,
            ' just those 3 are imported and sFiltro becomes Seleccionados.
            bSoloSeleccionados = (nSel > 0)
            sFiltroGrid = GridView1.ActiveFilterString
            ' DataRowCount counts only the rows the current filter shows, so drFiltro holds the
            ' visible rows in view order. With no visible rows the array is empty and its upper
            ' bound is -1.
            ReDim drFiltro(GridView1.DataRowCount - 1)
            For i = 0 To GridView1.DataRowCount - 1
                drFiltro(i) = GridView1.GetDataRow(i)
            Next
            If nSel = drFiltro.GetUpperBound(0) + 1 Then
                bSoloSeleccionados = False
            End If

            ' Si bSoloSeleccionados, es porque hay filas seleccionadas en el Grid 
            '   y el número de seleccionadas es inferior al de filtradas
            dt = taAuditoria.Clone
            If bSoloSeleccionados Then
                sFiltro = "Seleccionados"
                ' Each returned value is passed to GetDataRow as a row handle.
                vel = GetSelectedRowIndexes(GridControl1, GridView1)
                For i = 0 To vel.GetUpperBound(0)
                    dt.ImportRow(GridView1.GetDataRow(vel(i)))
                Next
            Else
                sFiltro = sFiltroGrid
                For Each dr In drFiltro
                    dt.ImportRow(dr)
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' On an exception, the table built so far is still returned, possibly empty.
        Return dt
    End Function

    ''' <summary>
    ''' Builds a DataSet holding the printable rows, the company data and a header table with the
    ''' title, today's date and sFiltro. It writes the DataSet with its schema to
    ''' reports\Auditoria.xml, then generates Auditoria.RPT from it and shows the result modally.
    ''' </summary>
    Private Sub ImprimirAuditoria()
        Dim ds As DataSet
        Dim Visor As VisorReport
        Dim inf As DocumentoInforme

        Try
            'Crear DataSet
            ds = New DataSet
            ds = CrearDataSetInforme("Auditorias")
            ' ObtenerRegistrosGrid must run before AñadirDataTableGeneral, because it is what sets
            ' sFiltro for the header.
            ds.Tables.Add(ObtenerRegistrosGrid())
            AñadirDataTableEmpresa(ds, MiConexion)
            AñadirDataTableGeneral(ds, "Auditoría", Date.Today, "", sFiltro)

            'Crear y Mostrar Informe
            ds.WriteXml(ObtenerDirectorioVge() & "reports\Auditoria.xml", XmlWriteMode.WriteSchema)
            inf = New DocumentoInforme(ObtenerDirectorioVge() & "reports\Auditoria.RPT", DocumentoInforme.DataSourceType.DataSet)
            inf.ActivarFormulasInforme()
            inf.Generar(ds)
            ' The cursor is reset before the modal viewer opens. The viewer is disposed only after
            ' the user closes it.
            Me.Cursor = Cursors.Default
            Visor = New VisorReport
            With Visor
                .Documento = inf
                .ShowDialog()
            End With
            Visor.Dispose()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the layout each time the form loses activation, so changes persist even if the close
    ''' button is never used. This relies on MiConexion still being open.
    ''' </summary>
    Private Sub frmAuditoria_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        GuardaGridLayout(MiConexion, GridView1, "frmAuditoria", "CONFIGURACION COLUMNAS")
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Calls SalirForzadoConfiguracionEmpresa with False, then disposes the connection if
    ''' ConectarBD created it.
    ''' </summary>
    Private Sub frmAuditoria_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        SalirForzadoConfiguracionEmpresa(False)
        If MiConexion IsNot Nothing Then MiConexion.Dispose()
    End Sub

#End Region

    Private Sub frmAuditoria_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call ConectarBD()

        ' Hooked only if ConectarBD got far enough to create the table.
        If taAuditoria IsNot Nothing Then AddHandler taAuditoria.ColumnChanged, AddressOf OnColumnChanged
    End Sub

    ''' <summary>
    ''' One handler serves three buttons, told apart by control name in upper case. Button1 saves
    ''' pending deletions and closes the form, Button4 deletes the selected rows after confirmation,
    ''' and Button2 prints.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button4.Click, Button2.Click

        Select Case UCase(sender.name)
            Case UCase("Button1")
                ' The form is disposed whether or not the save succeeded. GuardarDatosBD reports
                ' its own errors, so this catch sees only errors raised outside it.
                If taAuditoria.Rows.Count > 0 Then
                    Try
                        Call GuardarDatosBD()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
                Me.Dispose()
            Case UCase("Button4")
                If GridView1.SelectedRowsCount > 0 Then
                    sStr = "¿Está seguro que quiere eliminar este registro?"
                    If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        Try
                            ' Only marks rows as deleted in taAuditoria; the database changes when
                            ' Button1 saves. Any exception from the delete is ignored.
                            GridView1.DeleteSelectedRows()
                        Catch
                        End Try
                    End If
                End If
            Case UCase("Button2")
                ImprimirAuditoria()
        End Select
    End Sub

    Private Sub GridView1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GridView1.Click
        ActivarMenuContextualBuscadora()
    End Sub

    Private Sub GridView1_ColumnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.ColumnPositionChanged
        Call OnColumnLayoutChanged()
    End Sub

    Private Sub GridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles GridView1.ColumnWidthChanged
        Call OnColumnLayoutChanged()
    End Sub

    Private Sub GridView1_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GridView1.FocusedColumnChanged
        ' Applies the auto-filter text when focus moves to another column. This is what makes the
        ' filter-on-column-change mode take effect.
        GridView1.ApplyColumnsFilter()
    End Sub

    Private Sub GridView1_ShowGridMenu(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles GridView1.ShowGridMenu
        PersonalizarGrid(e)
    End Sub

    ''' <summary>
    ''' Each option handler sets its mode whenever its CheckedChanged fires, whether the option
    ''' became checked or unchecked.
    ''' </summary>
    Private Sub OpSaltar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpSaltar.CheckedChanged
        CambiarOpcionesFiltro(False)
    End Sub

    Private Sub OpTeclear_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpTeclear.CheckedChanged
        CambiarOpcionesFiltro(True)
    End Sub
End Class
