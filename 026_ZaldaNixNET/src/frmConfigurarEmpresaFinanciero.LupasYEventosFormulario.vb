' Backs the company financial settings form: lookups, audit loading, grid deletion, form lifecycle
' and the button handlers. F8 in the form's KeyUp passes the focused control's name to
' Mostrar_Busquedas. It opens a search window through Aplicacion.Buscadora, writes the chosen code
' into the matching text box and its Tag, then sends TAB. Load connects, loads the audit table,
' hooks ColumnChanged handlers and sets three summary checkboxes from the first taEmpresa row.
' Deleting grid rows sets bModificado, and Cancel checks that flag before asking to save. Accept
' and Cancel both end in Dispose, which triggers the Disposed cleanup.
Imports System.Data.SqlClient

Partial Public Class frmConfigurarEmpresaFinanciero
    Inherits System.Windows.Forms.Form

#Region "Lupas"
    ''' <summary>
    ''' Both the lookup icon names and the text box names are accepted, so the same search opens
    ''' from the icon or from F8 in the box. The outer Select picks the query, and for account
    ''' fields an inner Select picks which box gets the result.
    ''' </summary>
    Private Function Mostrar_Busquedas(ByVal sNombreLupa As String) As Boolean
        Dim sTabla As String
        Dim sWhere As String = ""
        Dim stit As String
        Dim sBasedeDatos As String
        Dim sServidor As String
        Dim sUsuario As String
        Dim sPassword As String
        Dim sCadenaConexionSeguridad As String
        ' bBuscadora stays True only while a lookup is running; it is cleared at the end of the
        ' function.
        bBuscadora = True

        ' Both sides are upper-cased, so the match ignores case; for example "textbox2" matches
        ' "TextBox2".
        Select Case UCase(sNombreLupa)
            ' Every account-code field shares one search on the accounts table. sWhere starts
            ' empty and is passed to ObtenerSQLCuentas with the connection details. Whatever
            ' sWhere holds afterwards is the query given to Buscadora.
            Case UCase("piLupa1"), UCase("piLupa2"), UCase("piLupa3"), UCase("piLupa4"), UCase("piLupa5"), UCase("piLupa6"), UCase("piLupa8"), UCase("piLupa9"), UCase("piLupa10"), UCase("piLupa11"), UCase("piLupa12"), UCase("piLupa13"), UCase("piLupa14"), UCase("piLupa15"), UCase("piLupa18"), UCase("piLupa19"), UCase("piLupa20"), UCase("piLupa21"), UCase("TextBox2"), UCase("TextBox3"), UCase("TextBox4"), UCase("TextBox5"), UCase("TextBox6"), UCase("TextBox7"), UCase("TextBox8"), UCase("TextBox11"), UCase("TextBox13"), UCase("TextBox14"), UCase("TextBox15"), UCase("TextBox16"), UCase("TextBox17"), UCase("TextBox18"), UCase("TextBox12"), UCase("TextBox9"), UCase("TextBox37"), UCase("TextBox38")
                sServidor = Aplicacion.Servidor
                sBasedeDatos = Aplicacion.BaseDatos
                sUsuario = Aplicacion.Usuario
                sPassword = Aplicacion.Password
                sCadenaConexionSeguridad = Me.strConnectionString

                ObtenerSQLCuentas(sCadenaConexionSeguridad, sWhere, sServidor, sBasedeDatos, sUsuario, sPassword)

                ' Buscadora returns the value of the "Codigo" column for the chosen row. An empty
                ' result, as when nothing is chosen, leaves every field unchanged.
                sTabla = Aplicacion.Buscadora(sWhere, "Codigo", sServidor, sBasedeDatos, sUsuario, sPassword, False, sCadenaConexionSeguridad, "Cuentas contables")
                If sTabla <> "" Then

                    ' The icon-to-box pairing does not follow the numbers: piLupa18 fills
                    ' TextBox4, piLupa3 fills TextBox5, piLupa8 fills TextBox11 and piLupa19 fills
                    ' TextBox9. Check these pairs before adding a case.
                    Select Case UCase(sNombreLupa)
                        Case UCase("piLupa1"), UCase("TextBox2")
                            Me.TextBox2.Text = sTabla
                            ' Tag is given the same value as Text, so the box holds the picked
                            ' code in both properties before focus moves.
                            Me.TextBox2.Tag = Me.TextBox2.Text
                            Me.TextBox2.Focus()
                            ' Focusing the box and then sending TAB moves focus to the next
                            ' control, as if the user had tabbed out after typing the code.
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa2"), UCase("TextBox3")
                            Me.TextBox3.Text = sTabla
                            Me.TextBox3.Tag = Me.TextBox3.Text
                            Me.TextBox3.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa18"), UCase("TextBox4")
                            Me.TextBox4.Text = sTabla
                            Me.TextBox4.Tag = Me.TextBox4.Text
                            Me.TextBox4.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa3"), UCase("TextBox5")
                            Me.TextBox5.Text = sTabla
                            Me.TextBox5.Tag = Me.TextBox5.Text
                            Me.TextBox5.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa4"), UCase("TextBox6")
                            Me.TextBox6.Text = sTabla
                            Me.TextBox6.Tag = Me.TextBox6.Text
                            Me.TextBox6.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa5"), UCase("TextBox7")
                            Me.TextBox7.Text = sTabla
                            Me.TextBox7.Tag = Me.TextBox7.Text
                            Me.TextBox7.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa6"), UCase("TextBox8")
                            Me.TextBox8.Text = sTabla
                            Me.TextBox8.Tag = Me.TextBox8.Text
                            Me.TextBox8.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa8"), UCase("TextBox11")
                            Me.TextBox11.Text = sTabla
                            Me.TextBox11.Tag = Me.TextBox11.Text
                            Me.TextBox11.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa9"), UCase("TextBox12")
                            Me.TextBox12.Text = sTabla
                            Me.TextBox12.Tag = Me.TextBox12.Text
                            Me.TextBox12.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa10"), UCase("TextBox13")
                            Me.TextBox13.Text = sTabla
                            Me.TextBox13.Tag = Me.TextBox13.Text
                            Me.TextBox13.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa11"), UCase("TextBox14")
                            Me.TextBox14.Text = sTabla
                            Me.TextBox14.Tag = Me.TextBox14.Text
                            Me.TextBox14.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa12"), UCase("TextBox15")
                            Me.TextBox15.Text = sTabla
                            Me.TextBox15.Tag = Me.TextBox15.Text
                            Me.TextBox15.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa13"), UCase("TextBox16")
                            Me.TextBox16.Text = sTabla
                            Me.TextBox16.Tag = Me.TextBox16.Text
                            Me.TextBox16.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa14"), UCase("TextBox17")
                            Me.TextBox17.Text = sTabla
                            Me.TextBox17.Tag = Me.TextBox17.Text
                            Me.TextBox17.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa15"), UCase("TextBox18")
                            Me.TextBox18.Text = sTabla
                            Me.TextBox18.Tag = Me.TextBox18.Text
                            Me.TextBox18.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")

                        Case UCase("piLupa19"), UCase("TextBox9")
                            Me.TextBox9.Text = sTabla
                            Me.TextBox9.Tag = Me.TextBox9.Text
                            Me.TextBox9.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")
                        Case UCase("piLupa20"), UCase("TextBox37")
                            Me.TextBox37.Text = sTabla
                            Me.TextBox37.Tag = Me.TextBox37.Text
                            Me.TextBox37.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")
                        Case UCase("piLupa21"), UCase("TextBox38")
                            Me.TextBox38.Text = sTabla
                            Me.TextBox38.Tag = Me.TextBox38.Text
                            Me.TextBox38.Focus()
                            System.Windows.Forms.SendKeys.Send("{TAB}")
                    End Select
                End If
            ' Client types use their own query with "Tipo" as the returned column. An empty
            ' connection string is passed here, unlike the account search.
            Case UCase("piLupa7"), UCase("TextBox10")
                stit = "Tipos de cliente"
                sWhere = "SELECT TipoDeCliente AS Tipo, Descripcion, CuentaContableVentas, Tarifa FROM TIPOSDECLIENTE with (nolock) "
                sTabla = Aplicacion.Buscadora(sWhere, "Tipo", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", stit)
                If sTabla <> "" Then
                    Me.TextBox10.Text = sTabla
                    ' The detailed description is loaded right after Text is set and before Tag is
                    ' updated. At that point the new code is in Text but Tag still holds the
                    ' previous value.
                    CargarDescripcionesDetalladas(piLupa7, False)
                    Me.TextBox10.Tag = Me.TextBox10.Text
                    Me.TextBox10.Focus()
                    System.Windows.Forms.SendKeys.Send("{TAB}")
                End If
            ' Store lookup: the returned store number fills TextBox29 and its description is
            ' refreshed the same way as for client types.
            Case UCase("piLupa16"), UCase("TextBox29")
                sWhere = "SELECT NumeroDeTienda AS Numero, Nombre FROM Tiendas With (nolock) "
                sTabla = Aplicacion.Buscadora(sWhere, "Numero", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Tiendas")
                If sTabla <> "" Then
                    Me.TextBox29.Text = sTabla
                    CargarDescripcionesDetalladas(piLupa16, False)
                    Me.TextBox29.Tag = Me.TextBox29.Text
                    Me.TextBox29.Focus()
                    System.Windows.Forms.SendKeys.Send("{TAB}")
                End If
            ' Document type lookup: the returned type fills TextBox33, followed by the same
            ' description refresh.
            Case UCase("piLupa17"), UCase("TextBox33")
                sWhere = "SELECT TipoDeDocumento AS Tipo, Nombre, Remesable FROM TiposDeDocumento With (nolock) "
                sTabla = Aplicacion.Buscadora(sWhere, "Tipo", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Tipos de documento")
                If sTabla <> "" Then
                    Me.TextBox33.Text = sTabla
                    CargarDescripcionesDetalladas(piLupa17, False)
                    Me.TextBox33.Tag = Me.TextBox33.Text
                    Me.TextBox33.Focus()
                    System.Windows.Forms.SendKeys.Send("{TAB}")
                End If
        End Select
        ' Reached only when no exception escapes the lookup.
        bBuscadora = False
    End Function

#End Region


#Region "Funciones Fichero auditoria"

    ''' <summary>
    ''' Reads the Auditoria rows with Posicion = 0 into taAuditoria through daAuditoria. A
    ''' SqlCommandBuilder then generates the update, insert and delete commands from that select.
    ''' Any exception returns False. Load ignores the result, so the form keeps opening even if this
    ''' fails.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean
        Dim sSelect As String
        Dim cb As SqlClient.SqlCommandBuilder
        Try

            sSelect = "select * from Auditoria where Posicion = 0"
            ' Uses MiConexion, so this must run after ConectarBD has succeeded, which is the order
            ' Load follows.
            Me.daAuditoria = New SqlClient.SqlDataAdapter(sSelect, MiConexion)
            Me.taAuditoria = New DataTable

            Me.daAuditoria.Fill(Me.taAuditoria)
            cb = New SqlClient.SqlCommandBuilder(Me.daAuditoria)
            ' SqlCommandBuilder throws when the select returns no primary key or unique column. In
            ' that case the catch returns False, although taAuditoria has already been filled.
            Me.daAuditoria.UpdateCommand = cb.GetUpdateCommand()
            Me.daAuditoria.InsertCommand = cb.GetInsertCommand()
            Me.daAuditoria.DeleteCommand = cb.GetDeleteCommand()

            CargarAuditoria = True

        Catch ex As Exception
            CargarAuditoria = False
        End Try

    End Function

#End Region

#Region "Borrar Registros del GRid"
    ''' <summary>
    ''' Only the Delete key acts here. The sender is the grid view itself, so the cast hands the
    ''' view that raised the event to DeleteSelectedRows.
    ''' </summary>
    Private Sub GridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridView1.KeyDown
        If e.KeyCode = Keys.Delete Then
            DeleteSelectedRows(CType(sender, DevExpress.XtraGrid.Views.Grid.GridView))
        End If
    End Sub

    ''' <summary>
    ''' Asks once for all selected rows, with a singular or plural message. The DataRows are
    ''' collected first and deleted afterwards, because deleting a row changes the view's row
    ''' handles. With zero rows selected the array is empty, nothing is deleted and bModificado is
    ''' left unchanged.
    ''' </summary>
    Private Sub DeleteSelectedRows(ByVal View As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim i As Integer
        Dim m As String

        If View.SelectedRowsCount = 1 Then
            m = "¿Desea eliminar el registro?"
        Else
            m = "¿Desea eliminar los registros?"
        End If


        If MessageBox.Show(m, "Confirmación", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            'arreglo para almacenar las filas seleccionadas...
            Dim rows(View.SelectedRowsCount - 1) As DataRow
            'obtiene las filas seleccionadas...
            For i = 0 To View.SelectedRowsCount - 1
                ' GetSelectedRows returns view row handles, and GetDataRow turns each handle into
                ' its row in the underlying DataTable.
                rows(i) = View.GetDataRow(View.GetSelectedRows()(i))
            Next i

            'las borra
            Dim row As DataRow
            ' Sorting is suspended during the deletions, and the Finally block restores it even if
            ' a Delete throws.
            View.BeginSort()
            Try
                For Each row In rows
                    ' DataRow.Delete marks an existing row as Deleted so a later update can remove
                    ' it. A row added since loading is removed from the table at once.
                    row.Delete()
                    ' Setting bModificado makes Cancel ask whether to save before closing.
                    bModificado = True
                Next
            Finally
                View.EndSort()
            End Try
        End If


    End Sub

#End Region

#Region "Cerrar la ventana"
    ''' <summary>
    ''' Accept and Cancel both call Me.Dispose, so this cleanup runs on those paths.
    ''' SalirForzadoConfiguracionEmpresa is called before the connection is disposed.
    ''' </summary>
    Private Sub frmConfigurarEmpresaFinanciero_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        SalirForzadoConfiguracionEmpresa(False)
        If MiConexion IsNot Nothing Then MiConexion.Dispose()
    End Sub

#End Region

#Region "Simular Tabulador con INTRO"

    ''' <summary>
    ''' Keys typed in child controls reach this form-level handler only when KeyPreview is enabled.
    ''' Each key press is passed unchanged to Aplicacion.Intro.
    ''' </summary>
    Private Sub frmConfigurarEmpresaFinanciero_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Aplicacion.Intro(sender, e)
    End Sub


#End Region

    ''' <summary>
    ''' F8 uses the name of the focused control, so it opens a lookup only when that name is one
    ''' handled by Mostrar_Busquedas; other controls do nothing. F12 runs the Accept path, and F1
    ''' opens help for the topic set in Load.
    ''' </summary>
    Private Sub frmConfigurarEmpresaFinanciero_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Windows.Forms.Keys.F8 Then
            Mostrar_Busquedas(Me.ActiveControl.Name)
        ElseIf e.KeyCode = Windows.Forms.Keys.F12 Then
            btAceptar.PerformClick()
        ElseIf e.KeyCode = Keys.F1 Then
            Aplicacion.Help(Aplicacion.HelpTopicId)
        End If
    End Sub

    ''' <summary>
    ''' The order matters: the help topic is set first, then the connection is opened. If the
    ''' connection fails, the form closes before anything else loads. The audit table and the change
    ''' handlers come next, and finally the checkboxes are set from the first taEmpresa row.
    ''' </summary>
    Private Sub frmConfigurarEmpresaFinanciero_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Aplicacion.HelpTopicId = "99900005"

        If Not Me.ConectarBD() Then
            Me.Close()
            Exit Sub
        End If
        Me.CargarAuditoria()

        ' Column changes in taEmpresa and taConceptosCuentas are routed to their own handlers from
        ' this point on. Changes made before these lines raise nothing here.
        AddHandler taEmpresa.ColumnChanged, AddressOf Me.OnColumnChanged

        AddHandler taConceptosCuentas.ColumnChanged, AddressOf OnColumnChangedConceptosCuentas

        ToolTip1.SetToolTip(Me.Button3, "Eliminar fichero de control del enlace contable")
        ToolTip1.Active = True

        ' The flag is True only while the stored values are copied into the checkboxes, and it is
        ' set back to False once they are done.
        bNoActualizarModificado = True

        Try
            ' Each checkbox is checked if any of its flags is true. For example,
            ' ReciboAlCobroACobrado False and ReciboTalonesACobrado True gives CheckBox15 checked.
            ' If the first row or a value cannot be read, the empty Catch skips the remaining
            ' assignments without a message.
            Me.CheckBox15.Checked = CBool(taEmpresa.Rows(0)("ReciboAlCobroACobrado") Or taEmpresa.Rows(0)("ReciboAlCobroAplazadoACobrado") Or taEmpresa.Rows(0)("ReciboAlDescuentoACobrado") Or taEmpresa.Rows(0)("ReciboTalonesACobrado"))
            Me.CheckBox20.Checked = CBool(taEmpresa.Rows(0)("RecibosEnviadosAPagados"))
            Me.CheckBox22.Checked = CBool(taEmpresa.Rows(0)("RecibosCobradosACancelados") Or taEmpresa.Rows(0)("RecibosPagadosACancelados"))

        Catch
        End Try


        bNoActualizarModificado = False
    End Sub

    ''' <summary>
    ''' One handler serves several buttons and dispatches on the sender's name, compared without
    ''' case, through a late-bound call.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click, Button3.Click, btCancelar.Click, btAceptar.Click, Button5.Click, Button6.Click
        Select Case UCase(sender.name)
            Case UCase("btAceptar")
                ' Saving happens only when a company row exists. A save error is shown as a
                ' message, but the form is disposed anyway, so unsaved edits are lost.
                If taEmpresa.Rows.Count > 0 Then
                    Try
                        GuardarDatosBD(True)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
                Me.Dispose()
            Case UCase("btCancelar")
                ' An unmodified form closes without asking. The prompt defaults to No, so pressing
                ' Enter discards the changes.
                If bModificado Then
                    sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        If taEmpresa.Rows.Count > 0 Then
                            Try
                                GuardarDatosBD(True)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                        End If
                    End If
                End If
                Me.Dispose()

            Case UCase("Button3")
                ' Button3 is the one given the tooltip in Load about removing the accounting link
                ' control file.
                EliminarFlagContabilidadTEN()

            Case UCase("Button5")
                ' Button5 reloads the alternative account concepts and leaves the form open.
                CargarConceptosCuentasAlternativas()
            Case UCase("Button6")

                Dim sMensaje As String = ""

                ' Asks for confirmation, then runs the identity-document update and reports
                ' success or failure in a second message. Each message line ends with a line
                ' break.
                sStr = "¿Desea actualizar el tipo de documento identificativo de todos sus clientes y proveedores?"
                sMensaje &= sStr & vbCrLf
                If MsgBox(sMensaje, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then

                    If Not ActualizarTipoDocumentoIdentificativoAEAT() Then
                        sMensaje = ""
                        sStr = "No se han podido actualizar los documentos identificativos AEAT."
                        sMensaje &= sStr & vbCrLf
                        sStr = "Por favor, compruebe los datos antes de continuar."
                        sMensaje &= sStr & vbCrLf

                        MsgBox(sMensaje, MsgBoxStyle.OkOnly)
                    Else
                        sMensaje = ""
                        sStr = "Se han actualizado correctamente los documentos identificativos AEAT."
                        sMensaje &= sStr & vbCrLf

                        MsgBox(sMensaje, MsgBoxStyle.OkOnly)
                    End If


                End If
        End Select
    End Sub
End Class
