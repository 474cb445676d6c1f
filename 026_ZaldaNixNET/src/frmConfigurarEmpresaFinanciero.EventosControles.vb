Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Public Class frmConfigurarEmpresaFinanciero
    Inherits System.Windows.Forms.Form

    Dim bNoActualizarModificado As Boolean

    Private Sub GridView1_ShownEditor(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView1.ShownEditor
        Try
            ' The active editor is treated as a TextEdit. Any error here is ignored, and the
            ' editor is left without a length limit.
            Dim editor As DevExpress.XtraEditors.TextEdit = sender.ActiveEditor
            ' Both sides are upper-cased, so the field name matches regardless of case. Columns
            ' not listed here keep the editor's default length.
            Select Case UCase(GridView1.Columns.Item(sender.FocusedColumn.AbsoluteIndex).FieldName)
                Case UCase("IdConcepto") : editor.Properties.MaxLength = 5
                Case UCase("Descripcion") : editor.Properties.MaxLength = 50
                Case UCase("CuentaDEBE") : editor.Properties.MaxLength = MaxLongCuentas
                Case UCase("CuentaHABER") : editor.Properties.MaxLength = MaxLongCuentas
                Case UCase("Tabla") : editor.Properties.MaxLength = 50
                Case UCase("Campo") : editor.Properties.MaxLength = 50
                Case UCase("Valor") : editor.Properties.MaxLength = 50
                Case UCase("Asiento") : editor.Properties.MaxLength = 4
                Case UCase("Apunte") : editor.Properties.MaxLength = 4
                Case UCase("CodigoConcepto") : editor.Properties.MaxLength = 5
                Case UCase("DescripcionAbreviada") : editor.Properties.MaxLength = 20
            End Select
        Catch
        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

    End Sub

    Private Sub CheckBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseUp
        'Esto lo hacemos para que el usuario no pueda borrar el servidor y el nombre de la base datos
        'Ya que Conta-VGE y Conta comparten tabla de configuración y si pudiera modificar por error 
        'estos datos el Conta-VGE no podría acceder a la base de datos
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' This only happens when the combo text is exactly CONTA_VGE; for any other text, a
            ' right-click does nothing.
            If ComboBox1.Text = CONTA_VGE Then
                ' Each control flips its own Visible, so a second right-click hides them again.
                ' They stay in step only if all six start with the same visibility.
                LabelServidor.Visible = Not LabelServidor.Visible
                TextBoxServidor.Visible = Not TextBoxServidor.Visible
                LabelBaseDatos.Visible = Not LabelBaseDatos.Visible
                TextBoxBaseDatos.Visible = Not TextBoxBaseDatos.Visible
                'FICAR VISIBLE EL FICHERO INI
                LabelINI.Visible = Not LabelINI.Visible
                TextBoxINI.Visible = Not TextBoxINI.Visible
            End If
        End If

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub

    'CON ESTO CONSEGUIMOS QUE SI PULSO "Incluir formas pago generadas por TelviZa *",
    'se activan los CheckBox16, CheckBox17, CheckBox18 y CheckBox19 y el NumericUpDown12.
    'Y estan activados solo y cuando este activado el "Incluir formas pago generadas por TelviZa *"
    Private Sub CheckBox15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox15.CheckedChanged
        Try
            ' This handler also runs when Checked is set from code, not only on a click.
            Dim bValorVisual As Boolean = CheckBox15.Checked
            If bValorVisual Then
                Me.CheckBox16.Enabled = True
                Me.CheckBox17.Enabled = True
                Me.CheckBox18.Enabled = True
                Me.CheckBox19.Enabled = True
                Me.NumericUpDown12.Enabled = True
            Else
                ' The dependent values are cleared before the controls are disabled, so a
                ' switched-off option leaves nothing ticked or non-zero behind. Setting Value to 0
                ' needs the control's Minimum at or below 0; otherwise it throws, the Catch ends
                ' the handler, and the disabling lines below never run.
                Me.CheckBox16.Checked = False
                Me.CheckBox17.Checked = False
                Me.CheckBox18.Checked = False
                Me.CheckBox19.Checked = False
                Me.NumericUpDown12.Value = 0
                Me.CheckBox16.Enabled = False
                Me.CheckBox17.Enabled = False
                Me.CheckBox18.Enabled = False
                Me.CheckBox19.Enabled = False
                Me.NumericUpDown12.Enabled = False
            End If
            ' Setting the parent box from code also raises this handler, so while
            ' bNoActualizarModificado is True the change does not count as a user edit.
            If bNoActualizarModificado = False Then
                bModificado = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    'CON ESTO CONSEGUIMOS QUE SI PRESIONO "incluir las deudas que han sido cerradas completamente".
    'Pasamos a "Activar" el CheckBox21 y el NumericUpDown13
    Private Sub CheckBox20_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox20.CheckedChanged
        Try
            Dim bValorVisual As Boolean = CheckBox20.Checked
            If bValorVisual Then
                Me.CheckBox21.Enabled = True
                Me.NumericUpDown13.Enabled = True
            Else
                Me.CheckBox21.Checked = False
                ' Unticking the parent resets the number to 0 and unticks CheckBox21, so they
                ' never keep values while disabled.
                Me.NumericUpDown13.Value = 0
                Me.CheckBox21.Enabled = False
                Me.NumericUpDown13.Enabled = False
            End If
            If bNoActualizarModificado = False Then
                bModificado = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    'CON ESTO CONSEGUIMOS QUE SI PRESIONO "incluir las efectos que han sido cerrados completamente".
    'Pasamos a "Activar" el CheckBox23, el CheckBox24 y el NumericUpDown14
    Private Sub CheckBox22_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox22.CheckedChanged
        Try
            Dim bValorVisual As Boolean = CheckBox22.Checked
            If bValorVisual Then
                Me.CheckBox23.Enabled = True
                Me.CheckBox24.Enabled = True
                Me.NumericUpDown14.Enabled = True
            Else
                Me.CheckBox23.Checked = False
                Me.CheckBox24.Checked = False
                ' As with the other groups, the children are cleared first and then disabled.
                Me.NumericUpDown14.Value = 0
                Me.CheckBox23.Enabled = False
                Me.CheckBox24.Enabled = False
                Me.NumericUpDown14.Enabled = False
            End If
            If bNoActualizarModificado = False Then
                bModificado = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBoxINI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxINI.TextChanged

    End Sub

    Private Sub LabelINI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelINI.Click

    End Sub

    Private Sub NumericUpDown13_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown13.ValueChanged

    End Sub

    Private Sub NumericUpDown12_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown12.ValueChanged

    End Sub
End Class
