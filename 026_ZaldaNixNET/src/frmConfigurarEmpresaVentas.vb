' Shows the sales settings columns of the Empresa table for editing, then saves them and records
' an audit entry for each changed value. On Load, ConectarBD opens a connection that stays open
' for the form's life, fills taEmpresa, builds its SQL commands and binds the controls.
' RellenarCamposDesligados then sets the radio buttons from PrecioCosteEnMargen, CargarAuditoria
' loads taAuditoria, and only then is OnColumnChanged attached so later edits set bModificado.
' Accept, or Cancel followed by a Yes, calls GuardarDatosBD, which writes audit entries into
' taAuditoria and then updates both tables. Every explicit read and write of the data goes through
' the first row.
Imports System.data.sqlclient
Public Class frmConfigurarEmpresaVentas
    Dim strConnectionString As String
    Private MiConexion As SqlConnection
    Private daEmpresa As SqlDataAdapter
    ''' <summary>
    ''' Holds the Empresa query result. Its first row is the one that is edited, audited and saved.
    ''' </summary>
    Private taEmpresa As DataTable
    Private sSql As String
    Private sStr As String
    Dim bBuscadora As Boolean
    ''' <summary>
    ''' Set only by OnColumnChanged. It drives the Cancel prompt, and it forces the audit loop even
    ''' when the row state is not Modified.
    ''' </summary>
    Dim bModificado As Boolean
    Private daAuditoria As SqlDataAdapter
    ''' <summary>
    ''' Rows of Auditoria with Posicion = 0. Aplicacion.ActualizarAuditoriaEmpresa adds entries
    ''' here, and GuardarDatosBD pushes them through daAuditoria.
    ''' </summary>
    Public taAuditoria As DataTable


    ''' <summary>
    ''' PrecioCosteEnMargen has no binding, so its letter is mapped to a radio button: R, M or S, in
    ''' any case, checks RadioButton2, 3 or 4. Any other value, or an empty table, leaves the radios
    ''' as designed. The function always returns True.
    ''' </summary>
    Private Function RellenarCamposDesligados() As Boolean
        RellenarCamposDesligados = True
        If taEmpresa.Rows.Count > 0 Then
            ' Example: a stored "m" becomes "M" and checks RadioButton3. Its CheckedChanged
            ' handler then writes "M" back, before OnColumnChanged is attached, so bModificado
            ' stays False.
            Select Case UCase(taEmpresa.Rows(0)("PrecioCosteEnMargen").ToString)
                Case "R"
                    RadioButton2.Checked = True
                Case "M"
                    RadioButton3.Checked = True
                Case "S"
                    RadioButton4.Checked = True
            End Select

        End If
    End Function

    ''' <summary>
    ''' Returns True only if the connection, fill, command building and bindings all succeed. Any
    ''' exception shows a message and returns False, and Load then closes the form.
    ''' </summary>
    Private Function ConectarBD() As Boolean
        ConectarBD = False
        strConnectionString = Aplicacion.ObtenerConnectionStringConfiguracionEmpresa()
        Try
            MiConexion = New SqlConnection
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()
            ' Every column bound in RellenarDataBindings, plus PrecioCosteEnMargen, must appear
            ' here. SqlCommandBuilder also needs a key column among the selected ones to generate
            ' the update command, or GetUpdateCommand throws and the form closes.
            sSql = "SELECT NumeroDeEmpresa, " & _
                "DecimalesCantidad, DecimalesPrecio, DecimalesImporte, ReutilizarDocumentosEliminados, DescripcionTecnicaAlbaran, " & _
                "DescripcionTecnicaFactura, AlmacenPorLinea, SaltoDeLineaAutomaticoEnVentas, TratarFinanciacion, MesesCaducidadPresupuesto, " & _
                "ImporteMinPortes, NoCargarPortesProxEnvios, FactorClaveRiesgo, " & _
                "BloqueoRiesgo, MargenMinimo, BloqueoMargen, MostrarSerieDocumento, NPedidoDoc, ImprimirPedidoCliente, PedirConfirmacionImprimirPedidoCliente, ImprimirAlbaranCliente, PedirConfirmacionImprimirAlbaranCliente, " & _
                "PedirConfirmacionImprimirFacturaCliente, PedirConfirmacionImprimirAlbaranTraspaso, PedirConfirmacionImprimirPresupuesto, " & _
                "PedirConfirmacionImprimirProforma, PedirConfirmacionImprimirPlantilla, ImprimirEtiquetasEnvioEnAlbaranCliente, " & _
                "PresentacionPreliminarEtiquetasEnvioEnAlbaranCliente, ImprimirEtiquetasEnvioEnFacturaCliente," & _
                "PresentacionPreliminarEtiquetasEnvioEnFacturaCliente, " & _
                "AutonumeracionRecibos, UltimoNumeroReciboCliente, ImporteReciboMinimo, BaseComisionConImpuestos, PrecioCosteEnMargen, " & _
                "ObtenerTemporadaSegunFechaEnEstadisticaVentas, ImprimirConversionDirecta " & _
                "FROM " & " Empresa "
            daEmpresa = New SqlDataAdapter(sSql, MiConexion)
            taEmpresa = New DataTable
            daEmpresa.Fill(taEmpresa)
            ' FillSchema adds column metadata such as MaxLength and key information. The text box
            ' length limits in RellenarDataBindings use it.
            daEmpresa.FillSchema(taEmpresa, SchemaType.Mapped)

            ' The builder generates the update, insert and delete SQL from the select above. These
            ' commands are created once and reused by GuardarDatosBD.
            Dim cmdBuilder As New SqlCommandBuilder(daEmpresa)
            daEmpresa.UpdateCommand = cmdBuilder.GetUpdateCommand

            daEmpresa.InsertCommand = cmdBuilder.GetInsertCommand
            daEmpresa.DeleteCommand = cmdBuilder.GetDeleteCommand

            ' Bindings are added only after the table is filled, so the controls show the first
            ' row straight away.
            ConectarBD = RellenarDataBindings()
        Catch ex As Exception
            MsgBox("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Stops at the first binding that throws and returns False, leaving the bindings already added
    ''' in place.
    ''' </summary>
    Private Function RellenarDataBindings() As Boolean
        RellenarDataBindings = True
        Try
            NumericUpDown1.DataBindings.Add("text", taEmpresa, "DecimalesCantidad")
            ' Decimal-place counts for quantity, price and amount are capped at 7 by the spinners.
            NumericUpDown1.Maximum = 7
            NumericUpDown2.DataBindings.Add("text", taEmpresa, "DecimalesPrecio")
            NumericUpDown2.Maximum = 7

            NumericUpDown3.DataBindings.Add("text", taEmpresa, "DecimalesImporte")
            NumericUpDown3.Maximum = 7

            CheckBox1.DataBindings.Add("checked", taEmpresa, "ReutilizarDocumentosEliminados")
            CheckBox2.DataBindings.Add("checked", taEmpresa, "DescripcionTecnicaFactura")
            CheckBox3.DataBindings.Add("checked", taEmpresa, "DescripcionTecnicaAlbaran")
            CheckBox4.DataBindings.Add("checked", taEmpresa, "SaltoDeLineaAutomaticoEnVentas")
            CheckBox5.DataBindings.Add("checked", taEmpresa, "AlmacenPorLinea")
            CheckBox6.DataBindings.Add("checked", taEmpresa, "TratarFinanciacion")
            NumericUpDown4.DataBindings.Add("text", taEmpresa, "MesesCaducidadPresupuesto")
            NumericUpDown4.Maximum = 12
            
            TextBox1.DataBindings.Add("text", taEmpresa, "ImporteMinPortes")
            ' DataColumn.MaxLength is -1 for non-string columns, so only string-typed columns give
            ' the text box a length cap.
            If taEmpresa.Columns("ImporteMinPortes").MaxLength > -1 Then
                TextBox1.MaxLength = taEmpresa.Columns("ImporteMinPortes").MaxLength
            End If

            CheckBox7.DataBindings.Add("checked", taEmpresa, "NoCargarPortesProxEnvios")
            TextBox2.DataBindings.Add("text", taEmpresa, "FactorClaveRiesgo")
            If taEmpresa.Columns("FactorClaveRiesgo").MaxLength > -1 Then
                TextBox2.MaxLength = taEmpresa.Columns("FactorClaveRiesgo").MaxLength
            End If

            CheckBox8.DataBindings.Add("checked", taEmpresa, "BloqueoRiesgo")
            TextBox3.DataBindings.Add("text", taEmpresa, "MargenMinimo")
            If taEmpresa.Columns("MargenMinimo").MaxLength > -1 Then
                TextBox3.MaxLength = taEmpresa.Columns("MargenMinimo").MaxLength
            End If

            CheckBox9.DataBindings.Add("checked", taEmpresa, "BloqueoMargen")
            CheckBox10.DataBindings.Add("checked", taEmpresa, "MostrarSerieDocumento")
            CheckBox11.DataBindings.Add("checked", taEmpresa, "NPedidoDoc")
            CheckBox12.DataBindings.Add("checked", taEmpresa, "ImprimirPedidoCliente")
            CheckBox13.DataBindings.Add("checked", taEmpresa, "PedirConfirmacionImprimirPedidoCliente")
            CheckBox14.DataBindings.Add("checked", taEmpresa, "ImprimirAlbaranCliente")
            CheckBox15.DataBindings.Add("checked", taEmpresa, "PedirConfirmacionImprimirAlbaranCliente")
            CheckBox16.DataBindings.Add("checked", taEmpresa, "PedirConfirmacionImprimirFacturaCliente")
            CheckBox17.DataBindings.Add("checked", taEmpresa, "PedirConfirmacionImprimirAlbaranTraspaso")
            CheckBox18.DataBindings.Add("checked", taEmpresa, "PedirConfirmacionImprimirPresupuesto")
            CheckBox19.DataBindings.Add("checked", taEmpresa, "PedirConfirmacionImprimirProforma")
            CheckBox20.DataBindings.Add("checked", taEmpresa, "PedirConfirmacionImprimirPlantilla")
            CheckBox21.DataBindings.Add("checked", taEmpresa, "ImprimirEtiquetasEnvioEnAlbaranCliente")
            CheckBox22.DataBindings.Add("checked", taEmpresa, "PresentacionPreliminarEtiquetasEnvioEnAlbaranCliente")
            CheckBox23.DataBindings.Add("checked", taEmpresa, "ImprimirEtiquetasEnvioEnFacturaCliente")
            CheckBox24.DataBindings.Add("checked", taEmpresa, "PresentacionPreliminarEtiquetasEnvioEnFacturaCliente")
            CheckBox25.DataBindings.Add("checked", taEmpresa, "AutonumeracionRecibos")
            CheckBox28.DataBindings.Add("checked", taEmpresa, "ImprimirConversionDirecta")

            NumericUpDown5.DataBindings.Add("text", taEmpresa, "UltimoNumeroReciboCliente")
            ' The last customer receipt number can be edited up to 999999.
            NumericUpDown5.Maximum = 999999
            TextBox4.DataBindings.Add("text", taEmpresa, "ImporteReciboMinimo")
            If taEmpresa.Columns("ImporteReciboMinimo").MaxLength > -1 Then
                TextBox4.MaxLength = taEmpresa.Columns("ImporteReciboMinimo").MaxLength
            End If

            CheckBox26.DataBindings.Add("checked", taEmpresa, "BaseComisionConImpuestos")
            ' This is the only binding that passes formattingEnabled = True. Its value therefore
            ' goes through the binding's type conversion and null handling, not a direct
            ' assignment.
            CheckBox27.DataBindings.Add("checked", taEmpresa, "ObtenerTemporadaSegunFechaEnEstadisticaVentas", True)
        Catch ex As Exception
            RellenarDataBindings = False
            MsgBox("Error rellenando DataBindings : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Runs for any column change after Load attaches it, whether a bound control pushes an edit or
    ''' a radio button writes its letter.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As DataColumnChangeEventArgs)
        bModificado = True
    End Sub

    ''' <summary>
    ''' Uses the connection opened by ConectarBD, so it must run after it. Errors are swallowed and
    ''' return False, and Load does not check the result.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean
        Try
            Dim CmdBuilder As SqlCommandBuilder
            Dim sSql As String
            sSql = "select * from Auditoria where Posicion = 0"
            daAuditoria = New SqlDataAdapter(sSql, MiConexion)
            taAuditoria = New DataTable
            daAuditoria.Fill(taAuditoria)
            CmdBuilder = New SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = CmdBuilder.GetUpdateCommand
            daAuditoria.InsertCommand = CmdBuilder.GetInsertCommand
            daAuditoria.DeleteCommand = CmdBuilder.GetDeleteCommand

            CargarAuditoria = True
        Catch ex As Exception
            CargarAuditoria = False
        End Try
    End Function
    ''' <summary>
    ''' Compares each column's original value with its edited value as strings and records a
    ''' "VENTAS: &lt;column&gt;" entry with the new value, action "M" and area "EMPRESA". It then
    ''' commits the edit and updates Empresa, then Auditoria. On failure it shows the error and
    ''' returns False.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean
        Try
            If taEmpresa.Rows(0).RowState = DataRowState.Modified Or bModificado = True Then
                For i As Integer = 0 To taEmpresa.Columns.Count - 1 Step 1
                    ' A failure on one column, for example a missing Original version, is ignored
                    ' so the remaining columns are still audited.
                    Try
                        ' Wrapping both sides in quotes matches whole names only. "Logo" gives
                        ' InStr("'LOGO'", "'LOGO'") = 1 and is skipped, while "DecimalesPrecio"
                        ' gives 0 and is audited.
                        If InStr(UCase("'Logo'"), UCase("'" & taEmpresa.Columns(i).ColumnName & "'")) = 0 Then
                            ' A Proposed version exists while a bound control's edit is still
                            ' open, and it holds the new value. Otherwise the Current version
                            ' holds it.
                            If taEmpresa.Rows(0).HasVersion(DataRowVersion.Proposed) Then
                                If Aplicacion.CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Original), Aplicacion.enumObjectType.StrType) <> Aplicacion.CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Proposed), Aplicacion.enumObjectType.StrType) Then
                                    Aplicacion.ActualizarAuditoriaEmpresa(taAuditoria, "VENTAS: " & taEmpresa.Columns(i).ColumnName, Aplicacion.CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Proposed), Aplicacion.enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            Else
                                If taEmpresa.Rows(0).HasVersion(DataRowVersion.Current) AndAlso Aplicacion.CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Original), Aplicacion.enumObjectType.StrType) <> Aplicacion.CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Current), Aplicacion.enumObjectType.StrType) Then
                                    Aplicacion.ActualizarAuditoriaEmpresa(taAuditoria, "VENTAS: " & taEmpresa.Columns(i).ColumnName, Aplicacion.CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Current), Aplicacion.enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            End If
                        End If
                    Catch
                    End Try
                Next
            End If
            ' EndEdit comes after the loop because the loop reads the Proposed version. It must
            ' come before Update so the adapter sees the committed values.
            taEmpresa.Rows(0).EndEdit()
            ' The two updates run without a shared transaction. If the Empresa update throws, the
            ' audit rows are not saved.
            daEmpresa.Update(taEmpresa)
            daAuditoria.Update(taAuditoria)
            GuardarDatosBD = True

        Catch ex As Exception
            GuardarDatosBD = False
            MsgBox("Error guardando los datos: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' Both buttons end with Dispose, so this handler is where the connection opened in ConectarBD
    ''' is released.
    ''' </summary>
    Private Sub frmConfigurarEmpresaVentas_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If Not MiConexion Is Nothing Then MiConexion.Dispose()
        Aplicacion.SalirForzadoConfiguracionEmpresa(False)
    End Sub

    Private Sub frmConfigurarEmpresVentas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Aplicacion.Intro(sender, e)
    End Sub


    ''' <summary>
    ''' F12 goes through btAceptar's click, so it saves in the same way. F1 opens help for the topic
    ''' set in Load.
    ''' </summary>
    Private Sub frmConfigurarEmpresaVentas_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F12 Then
            btAceptar.PerformClick()

        ElseIf e.KeyCode = Keys.F1 Then
            Aplicacion.Help(Aplicacion.HelpTopicId)
        End If
    End Sub

    Private Sub frmConfigurarEmpresaVentas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Aplicacion.HelpTopicId = "99900005"
        ' When loading fails, the form closes before the ColumnChanged handler is attached.
        If Not ConectarBD() Then
            Me.Close()
            Exit Sub
        End If
        RellenarCamposDesligados()
        CargarAuditoria()
        ' Attached last so values written while loading, such as the radio button letter, do not
        ' set bModificado.
        AddHandler taEmpresa.ColumnChanged, AddressOf OnColumnChanged
    End Sub

    ''' <summary>
    ''' One handler serves both buttons and picks the case by comparing the control's Name without
    ''' regard to case. Accept saves whenever a row exists and closes even if saving failed. Cancel
    ''' asks only when bModificado is set, with No as the default, and otherwise closes without
    ''' writing.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelar.Click, btAceptar.Click

        Select Case UCase(sender.name)
            Case UCase("btAceptar")
                If taEmpresa.Rows.Count > 0 Then
                    Try
                        GuardarDatosBD()
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
                Me.Dispose()
            Case UCase("btCancelar")
                If bModificado Then
                    sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        If taEmpresa.Rows.Count > 0 Then
                            Try
                                GuardarDatosBD()
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                        End If
                    End If
                End If
                Me.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Keeps a copy of the displayed text in Tag when the binding context is set and when the box
    ''' loses focus.
    ''' </summary>
    Private Sub TextBox1_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.BindingContextChanged, TextBox2.BindingContextChanged, TextBox3.BindingContextChanged, TextBox4.BindingContextChanged
        sender.tag = sender.text
    End Sub

    ''' <summary>
    ''' Selecting all on entry lets typing replace the whole value.
    ''' </summary>
    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter, TextBox2.Enter, TextBox3.Enter, TextBox4.Enter
        sender.selectall()
    End Sub

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus, TextBox2.LostFocus, TextBox3.LostFocus, TextBox4.LostFocus
        sender.tag = sender.text
    End Sub

    ''' <summary>
    ''' Selects as many characters as the current value has. For example, a value of 2 selects one
    ''' character. NumericUpDown5 is not handled here.
    ''' </summary>
    Private Sub NumericUpDown1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown4.Enter, NumericUpDown3.Enter, NumericUpDown2.Enter, NumericUpDown1.Enter
        sender.Select(0, Len(sender.Value.ToString))
    End Sub

    ''' <summary>
    ''' CheckedChanged can fire before Load fills the table, which is why the table is tested for
    ''' Nothing. RadioButton1 has no letter, so checking it leaves the stored value unchanged.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton4.CheckedChanged
        If Not taEmpresa Is Nothing AndAlso taEmpresa.Rows.Count > 0 Then
            If RadioButton2.Checked Then taEmpresa.Rows(0)("PrecioCosteEnMargen") = "R"
            If RadioButton3.Checked Then taEmpresa.Rows(0)("PrecioCosteEnMargen") = "M"
            If RadioButton4.Checked Then taEmpresa.Rows(0)("PrecioCosteEnMargen") = "S"
        End If
    End Sub

End Class
