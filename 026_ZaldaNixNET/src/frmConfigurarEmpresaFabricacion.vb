''' <summary>
''' A Windows form for editing the manufacturing settings stored in the Empresa table: the
''' finished-goods and raw-material warehouse codes, the last manufacturing order number and several
''' requirement-calculation flags. On load, ConectarBD opens one connection, fills taEmpresa, binds
''' its first row to the controls and sets the radio buttons by hand, then CargarAuditoria loads the
''' Auditoria table on the same connection. Warehouse code boxes are checked against Almacenes when
''' they lose focus or a search picks a value, with each name shown beside its box. The flags
''' bNoModificado, bBuscadora and bModificado keep loading and searching from counting as user edits
''' or validations. Accept (or Cancel after confirming) runs GuardarDatosBD, and the form disposes
''' itself only after a successful save or a plain cancel.
''' </summary>
Public Class frmConfigurarEmpresaFabricacion
    '   Strings de conexión
    Private strConnectionString As String
    '   Objetos de conexión
    Private MiConexion As SqlClient.SqlConnection

    ''' <summary>
    ''' Adapter and table for the Empresa settings; every later read or write uses only the first
    ''' row, Rows(0).
    ''' </summary>
    Private daEmpresa As SqlClient.SqlDataAdapter
    Private taEmpresa As DataTable
    ''' <summary>
    ''' Shared SQL text, overwritten by each query this form builds.
    ''' </summary>
    Private sSql As String

    Private sStr As String
    ''' <summary>
    ''' True while a search dialog is open, so LostFocus skips validating the code boxes that lose
    ''' focus to it.
    ''' </summary>
    Private bBuscadora As Boolean
    ''' <summary>
    ''' Set by column or radio changes made after loading; Cancel asks whether to save only when
    ''' this is True.
    ''' </summary>
    Private bModificado As Boolean
    ''' <summary>
    ''' True while loading, so change handlers fired by filling the controls do not set bModificado.
    ''' </summary>
    Private bNoModificado As Boolean

    Private daAuditoria As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Public, so rows changed here from outside are also written when the form saves.
    ''' </summary>
    Public taAuditoria As DataTable

    ''' <summary>
    ''' Returns the result of binding the controls, or False if the connection, query or command
    ''' building failed, with a message shown. If Open fails, taEmpresa stays Nothing, which the
    ''' Load handler checks.
    ''' </summary>
    Private Function ConectarBD() As Boolean
        Dim bToReturn As Boolean = False

        bNoModificado = True

        '   Creamos las conexiones a las base de datos
        strConnectionString = ObtenerConnectionStringConfiguracionEmpresa()

        ' The adapter keeps MiConexion open for the life of the form; it is disposed only in the
        ' Disposed handler.
        Try
            '   Abrimos la conexión con la base de datos 
            MiConexion = New SqlClient.SqlConnection()
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()

            sSql = "SELECT NumeroDeEmpresa, AlmacenAcabado, AlmacenMP, AlmacenesAlternativosMateriaPrima , UltimoNumeroOrdenFabricacion, " _
                & "DisponibleFabricacionSoloSRyRS, CalculoNecesidadesModoExtendido, CalculoNecesidadesExpandirAutomatico, " _
                & "CalculoNecesidadesStockTodosAlmacenes  " _
                & "FROM Empresa "
            ' The command builder derives Update, Insert and Delete from this SELECT, so saving
            ' writes only these columns. It needs a key or unique column in the result, or the Get
            ' calls below throw into the Catch.
            daEmpresa = New SqlClient.SqlDataAdapter(sSql, MiConexion)

            taEmpresa = New DataTable
            daEmpresa.Fill(taEmpresa)
            '   Construimos automaticamente los comandos Update, Delete e Insert.
            Dim MiCommandBuilder As New SqlClient.SqlCommandBuilder(daEmpresa)
            daEmpresa.UpdateCommand = MiCommandBuilder.GetUpdateCommand()
            daEmpresa.InsertCommand = MiCommandBuilder.GetInsertCommand()
            daEmpresa.DeleteCommand = MiCommandBuilder.GetDeleteCommand()

            bToReturn = RellenarDataBindings()
            RellenarCamposDesligados()

            ' Cleared only on success; after a failure, change handlers never mark the form as
            ' modified.
            bNoModificado = False

        Catch ex As Exception
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " _
                    & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bToReturn

    End Function

    ''' <summary>
    ''' Binds the controls to taEmpresa's current row, returning False with a warning if any binding
    ''' cannot be added.
    ''' </summary>
    Private Function RellenarDataBindings() As Boolean
        Dim bToReturn As Boolean = True
        Dim bW As Binding

        Try

            ' OnValidation writes the text back to the row only when the box is validated, usually
            ' on leaving it.
            bW = New Binding("Text", taEmpresa, "AlmacenAcabado", False, _
                             DataSourceUpdateMode.OnValidation, "")
            TextBox1.DataBindings.Add(BindingPersonalizado(bW, taEmpresa.Columns("AlmacenAcabado").DataType))

            bW = New Binding("Text", taEmpresa, "AlmacenMP", False, _
                             DataSourceUpdateMode.OnValidation, "")
            TextBox3.DataBindings.Add(BindingPersonalizado(bW, taEmpresa.Columns("AlmacenMP").DataType))


            NumericUpDown2.DataBindings.Add("text", taEmpresa, "UltimoNumeroOrdenFabricacion")

            ' The True argument turns formatting on, so a DBNull flag is shown through the
            ' binding's null handling instead of throwing.
            CheckBox1.DataBindings.Add("checked", taEmpresa, "AlmacenesAlternativosMateriaPrima", True)
            CheckBox5.DataBindings.Add("checked", taEmpresa, "CalculoNecesidadesModoExtendido", True)
            CheckBox6.DataBindings.Add("checked", taEmpresa, "CalculoNecesidadesExpandirAutomatico", True)
            CheckBox7.DataBindings.Add("checked", taEmpresa, "CalculoNecesidadesStockTodosAlmacenes", True)


        Catch ex As Exception
            bToReturn = False
            MsgBox("Error rellenando DataBindings : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return bToReturn

    End Function

    ''' <summary>
    ''' Fills what the bindings do not cover: the two warehouse names and the radio pair that stands
    ''' for one bit column. An empty table leaves them unchanged.
    ''' </summary>
    Private Function RellenarCamposDesligados() As Boolean
        Dim bToReturn As Boolean = True

        If taEmpresa.Rows.Count > 0 Then
            CargarDescripcionesDetalladas(piLupa1, False, False)
            CargarDescripcionesDetalladas(piLupa3, False, False)

            ' A stored True (1) selects RadioButton5 and False or null selects RadioButton4, the
            ' same mapping GuardarDatosBD writes back.
            If CBool(CheckDBNull(taEmpresa.Rows(0)("DisponibleFabricacionSoloSRyRS"), enumObjectType.BoolType)) Then
                RadioButton5.Checked = True
                RadioButton4.Checked = False
            Else
                RadioButton4.Checked = True
                RadioButton5.Checked = False
            End If

        End If

        Return bToReturn

    End Function

    ''' <summary>
    ''' Adds the Long conversion handlers only to columns whose type name, without "System.",
    ''' matches DbType Int16, Int32 or Int64. Other types, or a column lookup that throws, return
    ''' the binding unchanged.
    ''' </summary>
    Private Function BindingPersonalizado(ByVal mybinding As Binding, ByVal iTipo As Type) As Binding
        Try
            Dim sAux As String
            Dim sColumnName As String
            sColumnName = mybinding.BindingMemberInfo.BindingField.ToString()
            sAux = taEmpresa.Columns(sColumnName).DataType.ToString()
            'System.Int32, string, date, etc en lugar de Integer, varchar
            sAux = Replace(sAux, "System.", "")
            Select Case sAux
                Case DbType.Int16.ToString, DbType.Int32.ToString, DbType.Int64.ToString
                    AddHandler mybinding.Format, AddressOf LongToString
                    AddHandler mybinding.Parse, AddressOf StringToLong
            End Select
        Catch ex As Exception
            'este catch no hace nada
        End Try
        Return mybinding
    End Function

    ''' <summary>
    ''' Format handler: a stored 0 or a value CLng cannot convert is shown as an empty box, for
    ''' example 0 becomes "" and 12 becomes "12".
    ''' </summary>
    Private Sub LongToString(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        Try
            cevent.Value = CLng(cevent.Value).ToString
            If cevent.Value = "0" Then cevent.Value = ""
        Catch
            cevent.Value = ""
        End Try
    End Sub

    ''' <summary>
    ''' Parse handler: text that does not convert is stored as 0, so an empty box saves 0 and
    ''' round-trips to an empty box again.
    ''' </summary>
    Private Sub StringToLong(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        Try
            cevent.Value = CLng(cevent.Value.ToString)
        Catch
            cevent.Value = 0
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the warehouse name for the code box that matches the given search icon, doubling
    ''' single quotes in the typed code. sRes starts empty, so an unknown sender or a failed lookup
    ''' returns "".
    ''' </summary>
    Private Function BuscarValor(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False) As String
        Dim sToReturn As String
        Dim sRes As String

        sRes = ""
        sToReturn = ""
        Try
            Select Case UCase(sender.name)
                Case UCase("piLupa1")
                    sSql = "SELECT TOP 1 CodigoDeAlmacen,NombreDelAlmacen FROM Almacenes WHERE CodigoDeAlmacen = '" & Replace(TextBox1.Text, "'", "''") & "'"
                    ObtenerDatos(MiConexion, sSql, "NombreDelAlmacen", sRes, bEncontrado)
                Case UCase("piLupa3")
                    sSql = "SELECT TOP 1 CodigoDeAlmacen,NombreDelAlmacen FROM Almacenes WHERE CodigoDeAlmacen = '" & Replace(TextBox3.Text, "'", "''") & "'"
                    ObtenerDatos(MiConexion, sSql, "NombreDelAlmacen", sRes, bEncontrado)
                Case Else
                    'nada
            End Select
            sToReturn = sRes
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Buscar valor")
        End Try
        Return sToReturn
    End Function

    ''' <summary>
    ''' Writes the looked-up name into the description box next to the matching code box. With
    ''' bBorrarDescripcion True, it clears the description and reports not found without querying.
    ''' </summary>
    Private Sub CargarDescripcionesDetalladas(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False, Optional ByVal bBorrarDescripcion As Boolean = False)
        Dim sRes As String
        sRes = ""
        Try
            If Not bBorrarDescripcion Then
                sRes = BuscarValor(sender, bEncontrado)
            Else
                bEncontrado = False
            End If

            Select Case UCase(sender.name)
                Case UCase("piLupa1")
                    TextBox2.Text = sRes
                Case UCase("piLupa3")
                    TextBox4.Text = sRes
            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Descripciones detalladas")
        End Try
    End Sub

    ''' <summary>
    ''' Attached only after loading ends, so edits made by the bindings while the form is shown
    ''' count as changes.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As DataColumnChangeEventArgs)
        If Not bNoModificado Then
            bModificado = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the search list for a warehouse box, chosen by the box's name or its icon's name, so
    ''' F8 and the icon click share this path. An empty return, as when nothing is chosen, leaves
    ''' the box unchanged.
    ''' </summary>
    Private Function Mostrar_Busquedas(ByVal sNombreLupa As String) As Boolean

        Dim sql, strDevuelto As String

        bBuscadora = True

        Try
            Select Case UCase(sNombreLupa)
                Case UCase("TextBox1"), UCase("piLupa1")
                    sql = "SELECT CodigoDeAlmacen as [Almacén], NombreDelAlmacen as Nombre FROM Almacenes "
                    strDevuelto = Buscadora(sql, "Almacén", Servidor, BaseDatos, Usuario, Password, False, "", "Almacenes")
                    If strDevuelto <> "" Then
                        TextBox1.Text = strDevuelto
                        CargarDescripcionesDetalladas(piLupa1, False, False)
                        ' Setting Tag to the new code makes the later LostFocus see no change and
                        ' skip a second lookup.
                        TextBox1.Tag = TextBox1.Text
                        ' Entering then leaving the code box validates it, which is when its
                        ' OnValidation binding copies the picked code into the row.
                        TextBox1.Focus()
                        TextBox2.Focus()
                    End If
                Case UCase("TextBox3"), UCase("piLupa3")
                    sql = "SELECT CodigoDeAlmacen as [Almacén], NombreDelAlmacen as Nombre FROM Almacenes "
                    strDevuelto = Buscadora(sql, "Almacén", Servidor, BaseDatos, Usuario, Password, False, "", "Almacenes")
                    If strDevuelto <> "" Then
                        TextBox3.Text = strDevuelto
                        CargarDescripcionesDetalladas(piLupa3, False, False)
                        TextBox3.Tag = TextBox3.Text
                        TextBox3.Focus()
                        TextBox4.Focus()
                    End If
                Case Else
                    'nada
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "No se ha podido lanzar la lista")
        End Try
        bBuscadora = False

    End Function

    ''' <summary>
    ''' Expects at least one Empresa row; both callers check Rows.Count first.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean
        Dim sCdoNumero, sAux As String
        Try
            ' The duplicate check on the order number runs only when the row or the radio buttons
            ' changed and the order number differs from the stored one. An order number that already
            ' exists in OrdenesFabricacion cancels the whole save, so neither Empresa nor Auditoria
            ' is written.
            If (taEmpresa.Rows(0).RowState = DataRowState.Modified Or bModificado) AndAlso (IsDBNull(taEmpresa.Rows(0)("UltimoNumeroOrdenFabricacion", DataRowVersion.Original)) OrElse CLng(taEmpresa.Rows(0)("UltimoNumeroOrdenFabricacion", DataRowVersion.Original)) <> CLng(NumericUpDown2.Value)) Then

                'comprobaciones de datos correctos antes de guardar
                Dim lNumeroOrdenModificado As Long = 0
                ' Example: stored number 120 changed to 125 looks up 125; any existing order with
                ' that number returns a positive value and stops the save.
                sCdoNumero = "SELECT NumeroOF FROM OrdenesFabricacion WHERE NumeroOF= " & DataLng(NumericUpDown2.Value)
                lNumeroOrdenModificado = CLng(EjecutarScalar(MiConexion, sCdoNumero, ""))
                If lNumeroOrdenModificado > 0 Then
                    sAux = "Número de orden ya existente. Debe seleccionar un número de orden que no exista."
                    MsgBox(sAux, MsgBoxStyle.Information, "Aviso")
                    Return False
                End If

            End If
            ' RadioButton4 checked stores 0 and RadioButton5 stores 1.
            taEmpresa.Rows(0)("DisponibleFabricacionSoloSRyRS") = IIf(RadioButton4.Checked, 0, 1)
            ' Commits any values the bound controls left pending on the row, so Update sees it as
            ' modified.
            taEmpresa.Rows(0).EndEdit()
            ' Empresa is written before Auditoria, so if the Auditoria update throws, the Empresa
            ' changes are already saved.
            daEmpresa.Update(taEmpresa)

            ' Any exception from either Update is shown to the user and reported as False, which
            ' keeps the dialog open.
            daAuditoria.Update(taAuditoria)

            Return True
        Catch ex As Exception
            MsgBox("Error guardando los datos: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the Auditoria rows with Posicion 0 and builds their commands. On any failure it
    ''' returns False and leaves daAuditoria as it was, which the caller does not check.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean
        Dim bToReturn As Boolean
        Try
            Dim sSql As String = "select * from Auditoria where Posicion = 0"
            daAuditoria = New SqlClient.SqlDataAdapter(sSql, MiConexion)
            taAuditoria = New DataTable
            daAuditoria.Fill(taAuditoria)
            'Construimos automaticamente los comandos Update, Delete e Insert.
            Dim MiCommandBuilder As New SqlClient.SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = MiCommandBuilder.GetUpdateCommand()
            daAuditoria.InsertCommand = MiCommandBuilder.GetInsertCommand()
            daAuditoria.DeleteCommand = MiCommandBuilder.GetDeleteCommand()
            bToReturn = True
        Catch ex As Exception
            bToReturn = False
        End Try
        Return bToReturn
    End Function

    ''' <summary>
    ''' Handles both buttons; names are compared in upper case, so their capitalisation does not
    ''' matter. Accept closes only after a successful save, so an empty table or a failed save keeps
    ''' the form open.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object,
                              ByVal e As System.EventArgs) Handles btCancelar.Click, btAceptar.Click
        Dim bSalir As Boolean = False
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                If taEmpresa.Rows.Count > 0 Then
                    Try
                        bSalir = GuardarDatosBD()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
                If (bSalir) Then
                    Me.Dispose()
                End If
            Case UCase("BtCancelar")
                ' Cancel closes by default; only a Yes answer to the change prompt followed by a
                ' failed save keeps the form open.
                bSalir = True
                If bModificado Then
                    sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    If (MsgBox(sStr, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes) Then
                        If taEmpresa.Rows.Count > 0 Then
                            Try
                                bSalir = GuardarDatosBD()
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                        End If
                    End If
                End If
                If (bSalir) Then
                    Me.Dispose()
                End If
        End Select
    End Sub

    Private Sub piLupa1_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                Handles piLupa1.Click, piLupa3.Click
        Mostrar_Busquedas(sender.Name)
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged, RadioButton5.CheckedChanged
        If Not bNoModificado Then
            bModificado = True
        End If
    End Sub

    ''' <summary>
    ''' Runs after either button disposes the form, releasing the shared connection.
    ''' </summary>
    Private Sub frmConfigurarEmpresaFabricacion_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If MiConexion IsNot Nothing Then MiConexion.Dispose()
        SalirForzadoConfiguracionEmpresa(False)
    End Sub

    Private Sub frmConfigurarEmpresaFabricacion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Intro(sender, e)
    End Sub

    Private Sub frmConfigurarEmpresaFabricacion_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' F8 uses the focused control's name, so it opens a list only when TextBox1 or TextBox3
        ' has focus.
        If e.KeyCode = Keys.F8 Then
            Mostrar_Busquedas(ActiveControl.Name)
        ElseIf e.KeyCode = Keys.F12 Then
            btAceptar.PerformClick()
        ElseIf e.KeyCode = Keys.F1 Then
            Aplicacion.Help(HelpTopicId)
        End If
    End Sub

    Private Sub frmConfigurarEmpresaFabricacion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set before any F1 press can use it.
        HelpTopicId = "99900005"

        ConectarBD()
        ' Nothing means the connection failed before the table was created; a failed fill leaves
        ' an empty table and the form stays open.
        If taEmpresa Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        RellenarCamposDesligados()
        CargarAuditoria()

        AddHandler taEmpresa.ColumnChanged, AddressOf OnColumnChanged

    End Sub

    ''' <summary>
    ''' Runs when the code boxes receive their binding context, showing missing warehouse names.
    ''' Storing the current text in Tag sets the baseline that LostFocus compares against.
    ''' </summary>
    Private Sub TextBox1_BindingContextChanged(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) _
                Handles TextBox1.BindingContextChanged, TextBox3.BindingContextChanged
        If sender.name = "TextBox1" Or sender.name = "TextBox3" Then
            If TextBox1.Text <> "" And TextBox2.Text = "" Then CargarDescripcionesDetalladas(piLupa1)
            If TextBox3.Text <> "" And TextBox4.Text = "" Then CargarDescripcionesDetalladas(piLupa3)
        End If
        sender.tag = sender.text
    End Sub

    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter, TextBox3.Enter
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Validates a code box only when its text differs from the value saved in Tag. An emptied box
    ''' clears its description without a message. An unknown code such as X9 shows "Almacén X9 no
    ''' existe.", returns focus to the box and clears it.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus, TextBox3.LostFocus

        Dim bEncontrado As Boolean
        Dim sCampoEncontrado As String = ""

        If bBuscadora Then Exit Sub

        If sender.text = sender.tag Then Exit Sub

        Dim bCorrecto As Boolean
        Select Case UCase(sender.name)
            Case UCase("textbox1"), UCase("textbox3") : bCorrecto = True
            Case Else : bCorrecto = False
        End Select

        If bCorrecto Then
            'Comprueba si el texto está vacío
            bCorrecto = (sender.text = "")

            Select Case UCase(sender.name)
                Case UCase("textbox1") : sCampoEncontrado = "Almacén" : CargarDescripcionesDetalladas(piLupa1, bEncontrado, bCorrecto)
                Case UCase("textbox3") : sCampoEncontrado = "Almacén" : CargarDescripcionesDetalladas(piLupa3, bEncontrado, bCorrecto)
            End Select

            If Not bEncontrado Then
                If sender.Text <> "" Then
                    sStr = sCampoEncontrado & Space(1) & sender.Text & " no existe."
                    MsgBox(sStr, MsgBoxStyle.Critical, Text)
                    sender.Focus()
                End If
                sender.Text = ""
            End If
            ' Records the accepted or cleared value so the next focus loss does not recheck it.
            sender.tag = sender.text
        End If
    End Sub

End Class
