''' <summary>
''' Edits one section, key and value row of a parameters DataTable that the caller passes in and
''' keeps. InicializarForm must be called first: it stores the table and the mode, then either fills
''' the controls from the matching row or leaves them for a new entry. Any edit sets the modified
''' flag through the shared change handler, except while CargarDatos is filling the controls. The
''' accept and cancel buttons call GuardarDatos, which either appends a new row or writes value,
''' note and the check box back into the found row, and then dispose the form. F8 runs the lookup
''' for the focused control and F12 clicks accept.
''' </summary>
Public Class frmConfigurarEmpresaParametrosEditar
    ''' <summary>
    ''' This is the caller's own table object, so rows added or changed here are seen by the caller.
    ''' </summary>
    Private taParametros As DataTable
    ''' <summary>
    ''' Holds the rows that CargarDatos matched on section and key; it stays Nothing in new mode.
    ''' </summary>
    Private dr() As DataRow
    Private bModificado As Boolean
    ''' <summary>
    ''' bCargandoDatos stops programmatic text changes from counting as user edits.
    ''' </summary>
    Private sStr As Object, bNuevoRegistro As Boolean = False, bCargandoDatos As Boolean, bEsDocumento As Boolean, sSql As String
    Private bBuscadora As Boolean

    Public Sub InicializarForm(ByRef taParametrosHeredado As DataTable, ByVal sSeccion As String, ByVal sClave As String, _
    ByVal bModoNuevo As Boolean, ByVal bDocumento As Boolean)
        ' The table is assigned before CargarDatos runs because CargarDatos queries it.
        taParametros = taParametrosHeredado
        bNuevoRegistro = bModoNuevo
        bEsDocumento = bDocumento

        If bNuevoRegistro Then
            Nuevo(sSeccion, sClave)
        Else
            CargarDatos(sSeccion, sClave)
        End If
    End Sub
    ''' <summary>
    ''' Returns True only after a row is written; each validation failure exits early with the
    ''' default False, and an exception is shown and also gives False, so callers keep the form
    ''' open.
    ''' </summary>
    Private Function GuardarDatos() As Boolean
        Try
            If Trim(TextBox1.Text) = "" Then
                sStr = "No se puede grabar el registro sin una sección asociada."
                MsgBox(sStr, MsgBoxStyle.Exclamation)
                Exit Function
            End If
            If Trim(TextBox2.Text) = "" Then
                sStr = "No se puede grabar el registro sin una clave asociada."
                MsgBox(sStr, MsgBoxStyle.Exclamation)
                Exit Function
            End If
            If Trim(TextBox3.Text) = "" Then
                sStr = "No se puede grabar el registro sin un valor asociado."
                MsgBox(sStr, MsgBoxStyle.Exclamation)
                Exit Function
            End If

            ' New mode fills every column, while edit mode changes only value, note and flag,
            ' because section and key locate the row and their boxes are disabled after loading.
            If bNuevoRegistro Then
                Dim fila As DataRow
                fila = taParametros.NewRow()

                fila("Sección") = TextBox1.Text
                fila("Clave") = TextBox2.Text
                fila("Valor") = TextBox3.Text
                fila("Nota") = TextBox4.Text
                fila("Alternativo") = CheckBox1.Checked
                taParametros.Rows.Add(fila)
                ' The row just added is the last one, so EndEdit is applied to it.
                taParametros.Rows(taParametros.Rows.Count - 1).EndEdit()
            Else
                ' Only a single match is updated; with zero or several matches nothing is written,
                ' yet True is still returned.
                If dr.Length = 1 Then
                    dr(0).Item(("Valor")) = TextBox3.Text
                    dr(0).Item(("Nota")) = TextBox4.Text
                    dr(0).Item(("Alternativo")) = CheckBox1.Checked
                End If  'si hay datos
            End If  're-utilizamos el datarowaceptado
            GuardarDatos = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    Private Sub Nuevo(ByVal sSeccion As String, ByVal sClave As String)
        Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CargarDatos(ByVal sSeccion As String, ByVal sClave As String)
        Try
            ' The loading flag is raised before the query; the filter doubles single quotes, so a
            ' key A'B is searched as 'A''B'.
            bCargandoDatos = True
            'usamos el dr para saber si tenemos que grabar o updatear
            dr = taParametros.Select("Sección = '" & Replace(sSeccion, "'", "''") & "'  AND Clave = '" & Replace(sClave, "'", "''") & "' ")

            If dr.Length > 0 Then
                ' DBNull fields are shown as empty text, and only the first match is loaded before
                ' section and key are locked.
                TextBox1.Text = IIf(dr(0).Item(("Sección")) Is DBNull.Value, "", dr(0).Item(("Sección")))
                TextBox2.Text = IIf(dr(0).Item(("Clave")) Is DBNull.Value, "", dr(0).Item(("Clave")))
                TextBox3.Text = IIf(dr(0).Item(("Valor")) Is DBNull.Value, "", dr(0).Item(("Valor")))
                TextBox4.Text = IIf(dr(0).Item(("Nota")) Is DBNull.Value, "", dr(0).Item(("Nota")))
                CheckBox1.Checked = dr(0).Item(("Alternativo"))
                TextBox1.Enabled = False
                TextBox2.Enabled = False
            End If  'si hay datos
            bCargandoDatos = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ' Cleared here as well, so a failed load does not leave change tracking off.
            bCargandoDatos = False
        End Try
    End Sub


    Private Function Mostrar_Busquedas(sNombreLupa As String) As Boolean
        bBuscadora = True
        Dim sBusqueda As String, sSql As String

        Try
            ' Both sides go through UCase, so the match ignores case: PILUPA1 and piLupa1 both
            ' select the section lookup.
            Select Case UCase(sNombreLupa)
                Case UCase("TextBox1"), UCase("piLupa1")
                    sSql = "SELECT Seccion as Sección FROM EmpresaParametros GROUP BY Seccion ORDER BY Seccion "
                    sBusqueda = Buscadora(sSql, "Sección", Servidor, BaseDatos, Usuario, _
                    Password, False, "", "Secciones")

                    ' An empty result leaves TextBox1 unchanged; otherwise the chosen section also
                    ' goes to Tag and TAB moves focus on.
                    If Not sBusqueda = "" Then
                        TextBox1.Text = sBusqueda
                        TextBox1.Tag = TextBox1.Text
                        TextBox1.Focus()
                        SendKeys.Send("{TAB}")
                    End If
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "No se ha podido lanzar la lista")
        End Try
        bBuscadora = False
    End Function


    Private Sub BtAceptar_Click(sender As System.Object, e As System.EventArgs) _
    Handles BtAceptar.Click, BtCancelar.Click
        ' Both buttons share this handler and are told apart by the sender's name.
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                ' With no edits the form closes without writing, and a failed save keeps it open.
                If bModificado AndAlso Not GuardarDatos() Then Exit Sub
                Me.Dispose()

            Case UCase("BtCancelar")
                If bModificado Then
                    'preguntar si quiere aceptar los cambios.
                    sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        'miramos si realmente se ha modificado algo.
                        If bNuevoRegistro OrElse dr.Length > 0 Then
                            Try
                                If Not GuardarDatos() Then Exit Sub
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                        End If
                    End If  'de msg box
                End If  'de modificado
                Me.Dispose()
        End Select
    End Sub

    Private Sub TextBox1_Enter(sender As Object, e As System.EventArgs) Handles TextBox1.Enter, TextBox2.Enter, TextBox3.Enter, TextBox4.Enter
        sender.selectall()
    End Sub
    Private Sub TextBox1_TextChanged(sender As Object, e As System.EventArgs) _
    Handles TextBox1.TextChanged, TextBox2.TextChanged, TextBox3.TextChanged, TextBox4.TextChanged, CheckBox1.CheckedChanged
        ' Shared by all four boxes and the check box.
        If Not bCargandoDatos Then bModificado = True
    End Sub

    Private Sub piLupa1_Click(sender As System.Object, e As System.EventArgs) Handles piLupa1.Click
        Mostrar_Busquedas(sender.NAME)
    End Sub

    Private Sub Label1_Click(sender As System.Object, e As System.EventArgs) Handles Label1.Click

    End Sub
    Private Sub frmConfigurarEmpresaParametrosEditar_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Intro(sender, e)
    End Sub
    Private Sub frmConfigurarEmpresaParametrosEditar_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F8 Then
            ' The focused control's name is passed, so only TextBox1 being active starts a lookup.
            Mostrar_Busquedas(Me.ActiveControl.Name)
        Else
            If e.KeyCode = Keys.F12 Then BtAceptar.PerformClick()
        End If
    End Sub
    Private Sub frmConfigurarEmpresaParametrosEditar_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
    End Sub

End Class
