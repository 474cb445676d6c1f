' Edits one row of the report-configuration DataTable handed in by the caller. InicializarForm
' stores the table and mode flags, lays the form out, then either seeds the key for a new row or
' copies the matching row into the controls. Control change events raise a modified flag, except
' while a load is running. The accept and cancel buttons write the controls back into that same
' table through GuardarDatos, then dispose the form. Other buttons pick a report file, or open one
' in Notepad or in a designer whose path is read from the registry.
Imports Microsoft.Win32

Public Class frmConfigurarEmpresaInformesEditar
    ''' <summary>
    ''' DataTable is a reference type, so rows added or changed here are visible to the caller
    ''' without any copy back.
    ''' </summary>
    Private taInformes As DataTable                'Var privada. Copia del parametro recibido.
    ''' <summary>
    ''' Filled only by CargarDatos; in new-record mode it stays Nothing, which is why cancel never
    ''' offers to save a new row.
    ''' </summary>
    Private dr() As DataRow
    Private bModificado As Boolean
    Private sStr As Object
    Private bNuevoRegistro As Boolean = False
    ''' <summary>
    ''' True only while CargarDatos fills the controls, so the change events it fires do not mark
    ''' the record as modified.
    ''' </summary>
    Private bCargandoDatos As Boolean
    Private bEsDocumento As Boolean
    ''' <summary>
    ''' When the row is not a document, this flag keeps Panel2 visible but disables its options
    ''' instead of hiding the panel.
    ''' </summary>
    Private m_bEtiquetaArticuloCrystal As Boolean

#Region "Inicializar Form"
    ''' <summary>
    ''' Flags must be stored before AjustarForm runs, since the layout reads them; the key goes to
    ''' Nuevo or CargarDatos depending on bModoNuevo.
    ''' </summary>
    Public Sub InicializarForm(ByRef taInformesHeredado As DataTable, _
                               ByVal sClave As String, _
                               ByVal bModoNuevo As Boolean, _
                               ByVal bDocumento As Boolean, _
                               Optional ByVal bEtiquetaArticuloCrystal As Boolean = False)
        taInformes = taInformesHeredado
        bNuevoRegistro = bModoNuevo
        bEsDocumento = bDocumento
        m_bEtiquetaArticuloCrystal = bEtiquetaArticuloCrystal
        AjustarForm()
        If bNuevoRegistro Then
            Nuevo(sClave)
        Else
            CargarDatos(sClave)
        End If


    End Sub
#End Region

#Region "Ajustar Form"
    Private Sub AjustarForm()
        Try
            ' Three layouts: label mode disables the option controls; any other non-document row
            ' hides Panel2 and moves the buttons up; a document shows Panel2 with the buttons 10
            ' below it. Height is always button top plus 100, e.g. Panel2.Top 120 and height 80
            ' give buttons at 210 and a form height of 310.
            If bEsDocumento = False Then
                If m_bEtiquetaArticuloCrystal = True Then
                    CheckBox1.Enabled = False
                    CheckBox2.Enabled = False
                    CheckBox3.Enabled = False
                    NumericUpDown1.Enabled = False
                    NumericUpDown2.Enabled = False
                Else
                    Me.Panel2.Visible = False
                    Me.BtAceptar.Top = Me.Panel2.Top + 10
                    Me.BtCancelar.Top = Me.BtAceptar.Top
                    Me.Height = Me.BtAceptar.Top + 100
                End If
            Else
                Me.Panel2.Visible = True
                Me.BtAceptar.Top = Me.Panel2.Top + Me.Panel2.Height + 10
                Me.BtCancelar.Top = Me.BtAceptar.Top
                Me.Height = Me.BtAceptar.Top + 100
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Guardar Datos"
    Private Sub GuardarDatos()
        Try
            ' A blank or whitespace-only report name blocks the save, but BtAceptar still disposes
            ' the form afterwards.
            If Trim(Me.TextBox2.Text) = "" Then
                sStr = "No se puede grabar el registro sin un informe asociado."
                MsgBox(sStr, MsgBoxStyle.Exclamation)
            Else
                If bNuevoRegistro = True Then
                    Dim drNew As DataRow
                    drNew = taInformes.NewRow
                    drNew("Clave") = Me.TextBox1.Text
                    drNew("Valor") = Me.TextBox2.Text
                    drNew("Alternativo") = Me.CheckBox1.Checked
                    drNew("PresentacionPreliminar") = Me.CheckBox2.Checked
                    drNew("ModoTexto") = Me.CheckBox3.Checked
                    drNew("CopiasAdicionales") = Me.NumericUpDown1.Value
                    drNew("NumeroLineasDocumento") = Me.NumericUpDown2.Value
                    ' Documento takes bEsDocumento as it stands now, which Button3 may have
                    ' changed since the form opened.
                    drNew("Documento") = bEsDocumento
                    taInformes.Rows.Add(drNew)
                    ' The row just added is the last one in the table, so EndEdit is applied to
                    ' the new row.
                    taInformes.Rows(taInformes.Rows.Count - 1).EndEdit()
                ElseIf dr.Length = 1 Then
                    dr(0)("Clave") = Me.TextBox1.Text
                    dr(0)("Valor") = Me.TextBox2.Text
                    dr(0)("Alternativo") = Me.CheckBox1.Checked
                    dr(0)("PresentacionPreliminar") = Me.CheckBox2.Checked
                    dr(0)("ModoTexto") = Me.CheckBox3.Checked
                    dr(0)("CopiasAdicionales") = Me.NumericUpDown1.Value
                    dr(0)("NumeroLineasDocumento") = Me.NumericUpDown2.Value
                    dr(0)("Documento") = bEsDocumento
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Nuevo"
    Private Sub Nuevo(ByVal sClave As String)
        Try
            Me.TextBox1.Text = sClave
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Cargar Datos"
    Private Sub CargarDatos(ByVal sClave As String)
        Try
            bCargandoDatos = True
            ' Single quotes are doubled so a key such as O'X becomes the filter literal 'O''X'
            ' instead of ending the string early.
            dr = taInformes.Select("Clave = '" & Replace(sClave, "'", "''") & "' ")
            If dr.Length >= 1 Then
                Me.TextBox1.Text = dr(0)("Clave")
                Me.TextBox2.Text = dr(0)("Valor")
                Me.CheckBox1.Checked = dr(0)("Alternativo")
                Me.CheckBox2.Checked = dr(0)("PresentacionPreliminar")
                Me.CheckBox3.Checked = dr(0)("ModoTexto")
                ' DBNull in either numeric column is shown as 0; other values pass through CDec
                ' unchanged.
                Me.NumericUpDown1.Value = CDec(IIf(IsDBNull(dr(0)("CopiasAdicionales")), "0", dr(0)("CopiasAdicionales")))
                Me.NumericUpDown2.Value = CDec(IIf(IsDBNull(dr(0)("NumeroLineasDocumento")), "0", dr(0)("NumeroLineasDocumento")))
            End If
            ' Reset on both the normal and the error path so later edits are tracked again.
            bCargandoDatos = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            bCargandoDatos = False
        End Try
    End Sub
#End Region

#Region "Editar Informe"
    Public Sub EditarInforme(ByVal sInforme As String, ByVal bModoTexto As Boolean)

        Dim sProgramaCrystal, sExtension, sStr As String

        sProgramaCrystal = ""
        Try
            ' Text mode opens the .INI definition, otherwise the .RPT file.
            sExtension = IIf(bModoTexto, ".INI", ".RPT")
            If Aplicacion.PathCliente <> "" Then
                ' Doubled backslashes are collapsed, so a PathCliente ending in a backslash still
                ' gives a single separator before Reports.
                sInforme = Replace(Aplicacion.PathCliente & "\Reports\", "\\", "\") & sInforme & sExtension
            Else
                Dim sPath As String = Application.StartupPath

                Try
                    ' Without PathCliente, reports are looked up under the parent of the startup
                    ' folder: C:\Prog\bin\ becomes C:\Prog\bin, then C:\Prog, giving
                    ' C:\Prog\Reports\name.RPT. Errors here are ignored, leaving the bare name for
                    ' the existence check.
                    If Strings.Right(sPath, 1) = ("\") Then
                        sPath = Strings.Left(sPath, Len(sPath) - 1)
                    End If
                    sPath = Mid(sPath, 1, InStrRev(sPath, "\") - 1)
                    sInforme = Replace(sPath & "\Reports\", "\\", "\") & sInforme & sExtension
                Catch ex As Exception

                End Try
            End If

            If System.IO.File.Exists(sInforme) Then
                If bModoTexto = True Then 'Consultar
                    Shell("Notepad.exe " & Chr(34) & sInforme & Chr(34), vbNormalFocus)
                Else
                    ' Fills sProgramaCrystal from the registry; an empty result fails the
                    ' File.Exists test that follows.
                    BuscarProgramaCrystalReport(sProgramaCrystal)
                    If System.IO.File.Exists(sProgramaCrystal) = True Then
                        Call Shell(sProgramaCrystal & " " & Chr(34) & sInforme & Chr(34), vbNormalFocus)
                    Else
                        sStr = "No se ha encontrado la aplicación Crystal Reports en el directorio " & sProgramaCrystal _
                        & "(directorio por defecto de instalación)." & vbCr & vbCr _
                        & "Introduzca el camino completo donde esté instalada la aplicación: " & sProgramaCrystal(sProgramaCrystal)
                    End If
                End If
            Else
                MsgBox("El informe " & sInforme & " no existe.", vbCritical)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Buscar Programa Crystal Report"
    ''' <summary>
    ''' Tries four ClassesRoot command keys in a fixed order and keeps the default value of the
    ''' first one that yields text, closing each opened key. It then removes the /dde switch and all
    ''' double quotes so the path can be tested with File.Exists and re-quoted by the caller. Any
    ''' exception reports the error and returns an empty string.
    ''' </summary>
    Private Sub BuscarProgramaCrystalReport(ByRef sProgCrystal As String)

        Dim rk As RegistryKey
        sProgCrystal = ""

        Try
            ' Opened read-only; a missing key returns Nothing and leaves the string empty for the
            ' next attempt.
            rk = Registry.ClassesRoot.OpenSubKey("Applications\crw32.exe\shell\Open\command", False)
            If Not rk Is Nothing Then sProgCrystal = rk.GetValue("") : rk.Close()
            If Len(sProgCrystal) = 0 Then
                rk = Registry.ClassesRoot.OpenSubKey("CrystalReports\shell\Open\command", False)
                If Not rk Is Nothing Then sProgCrystal = rk.GetValue("") : rk.Close()
            End If
            If Len(sProgCrystal) = 0 Then
                rk = Registry.ClassesRoot.OpenSubKey("Classes\Applications\crw32.exe\shell\Open\command", False)
                If Not rk Is Nothing Then sProgCrystal = rk.GetValue("") : rk.Close()
            End If
            If Len(sProgCrystal) = 0 Then
                rk = Registry.ClassesRoot.OpenSubKey("Classes\CrystalReports\shell\Open\command", False)
                If Not rk Is Nothing Then sProgCrystal = rk.GetValue("") : rk.Close()
            End If
            sProgCrystal = Replace(sProgCrystal, "/dde", "")
            sProgCrystal = Replace(sProgCrystal, Chr(34), "")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            sProgCrystal = ""
        End Try

    End Sub
#End Region

#Region "Botones Modificar Empresa"
    ''' <summary>
    ''' One handler serves five buttons, dispatched on the upper-cased control name.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click, BtCancelar.Click, Button3.Click, Button4.Click, Button5.Click
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                ' Saves only when a change was recorded; the form is disposed either way.
                If bModificado = True Then
                    GuardarDatos()
                End If
                Me.Dispose()
            Case UCase("BtCancelar")
                If bModificado = True Then
                    ' The save prompt appears only when a row was loaded and found, so cancelling
                    ' a new record discards its input.
                    If Not dr Is Nothing Then
                        sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                        If MsgBox(sStr, vbQuestion + vbYesNo) = vbYes Then
                            If dr.Length > 0 Then
                                Try
                                    GuardarDatos()
                                Catch eg As Exception
                                    MessageBox.Show(eg.Message)
                                End Try
                            End If
                        End If
                    End If
                End If
                Me.Dispose()

            Case UCase("Button3")   'Documento/Informe
                Dim sPdc_File As String
                sPdc_File = ""
                ' The dialog starts in the client Reports folder, with any doubled backslash
                ' collapsed.
                OpenFileDialog1.InitialDirectory = Replace(Aplicacion.PathCliente & "\" & "Reports", "\\", "\")
                If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
                ' The folder is stripped and then the extension, so ...\Reports\Factura.rpt puts
                ' Factura in TextBox2.
                sPdc_File = Mid(OpenFileDialog1.FileName, InStrRev(OpenFileDialog1.FileName, "\") + 1)
                Me.TextBox2.Text = Mid(sPdc_File, 1, InStrRev(sPdc_File, ".") - 1)
                Me.TextBox2.Focus()
                ' The row counts as a document only for an RPT extension in any letter case; the
                ' layout is then recomputed for the new mode.
                bEsDocumento = (UCase(Mid(sPdc_File, InStrRev(sPdc_File, ".") + 1)) = "RPT")
                bModificado = True
                AjustarForm()

            Case UCase("Button4") 'Visualizar Informe
                ' Uses the name and text-mode box as currently edited, not the values saved in the
                ' table.
                EditarInforme(Me.TextBox2.Text, Me.CheckBox3.Checked)

            Case UCase("Button5")

        End Select
    End Sub
#End Region

#Region "TextBox1  - Select All"
    ''' <summary>
    ''' Entering either text box selects its whole content so typing replaces it.
    ''' </summary>
    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter, TextBox2.Enter
        sender.selectall()
    End Sub
#End Region

#Region "Cambios en los Controles"
    ''' <summary>
    ''' A single handler covers every editable control, so any change outside a load marks the
    ''' record for saving.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged, NumericUpDown1.ValueChanged, NumericUpDown2.ValueChanged, CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        If bCargandoDatos = False Then
            bModificado = True
        End If
    End Sub
#End Region

#Region "Teclas de Acceso"
    Private Sub frmConfigurarEmpresaInformesEditar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.F8 Then
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F12 Then
            ' F12 runs the same path as clicking Accept, including the conditional save and
            ' dispose.
            BtAceptar.PerformClick()
        End If
    End Sub
#End Region

End Class
