' Provides a maintenance dialog for a SQL Server Compact .sdf database. The load handler fills the
' path and password boxes from the application's INI file, and three buttons back up, repair or
' compact the file named in the path box. Repair and compaction both build a SqlCeEngine from the
' two text boxes. Before working on the file, each first calls VGSQLCOMPACT.CerrarConexion to
' close the application's own connection.
Imports IniFileIO = TelviZa.Helpers.IniFileIO

Public Class frmMantenimiento

    Private Sub frmMantenimiento_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ICFG As IniFileIO = Nothing
        If System.IO.File.Exists(Application.StartupPath & "\VGETpvNet.ini") Then
            ICFG = New IniFileIO(Application.StartupPath & "\VGETpvNet.ini")
        End If
        If Not ICFG Is Nothing Then
            txtBase.Text = ICFG.GetString("UltimaEmpresa", "BaseDeDatos", "")
            ' Both keys come from the UltimaEmpresa section and default to empty. The stored
            ' password is passed through Aplicacion.Encriptar with False before it is shown.
            txtPwd.Text = Aplicacion.Encriptar(ICFG.GetString("UltimaEmpresa", "Password", ""), False)
            ' The filled-in values are kept only when SQLCOMPACT reads S in either case. Any other
            ' value, or a missing key that defaults to N, clears both boxes.
            If ICFG.GetString("UltimaEmpresa", "SQLCOMPACT", "N").ToUpper <> "S" Then
                ICFG = Nothing
                txtBase.Text = ""
                txtPwd.Text = ""
            End If
        End If
    End Sub

    Private Sub btFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFile.Click
        OpenFileDialog1.Filter = "sdf Files (*.sdf)|*.sdf"
        OpenFileDialog1.InitialDirectory = Application.StartupPath
        ' Cancelling the dialog leaves the current path unchanged.
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim varFile As String
        varFile = OpenFileDialog1.FileName
        txtBase.Text = varFile
    End Sub

    Private Sub btSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSalir.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Dispose()
    End Sub
    Private Sub btCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCopia.Click
        Dim strFileOrg As String
        Dim strFileDst As String

        strFileOrg = Me.txtBase.Text
        ' The backup sits beside the source, named with a dot and today's short date appended.
        ' Replace strips the slashes so the date cannot form extra path separators. A backup
        ' already made the same day is overwritten.
        strFileDst = Replace(strFileOrg & "." & Now.Date.ToShortDateString, "/", "")
        Try
            System.IO.File.Copy(strFileOrg, strFileDst, True)
            MsgBox("Copied file as " & strFileDst)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub
    Private Sub btReparar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReparar.Click
        Dim strsConn As String
        Dim DBCompact As System.Data.SqlServerCe.SqlCeEngine
        strsConn = "Data Source=" & Me.txtBase.Text & "; Password =" & Me.txtPwd.Text
        DBCompact = New System.Data.SqlServerCe.SqlCeEngine(strsConn)
        Try
            ' cerramos la conexión
            VGSQLCOMPACT.CerrarConexion()
            ' Repair runs only when Verify reports damage, and it recovers corrupted rows. A
            ' database that verifies cleanly still gets the completion message.
            If Not DBCompact.Verify Then DBCompact.Repair(Nothing, System.Data.SqlServerCe.RepairOption.RecoverCorruptedRows)
            MsgBox("Repair completed")
            DBCompact.Dispose()
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        Finally
            DBCompact.Dispose()
        End Try

    End Sub

    Private Sub btCompactar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCompactar.Click
        Dim strFileOrg As String
        Dim strFileDst As String
        Dim strsConn As String
        Dim DBCompact As System.Data.SqlServerCe.SqlCeEngine

        strFileOrg = Me.txtBase.Text
        strFileDst = Me.txtBase.Text & ".tmp"
        strsConn = "Data Source=" & Me.txtBase.Text & "; Password =" & Me.txtPwd.Text
        DBCompact = New System.Data.SqlServerCe.SqlCeEngine(strsConn)

        Try
            ' cerramos la conexión
            VGSQLCOMPACT.CerrarConexion()
            ' Compaction writes to a .tmp file next to the source, using the same password. If it
            ' fails, the original has not yet been deleted and stays untouched.
            DBCompact.Compact("Data Source = " & strFileDst & "; Password =" & Me.txtPwd.Text)
            ' The engine is disposed before the file swap. The original is deleted only after the
            ' compacted copy has been written, and that copy then takes the original's name.
            DBCompact.Dispose()
            System.IO.File.Delete(strFileOrg)
            System.IO.File.Move(strFileDst, strFileOrg)
            MsgBox("Compaction completed")
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        Finally
            DBCompact.Dispose()
        End Try
    End Sub

End Class
