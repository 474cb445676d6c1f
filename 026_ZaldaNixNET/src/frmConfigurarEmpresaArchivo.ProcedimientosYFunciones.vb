' Drives the company-settings form. On load it connects, fills the unbound fields, prepares an
' audit table and starts watching the single company row for column changes. Saving compares each
' column's original value with its pending value, adds an audit entry for every difference, may
' run a modal conversion step, and then writes the company and audit tables through their
' adapters. F8 opens a lookup list for five code boxes and fills the description box beside the
' chosen code. Each text box's Tag keeps its last loaded or selected text, and bModificado records
' any column change since loading.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frmConfigurarEmpresaArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Connection shared by the audit and duplicate-code queries; it is disposed when the form is
    ''' disposed.
    ''' </summary>
    Dim MiConexion As SqlConnection

    ''' <summary>
    ''' Adapter and table for the company data; the code only reads and writes Rows(0), so it
    ''' assumes one row.
    ''' </summary>
    Dim daEmpresa As SqlDataAdapter
    Dim taEmpresa As DataTable
    Dim sStr As String
    ''' <summary>
    ''' True while Mostrar_Busquedas runs a lookup; the method resets it even after an error because
    ''' its exceptions are caught inside.
    ''' </summary>
    Dim bBuscadora As Boolean
    ''' <summary>
    ''' Set by OnColumnChanged. It makes GuardarDatosBD scan the columns even when RowState is not
    ''' Modified, and it makes Cancel ask whether to save.
    ''' </summary>
    Dim bModificado As Boolean

    ''' <summary>
    ''' Audit adapter and table; new entries are added to taAuditoria and sent by daAuditoria.Update
    ''' after the company row is saved.
    ''' </summary>
    Dim daAuditoria As SqlDataAdapter
    Public taAuditoria As DataTable

    Friend WithEvents btAceptar As System.Windows.Forms.Button
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox59 As System.Windows.Forms.CheckBox

#Region "Procedimientos y funciones"

    ''' <summary>
    ''' Fetches a description through BuscarValor for the given lookup control, then sends it by
    ''' control name, case-insensitively, to the box beside the code box, so piLupa34 fills
    ''' TextBox35. Any other name fetches the value and drops it. bEncontrado is passed by reference
    ''' so the caller sees what BuscarValor reports, and errors are shown rather than raised.
    ''' </summary>
    Private Sub CargarDescripcionesDetalladas(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False)

        Dim sCadena As String = ""

        Try

            sCadena = BuscarValor(sender, bEncontrado)

            'Asignamos la descripción a la label que corresponda
            Select Case UCase(sender.name)

                Case UCase("piLupa34")
                    TextBox35.Text = sCadena

                Case UCase("piLupa36")
                    TextBox37.Text = sCadena

                Case UCase("piLupa38")
                    TextBox39.Text = sCadena

                Case UCase("piLupa40")
                    TextBox41.Text = sCadena

                Case UCase("piLupa42")
                    TextBox43.Text = sCadena

            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Descripciones detalladas")
        End Try

    End Sub

    ''' <summary>
    ''' Attached in Load only after the fields are filled and the audit table is loaded, so column
    ''' changes made before that point do not set bModificado.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As System.Data.DataColumnChangeEventArgs)

        bModificado = True

    End Sub

    ''' <summary>
    ''' Loads the filtered audit rows and derives the write commands from the select. It returns
    ''' False on any failure, including a command builder that cannot build commands for the table,
    ''' and Load ignores the result.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean

        Dim sSelect As String
        Dim cbAuditoria As SqlCommandBuilder

        Try

            sSelect = "select * from Auditoria where Posicion = 0"
            daAuditoria = New SqlDataAdapter(sSelect, MiConexion)
            taAuditoria = New DataTable
            daAuditoria.Fill(taAuditoria)

            ' SqlCommandBuilder builds insert, update and delete from the single-table select;
            ' update and delete need the table to have a key.
            cbAuditoria = New SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = cbAuditoria.GetUpdateCommand
            daAuditoria.InsertCommand = cbAuditoria.GetInsertCommand
            daAuditoria.DeleteCommand = cbAuditoria.GetDeleteCommand

            CargarAuditoria = True

        Catch ex As Exception
            CargarAuditoria = False
        End Try

    End Function

    ''' <summary>
    ''' Audits every changed column except the logo, then applies the checkbox-driven rules and
    ''' saves the company and audit tables. It returns False if the conversion dialog is cancelled
    ''' or any step throws, and in that case nothing is written.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean

        Dim bBien As Boolean = True

        Try

            ' Or evaluates both sides, so the scan runs when the row is Modified or when any
            ' column changed since loading.
            If taEmpresa.Rows(0).RowState = DataRowState.Modified Or bModificado Then
                For i As Integer = 0 To taEmpresa.Columns.Count - 1
                    ' Each column has its own Try, so a column whose versions cannot be read, such
                    ' as an Added row with no Original version, is skipped without ending the
                    ' loop.
                    Try
                        ' The column name is wrapped in quotes before the search, so only an exact
                        ' name match is excluded: "Logo" becomes "'LOGO'", is found at position 1,
                        ' and is skipped, while "LogoX" becomes "'LOGOX'", is not found, and is
                        ' audited.
                        If InStr(UCase("'Logo'"), UCase("'" & taEmpresa.Columns(i).ColumnName & "'")) = 0 Then
                            ' A Proposed version exists while an edit is still open on the row;
                            ' otherwise the committed Current value is compared with Original.
                            ' Both sides are converted to strings with CheckDBNull first.
                            If taEmpresa.Rows(0).HasVersion(DataRowVersion.Proposed) Then
                                If CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Original), enumObjectType.StrType) <> CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Proposed), enumObjectType.StrType) Then
                                    ' Each differing column gives one audit entry named "ARCHIVO:
                                    ' " plus the column name, holding the new value, action "M"
                                    ' and area "EMPRESA".
                                    ActualizarAuditoriaEmpresa(taAuditoria, "ARCHIVO: " & taEmpresa.Columns(i).ColumnName, CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Proposed), enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            ElseIf taEmpresa.Rows(0).HasVersion(DataRowVersion.Current) Then
                                If CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Original), enumObjectType.StrType) <> CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Current), enumObjectType.StrType) Then
                                    ActualizarAuditoriaEmpresa(taAuditoria, "ARCHIVO: " & taEmpresa.Columns(i).ColumnName, CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Current), enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            End If
                        End If
                    Catch
                    End Try

                Next

                ' The label column is cleared after the audit loop has run, so this change is not
                ' compared in the same pass.
                If CheckBox59.Checked = False Then

                    taEmpresa.Rows(0).Item("EtiquetaTablaAuxiliarPersonas") = ""

                End If

                ' When CheckBox7 is checked and TallasColores differs between Original and
                ' Proposed, the conversion dialog must be accepted or bBien becomes False and the
                ' save is skipped.
                If CheckBox7.Checked Then

                    If CheckDBNull(taEmpresa.Rows(0).Item("TallasColores", DataRowVersion.Original), enumObjectType.StrType) <> CheckDBNull(taEmpresa.Rows(0).Item("TallasColores", DataRowVersion.Proposed), enumObjectType.StrType) Then

                        bBien = TransformarATallasYColores()

                    End If

                End If

            End If

            If bBien Then

                ' EndEdit commits any pending values first, so Update sends them. The company
                ' table is written before the audit entries.
                taEmpresa.Rows(0).EndEdit()
                daEmpresa.Update(taEmpresa)
                daAuditoria.Update(taAuditoria)

            End If

            GuardarDatosBD = bBien

        Catch ex As Exception
            ' Errors are reported here and False is returned, so the Try blocks around the callers
            ' rarely receive an exception.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Guardar datos")
            GuardarDatosBD = False
        End Try

    End Function

    ''' <summary>
    ''' Receives the name of the focused control or of a lookup icon. Each code box and its icon
    ''' share one case, which runs a select with display aliases and passes the alias of the key
    ''' column to Buscadora. An empty result leaves the field, Tag and focus unchanged. A chosen
    ''' code fills the box and its description, stores the code in Tag, and moves focus onward.
    ''' </summary>
    Private Function Mostrar_Busquedas(ByVal sNombreLupa As String) As Boolean

        'Esta funcion será invocada si se pulsa F8 (sobre una textbox, o sobre la lupa). 
        Dim sSelect As String
        Dim sCadena As String

        bBuscadora = True

        Try

            Select Case UCase(sNombreLupa)

                ' The aliased column name given to Buscadora must match the alias in the select,
                ' for example "Agencia" for AgenciaDeTransporte.
                Case UCase("TextBox34"), UCase("piLupa34")
                    sSelect = "SELECT AgenciaDeTransporte as Agencia, NombreDeLaAgencia as Nombre FROM AgenciasDeTransporte "
                    sCadena = Buscadora(sSelect, "Agencia", Servidor, BaseDatos, Usuario, Password, , , "Agencias de transporte")
                    If sCadena = "" Then
                        Exit Try
                    Else
                        TextBox34.Text = sCadena
                    End If
                    CargarDescripcionesDetalladas(piLupa34)
                    TextBox34.Tag = TextBox34.Text
                    TextBox34.Focus()
                    TextBox35.Focus()

                Case UCase("TextBox36"), UCase("piLupa36")
                    sSelect = "SELECT TipoDeCliente as Tipo, Descripcion FROM TiposDeCliente "
                    sCadena = Buscadora(sSelect, "Tipo", Servidor, BaseDatos, Usuario, Password, , , "Tipos de cliente")
                    If sCadena = "" Then
                        Exit Try
                    Else
                        TextBox36.Text = sCadena
                    End If
                    CargarDescripcionesDetalladas(piLupa36)
                    TextBox36.Tag = TextBox36.Text
                    TextBox36.Focus()
                    TextBox37.Focus()

                Case UCase("TextBox38"), UCase("piLupa38")
                    sSelect = "SELECT FormaDePago as [Forma de pago], DocumentoDePago FROM FormasDePago "
                    sCadena = Buscadora(sSelect, "Forma de pago", Servidor, BaseDatos, Usuario, Password, , , "Formas de pago")
                    If sCadena = "" Then
                        Exit Try
                    Else
                        TextBox38.Text = sCadena
                    End If
                    CargarDescripcionesDetalladas(piLupa38)
                    TextBox38.Tag = TextBox38.Text
                    TextBox38.Focus()
                    TextBox40.Focus()

                Case UCase("TextBox40"), UCase("piLupa40")
                    sSelect = "SELECT Vendedor, Nombre FROM Vendedores "
                    sCadena = Buscadora(sSelect, "Vendedor", Servidor, BaseDatos, Usuario, Password, , , "Vendedores")
                    If sCadena = "" Then
                        Exit Try
                    Else
                        TextBox40.Text = sCadena
                    End If
                    CargarDescripcionesDetalladas(piLupa40)
                    TextBox40.Tag = TextBox40.Text
                    TextBox40.Focus()
                    TextBox42.Focus()

                Case UCase("TextBox42"), UCase("piLupa42")
                    sSelect = "SELECT Tarifa, Comentario FROM TiposDeTarifa "
                    sCadena = Buscadora(sSelect, "Tarifa", Servidor, BaseDatos, Usuario, Password, , , "Tipos de tarifa")
                    If sCadena = "" Then
                        Exit Try
                    Else
                        TextBox42.Text = sCadena
                    End If
                    CargarDescripcionesDetalladas(piLupa42)
                    TextBox42.Tag = TextBox42.Text
                    TextBox42.Focus()
                    TextBox43.Focus()

            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "No se ha podido lanzar la lista")
        End Try

        bBuscadora = False

    End Function

    ''' <summary>
    ''' The local daEmpresa and taEmpresa shadow the form fields, so this query never touches the
    ''' company row. It returns True when codes repeat and False when they do not or when the query
    ''' fails.
    ''' </summary>
    Private Function ComprobarCodigosRepetidos(ByVal bEsFamilia As Boolean) As Boolean

        Dim daEmpresa As SqlDataAdapter
        Dim sSelect As String
        Dim taEmpresa As DataTable

        Try

            'Primer comprobamos si existen duplicados en las superfamilias/marcas y en las subfamilias
            If bEsFamilia Then
                ' count(*) equal to count(distinct) gives 'N'. With 5 rows and 4 distinct codes
                ' the result is 'S'. Because count(distinct) skips NULLs, a NULL code also gives
                ' 'S'.
                sSelect = "select (case when count(*) = count(distinct SubFamilia) then 'N' else 'S' end) AS Repetidos " & _
                        "from SubFamilias"
            Else
                sSelect = "select (case when count(*) = count(distinct Marca) then 'N' else 'S' end) AS Repetidos " & _
                  "from Marcas"
            End If

            daEmpresa = New SqlDataAdapter(sSelect, MiConexion)

            taEmpresa = New DataTable
            daEmpresa.Fill(taEmpresa)

            ComprobarCodigosRepetidos = CheckDBNull(taEmpresa.Rows(0).Item("Repetidos"), enumObjectType.StrType) = "S"

        Catch
            ComprobarCodigosRepetidos = False
        End Try

    End Function

    ''' <summary>
    ''' Shows the transfer form modally and returns True only for DialogResult.OK; the form is
    ''' disposed whatever the user chose.
    ''' </summary>
    Private Function TransformarATallasYColores() As Boolean

        Dim fTraspasar As New frmTraspaso

        TransformarATallasYColores = fTraspasar.ShowDialog() = DialogResult.OK
        fTraspasar.Dispose()

    End Function

#End Region

    ''' <summary>
    ''' Both buttons end with Me.Dispose, so this cleanup runs on accept and on cancel: it calls
    ''' SalirForzadoConfiguracionEmpresa(False) and then releases the connection if one was created.
    ''' </summary>
    Private Sub frmConfigurarEmpresaArchivo_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

        SalirForzadoConfiguracionEmpresa(False)
        If MiConexion IsNot Nothing Then MiConexion.Dispose()

    End Sub

    ''' <summary>
    ''' Every key press is passed to Intro with the form as sender.
    ''' </summary>
    Private Sub frmConfigurarEmpresaArchivo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Intro(sender, e)

    End Sub

    Private Sub frmConfigurarEmpresaArchivo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.F8 Then
            ' Only the five code box names match a case in Mostrar_Busquedas; F8 anywhere else
            ' does nothing.
            Mostrar_Busquedas(Me.ActiveControl.Name)
        ElseIf e.KeyCode = Keys.F12 Then
            ' Runs the same handler as clicking Accept, including the save and the dispose.
            btAceptar.PerformClick()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Opens help for the topic set in Load.
            Aplicacion.Help(HelpTopicId)
        End If

    End Sub

    ''' <summary>
    ''' Assigns the help topic, then expects ConectarBD to have created taEmpresa. Without it the
    ''' form closes at once, before any unbound fields, auditing or change tracking are set up.
    ''' </summary>
    Private Sub frmConfigurarEmpresaArchivo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        HelpTopicId = "99900005"

        ConectarBD()
        If taEmpresa Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        RellenarCamposDesligados()

        'Activamos auditoria
        CargarAuditoria()

        AddHandler taEmpresa.ColumnChanged, AddressOf OnColumnChanged

    End Sub

    ''' <summary>
    ''' One handler serves both buttons and picks the branch by upper-cased name. Accept saves when
    ''' a row exists and closes even if the save fails. Cancel asks only when bModificado is set,
    ''' with No as the default, and then closes either way.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelar.Click, btAceptar.Click
        Select Case UCase(sender.name)
            Case UCase("btAceptar")
                If taEmpresa.Rows.Count > 0 Then
                    Try
                        GuardarDatosBD(True)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If

                Me.Dispose()
            Case UCase("BtCancelar")
                If bModificado Then
                    sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        If taEmpresa.Rows.Count > 0 Then
                            Try
                                GuardarDatosBD(True)
                            Catch ex2 As Exception
                                MessageBox.Show(ex2.Message)
                            End Try
                        End If
                    End If
                End If

                Me.Dispose()
        End Select
    End Sub

    Private Sub TextBox1_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.BindingContextChanged, TextBox2.BindingContextChanged, TextBox3.BindingContextChanged, TextBox4.BindingContextChanged, TextBox5.BindingContextChanged, TextBox6.BindingContextChanged, TextBox7.BindingContextChanged, TextBox8.BindingContextChanged, TextBox9.BindingContextChanged, TextBox10.BindingContextChanged, TextBox11.BindingContextChanged, TextBox12.BindingContextChanged, TextBox13.BindingContextChanged, TextBox14.BindingContextChanged, TextBox15.BindingContextChanged, TextBox16.BindingContextChanged, TextBox17.BindingContextChanged, TextBox18.BindingContextChanged, TextBox19.BindingContextChanged, TextBox20.BindingContextChanged, TextBox21.BindingContextChanged, TextBox22.BindingContextChanged, TextBox23.BindingContextChanged, TextBox24.BindingContextChanged, TextBox25.BindingContextChanged, TextBox26.BindingContextChanged, TextBox27.BindingContextChanged, TextBox28.BindingContextChanged, TextBox29.BindingContextChanged, TextBox30.BindingContextChanged, TextBox31.BindingContextChanged, TextBox32.BindingContextChanged, TextBox33.BindingContextChanged, TextBox34.BindingContextChanged, TextBox35.BindingContextChanged, TextBox36.BindingContextChanged, TextBox37.BindingContextChanged, TextBox38.BindingContextChanged, TextBox39.BindingContextChanged, TextBox40.BindingContextChanged, TextBox41.BindingContextChanged, TextBox42.BindingContextChanged, TextBox43.BindingContextChanged, TextBox44.BindingContextChanged, TextBox45.BindingContextChanged, TextBox46.BindingContextChanged, TextBox47.BindingContextChanged, TextBox48.BindingContextChanged, TextBox49.BindingContextChanged, TextBox50.BindingContextChanged, TextBox51.BindingContextChanged, TextBox52.BindingContextChanged, TextBox53.BindingContextChanged, TextBox54.BindingContextChanged, TextBox55.BindingContextChanged, TextBox56.BindingContextChanged, TextBox57.BindingContextChanged, TextBox58.BindingContextChanged, TextBox59.BindingContextChanged, TextBox60.BindingContextChanged, TextBox61.BindingContextChanged, TextBox62.BindingContextChanged
        ' When any of the five code boxes gets its binding, every description box that is empty
        ' beside a filled code box is loaded, not only the one for the sender.
        If sender.name = "TextBox34" Or sender.name = "TextBox36" Or sender.name = "TextBox38" Or sender.name = "TextBox40" Or sender.name = "TextBox42" Then
            If TextBox34.Text <> "" And TextBox35.Text = "" Then
                CargarDescripcionesDetalladas(piLupa34)
            End If
            If TextBox36.Text <> "" And TextBox37.Text = "" Then
                CargarDescripcionesDetalladas(piLupa36)
            End If
            If TextBox38.Text <> "" And TextBox39.Text = "" Then
                CargarDescripcionesDetalladas(piLupa38)
            End If
            If TextBox40.Text <> "" And TextBox41.Text = "" Then
                CargarDescripcionesDetalladas(piLupa40)
            End If
            If TextBox42.Text <> "" And TextBox43.Text = "" Then
                CargarDescripcionesDetalladas(piLupa42)
            End If
        End If
        ' Tag starts as the bound text, matching what Mostrar_Busquedas stores after a lookup.
        sender.tag = sender.text
    End Sub

    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter, TextBox2.Enter, TextBox3.Enter, TextBox4.Enter, TextBox5.Enter, TextBox6.Enter, TextBox7.Enter, TextBox8.Enter, TextBox9.Enter, TextBox10.Enter, TextBox11.Enter, TextBox12.Enter, TextBox13.Enter, TextBox14.Enter, TextBox15.Enter, TextBox16.Enter, TextBox17.Enter, TextBox18.Enter, TextBox19.Enter, TextBox20.Enter, TextBox21.Enter, TextBox22.Enter, TextBox23.Enter, TextBox24.Enter, TextBox25.Enter, TextBox26.Enter, TextBox27.Enter, TextBox28.Enter, TextBox29.Enter, TextBox30.Enter, TextBox31.Enter, TextBox32.Enter, TextBox33.Enter, TextBox34.Enter, TextBox35.Enter, TextBox36.Enter, TextBox37.Enter, TextBox38.Enter, TextBox39.Enter, TextBox40.Enter, TextBox41.Enter, TextBox42.Enter, TextBox43.Enter, TextBox44.Enter, TextBox45.Enter, TextBox46.Enter, TextBox47.Enter, TextBox48.Enter, TextBox49.Enter, TextBox50.Enter, TextBox51.Enter, TextBox52.Enter, TextBox53.Enter, TextBox54.Enter, TextBox55.Enter, TextBox56.Enter, TextBox57.Enter, TextBox58.Enter, TextBox59.Enter, TextBox60.Enter, TextBox61.Enter, TextBox62.Enter
        ' Selecting all the text on entry lets typing replace the whole value.
        sender.selectall()
    End Sub

End Class
