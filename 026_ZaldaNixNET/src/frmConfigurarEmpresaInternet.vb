' Shows and saves a company's internet settings: one Empresa row bound to text boxes, and a grid
' of online-store rows from EmpresaTiendaOnLine. Load calls ConectarBD, which opens the one
' connection that every query here reuses, then CargarAuditoria, and finally hooks the change
' handler. Store edits from the edit dialog, and deletions from the grid, stay pending in taPS
' until a save. GuardarDatosBD logs each changed company column to the audit table, writes
' Empresa, stores and audit rows, then records the web-service folder in an INI section. Disposing
' the form closes the connection.
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns

Public Class frmConfigurarEmpresaInternet
    Private strConnectionString As String
    Private MiConexion As SqlConnection
    Private daEmpresa As SqlDataAdapter
    ''' <summary>
    ''' Single-row company table; GuardarDatosBD and the bindings only ever use Rows(0).
    ''' </summary>
    Private taEmpresa As DataTable
    Private sSql As String
    Private sStr As String
    Private bBuscadora As Boolean
    ''' <summary>
    ''' Set by column changes and by store add, edit and delete; Button2 asks about saving only when
    ''' it is True.
    ''' </summary>
    Private bModificado As Boolean
    Private daAuditoria As SqlDataAdapter
    Public taAuditoria As DataTable
    Private bModificadoLayout As Boolean
    Private daPS As SqlDataAdapter
    ''' <summary>
    ''' Store table passed by reference to the edit dialog, so the dialog's changes land here and
    ''' are written by daPS.Update.
    ''' </summary>
    Private taPS As DataTable
    Private Function ConectarBD() As Boolean
        ConectarBD = False
        strConnectionString = ObtenerConnectionStringConfiguracionEmpresa()

        Try
            MiConexion = New SqlConnection
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()
            'Empresa
            sSql = "SELECT NumeroDeEmpresa, Nombre,HostName, Remite, Firma, UrlWS, UsuarioWS, PasswordWS,  " &
                "SMSRemite, SMSUsuario, SMSContraseña, SMSSufijo, RutaWS  " &
                "FROM Empresa "
            daEmpresa = New SqlDataAdapter(sSql, MiConexion)
            taEmpresa = New DataTable
            daEmpresa.Fill(taEmpresa)
            ' FillSchema adds column MaxLength values that RellenarDataBindings copies to the text
            ' boxes.
            daEmpresa.FillSchema(taEmpresa, SchemaType.Mapped)
            Dim cbEmpresa As New SqlClient.SqlCommandBuilder(daEmpresa)
            daEmpresa.UpdateCommand = cbEmpresa.GetUpdateCommand
            daEmpresa.InsertCommand = cbEmpresa.GetInsertCommand
            daEmpresa.DeleteCommand = cbEmpresa.GetDeleteCommand
            ' Bindings must follow Fill so the boxes attach to an existing first row.
            ConectarBD = RellenarDataBindings()

            'Tiendas PrestaShop
            sSql = "SELECT NumeroDeTienda, Tarifa, SerieDestinoDocumentos, Cuenta, CuentaVentas,  " &
                "CentroCoste, FormaDePago, Categoria1, Categoria2, Fabricante, Proveedor,  " &
                "Caracteristica1, Caracteristica2, Caracteristica3,  " &
                "FiltroPublicarEnInternet, EnlacePrestashop, UsarIdioma, TipoDeCliente, Stock  " &
                "FROM EmpresaTiendaOnLine "
            daPS = New SqlDataAdapter(sSql, MiConexion)
            taPS = New DataTable
            daPS.Fill(taPS)
            daPS.FillSchema(taPS, SchemaType.Mapped)
            Dim cbPS As New SqlClient.SqlCommandBuilder(daPS)
            daPS.UpdateCommand = cbPS.GetUpdateCommand
            daPS.InsertCommand = cbPS.GetInsertCommand
            daPS.DeleteCommand = cbPS.GetDeleteCommand

            GridControl1.DataSource = taPS
            ' Starts at 1, so only column 0 (NumeroDeTienda) stays visible, next to the unbound
            ' Nombre column added below.
            For i As Integer = 1 To GridView1.Columns.Count - 1
                GridView1.Columns(i).Visible = False
            Next i
            ' Unbound column; GridView1_CustomUnboundColumnData fills its text for each row.
            Dim col As GridColumn = GridView1.Columns.AddField("Nombre")
            col.VisibleIndex = GridView1.Columns.Count
            col.UnboundType = DevExpress.Data.UnboundColumnType.String
            col.OptionsColumn.AllowEdit = False
            GridView1.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            GridView1.OptionsCustomization.AllowFilter = False

            'Aplicar diseño
            RecuperaGridLayout(MiConexion, GridView1, "frmConfTiendasPS", "CONFIGURACION COLUMNAS")

        Catch ex As Exception
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " & ex.Message, vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns "" when no Tiendas row matches or when the query throws. It runs one query per call,
    ''' and it is called for each grid row whose name is requested.
    ''' </summary>
    Private Function BuscarNombreDeTienda(lTienda As Long) As String
        Dim bEncontrado As Boolean
        Dim sCadena As String = ""

        BuscarNombreDeTienda = ""
        Try
            sSql = "SELECT TOP 1 NumeroDeTienda, Nombre " &
                "FROM Tiendas " &
                "WHERE NumeroDeTienda = '" & lTienda & "'"
            ObtenerDatos(MiConexion, sSql, "Nombre", sCadena, bEncontrado)
            If bEncontrado Then BuscarNombreDeTienda = sCadena
        Catch
        End Try 'No se muestra mensaje de error
    End Function

    Private Function RellenarDataBindings() As Boolean
        RellenarDataBindings = True

        Try
            'Empresa
            TextBox1.DataBindings.Add("text", taEmpresa, "HostName")
            ' MaxLength is -1 when the schema gives no limit, in which case the box keeps its
            ' default limit.
            If taEmpresa.Columns("HostName").MaxLength > -1 Then TextBox1.MaxLength = taEmpresa.Columns("HostName").MaxLength
            TextBox2.DataBindings.Add("text", taEmpresa, "Remite")
            If taEmpresa.Columns("Remite").MaxLength > -1 Then TextBox2.MaxLength = taEmpresa.Columns("Remite").MaxLength
            TextBox3.DataBindings.Add("text", taEmpresa, "Firma")
            If taEmpresa.Columns("Firma").MaxLength > -1 Then TextBox3.MaxLength = taEmpresa.Columns("Firma").MaxLength
            TextBox4.DataBindings.Add("text", taEmpresa, "UrlWS")
            If taEmpresa.Columns("UrlWS").MaxLength > -1 Then TextBox4.MaxLength = taEmpresa.Columns("UrlWS").MaxLength
            TextBox5.DataBindings.Add("text", taEmpresa, "UsuarioWS")
            If taEmpresa.Columns("UsuarioWS").MaxLength > -1 Then TextBox5.MaxLength = taEmpresa.Columns("UsuarioWS").MaxLength
            TextBox6.DataBindings.Add("text", taEmpresa, "PasswordWS")
            If taEmpresa.Columns("PasswordWS").MaxLength > -1 Then TextBox6.MaxLength = taEmpresa.Columns("PasswordWS").MaxLength
            TextBox7.DataBindings.Add("text", taEmpresa, "SMSRemite")
            If taEmpresa.Columns("SMSRemite").MaxLength > -1 Then TextBox7.MaxLength = taEmpresa.Columns("SMSRemite").MaxLength
            TextBox8.DataBindings.Add("text", taEmpresa, "SMSUsuario")
            If taEmpresa.Columns("SMSUsuario").MaxLength > -1 Then TextBox8.MaxLength = taEmpresa.Columns("SMSUsuario").MaxLength
            TextBox9.DataBindings.Add("text", taEmpresa, "SMSContraseña")
            If taEmpresa.Columns("SMSContraseña").MaxLength > -1 Then TextBox9.MaxLength = taEmpresa.Columns("SMSContraseña").MaxLength
            TextBox10.DataBindings.Add("text", taEmpresa, "SMSSufijo")
            If taEmpresa.Columns("SMSSufijo").MaxLength > -1 Then TextBox10.MaxLength = taEmpresa.Columns("SMSSufijo").MaxLength
            TextBox11.DataBindings.Add("text", taEmpresa, "RutaWS")
            If taEmpresa.Columns("RutaWS").MaxLength > -1 Then TextBox11.MaxLength = taEmpresa.Columns("RutaWS").MaxLength

        Catch ex As Exception
            ' Bindings added before the failing column stay in place.
            RellenarDataBindings = False
            MsgBox("Error rellenando DataBindings : " & ex.Message, vbExclamation)
        End Try
    End Function

    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As DataColumnChangeEventArgs)
        bModificado = True
    End Sub

    Private Sub OnColumnLayoutChanged()
        bModificadoLayout = True
    End Sub
    ''' <summary>
    ''' Returns the chosen path through sFichero; a cancel gives "" and False. The filter lists only
    ''' files ending in App_Licenses.dll.
    ''' </summary>
    Private Function SeleccionarFichero(ByRef sFichero As String) As Boolean

        Try
            Dim sCom As String
            Dim fileDlg As New OpenFileDialog
            fileDlg.Filter = "WebService(App_Licenses*.dll)|*App_Licenses.dll"
            fileDlg.DefaultExt = ".dll"
            sCom = fileDlg.Filter
            fileDlg.Title = "Abrir fichero imagen"
            If fileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                sFichero = fileDlg.FileName
                SeleccionarFichero = True
            Else
                sFichero = ""
                SeleccionarFichero = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            SeleccionarFichero = False
        End Try

    End Function

    ''' <summary>
    ''' Loads the Posicion = 0 audit rows and builds their commands; GuardarDatosBD depends on
    ''' daAuditoria, so this must run first. Any failure returns False and leaves daAuditoria unset.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean

        Try
            Dim sSql As String

            sSql = "select * from Auditoria where Posicion = 0"
            daAuditoria = New SqlDataAdapter(sSql, MiConexion)
            taAuditoria = New DataTable
            daAuditoria.Fill(taAuditoria)
            Dim cb As New SqlClient.SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = cb.GetUpdateCommand
            daAuditoria.InsertCommand = cb.GetInsertCommand
            daAuditoria.DeleteCommand = cb.GetDeleteCommand

            CargarAuditoria = True
        Catch ex As Exception
            CargarAuditoria = False
        End Try

    End Function

    ''' <summary>
    ''' Callers check that taEmpresa has a row first, since Rows(0) is read here. Writes are ordered
    ''' Empresa, stores, audit, so a failing data update leaves the new audit rows unsaved.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean
        Dim i As Integer
        Try

            ' While a bound box still holds the row in edit, RowState can stay Unchanged, so the
            ' bModificado flag also triggers the audit pass.
            If taEmpresa.Rows(0).RowState = DataRowState.Modified Or bModificado Then
                For i = 0 To taEmpresa.Columns.Count - 1
                    Try
                        ' True for every column except one named Logo, matched without regard to
                        ' case.
                        If InStr(UCase("'Logo'"), UCase("'" & taEmpresa.Columns(i).ColumnName & "'")) = 0 Then
                            ' A Proposed version exists while the row is still being edited
                            ' through the bindings; otherwise the committed Current value is
                            ' compared with Original.
                            If taEmpresa.Rows(0).HasVersion(DataRowVersion.Proposed) Then
                                If CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Original), enumObjectType.StrType) <> CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Proposed), enumObjectType.StrType) Then
                                    ' Logs the column as "INTERNET: <name>" with its new value as
                                    ' text.
                                    Call ActualizarAuditoriaEmpresa(taAuditoria, "INTERNET: " & taEmpresa.Columns(i).ColumnName, CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Proposed), enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            ElseIf taEmpresa.Rows(0).HasVersion(DataRowVersion.Current) Then
                                If CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Original), enumObjectType.StrType) <> CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Current), enumObjectType.StrType) Then
                                    Call ActualizarAuditoriaEmpresa(taAuditoria, "INTERNET: " & taEmpresa.Columns(i).ColumnName, CheckDBNull(taEmpresa.Rows(0).Item(i, DataRowVersion.Current), enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            End If
                        End If
                    Catch
                        'La columna no existe
                    End Try
                Next i
            End If
            ' Commits any pending edit so the adapter sees the row as Modified.
            taEmpresa.Rows(0).EndEdit()
            daEmpresa.Update(taEmpresa)
            daPS.Update(taPS)
            daAuditoria.Update(taAuditoria)
            'Tratar el archivo ini para el posterior proceso de actualización
            Try
                ' Scans Empresa1, Empresa2, … until it finds this company's Nombre or an empty
                ' key. For example, with Empresa1=A and Empresa2=B, the name B gives n=2 and the
                ' name C gives n=3.
                Dim n As Integer = 1
                Dim strEmpresa As String = oIniIO.GetString("RutaWSCentral", "Empresa" & n, "")
                While strEmpresa <> taEmpresa.Rows(0)("Nombre") AndAlso strEmpresa <> ""
                    n += 1
                    strEmpresa = oIniIO.GetString("RutaWSCentral", "Empresa" & n, "")
                End While
                If TextBox11.Text <> "" Then
                    oIniIO.WriteString("RutaWSCentral", "Empresa" & n, taEmpresa.Rows(0)("Nombre"))
                    ' Keeps only the folder: "C:\ws\App_Licenses.dll" has its last "\" at 6, so
                    ' Mid takes 5 characters, "C:\ws". A path with no "\" makes the length -1, and
                    ' Mid throws into the handler below.
                    oIniIO.WriteString("RutaWSCentral", "Ruta" & n, Mid(TextBox11.Text, 1, InStrRev(TextBox11.Text, "\") - 1))
                Else
                    oIniIO.DeleteKey("RutaWSCentral", "Empresa" & n)
                    oIniIO.DeleteKey("RutaWSCentral", "Ruta" & n)
                End If
            Catch ex As Exception
                ' The database updates above have already gone through when this runs; only the
                ' INI step failed.
                GuardarDatosBD = False
                MsgBox("Error guardando los datos: " & ex.Message, vbCritical)
                Exit Function
            End Try

            GuardarDatosBD = True
        Catch ex As Exception
            GuardarDatosBD = False
            MsgBox("Error guardando los datos: " & ex.Message, vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' If an MDI child with that name is already open, it is brought forward instead. Otherwise the
    ''' editor opens modally on the shared connection and taPS with the focused store number.
    ''' </summary>
    Private Sub EditarTiendaPS()
        Dim nForm As Form

        For Each nForm In Me.MdiChildren
            If nForm.Name = "frmConfigurarEditarTiendaPS" Then
                nForm.Activate()
                Exit Sub
            End If
        Next

        Dim frm As New frmTiendaPSEditar
        Dim lTienda As Long

        lTienda = GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "NumeroDeTienda")
        frm.InicializarForm(MiConexion, taPS, lTienda)
        frm.ShowDialog()
    End Sub
    Private Sub NuevaTiendaPS()
        Dim nForm As Form

        ' Para evitar que se habrá más de una instancia cn el form de configuración 
        For Each nForm In Me.MdiChildren
            If nForm.Name = "frmConfigurarEditarTiendaPS" Then
                nForm.Activate()
                Exit Sub
            End If
        Next

        Dim frm As New frmTiendaPSEditar
        ' Store number 0 is what this form passes for a new store.
        frm.InicializarForm(MiConexion, taPS, 0)
        frm.ShowDialog()
        ' Repaints the grid after the dialog closes, so any row it added shows up.
        GridControl1.Refresh()

    End Sub

    Private Sub frmConfigurarEmpresaInternet_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Guardar configuración de columnas
        GuardaGridLayout(MiConexion, GridView1, "frmConfTiendasPS", "CONFIGURACION COLUMNAS")

    End Sub

    Private Sub frmConfigurarEmpresaInternet_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Button1 and Button2 both end with Dispose, so this cleanup runs on either exit.
        SalirForzadoConfiguracionEmpresa(False)
        If MiConexion IsNot Nothing Then MiConexion.Dispose()

    End Sub

    Private Sub frmConfigurarEmpresaInternet_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Intro(sender, e)
    End Sub

    Private Sub TextBox1_Enter(sender As Object, e As EventArgs) Handles TextBox4.Enter, TextBox3.Enter, TextBox2.Enter, TextBox1.Enter, TextBox5.Enter, TextBox6.Enter
        ' Late-bound call on the sender; only TextBox1 to TextBox6 are wired here.
        sender.selectall()
    End Sub

    Private Sub TextBox1_LostFocus(sender As Object, e As EventArgs) Handles TextBox4.LostFocus, TextBox3.LostFocus, TextBox2.LostFocus, TextBox1.LostFocus, TextBox5.LostFocus, TextBox6.LostFocus

    End Sub

    Private Sub frmConfigurarEmpresaInternet_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' HelpTopicId is set in Load.
        If e.KeyCode = Keys.F1 Then Call Aplicacion.Help(HelpTopicId)

    End Sub

    Private Sub frmConfigurarEmpresaInternet_Load(sender As Object, e As EventArgs) Handles Me.Load
        HelpTopicId = "99900005"

        Call ConectarBD()
        ' Only a failure before the DataTable was created leaves it Nothing; a later failure keeps
        ' the form open.
        If taEmpresa Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        Call CargarAuditoria()

        ' Inicializar controles
        AddHandler taEmpresa.ColumnChanged, New DataColumnChangeEventHandler(AddressOf OnColumnChanged)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, btNuevaTiendaPS.Click, btEliminarTiendaPS.Click, btEditarTiendaPS.Click
        Dim sFichero As String

        ' One handler for six buttons, chosen by the sender's name without regard to case.
        Select Case UCase(sender.name)
            Case UCase("Button1")
                If taEmpresa.Rows.Count > 0 Then
                    Try
                        ' Closes even when the save fails; GuardarDatosBD reports its own errors.
                        Call GuardarDatosBD(True)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If

                Call Me.Dispose()
            Case UCase("Button2")
                If bModificado Then
                    sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    ' DefaultButton2 makes No the default answer.
                    If MsgBox(sStr, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        If taEmpresa.Rows.Count > 0 Then
                            Try
                                Call GuardarDatosBD(True)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message)
                            End Try
                        End If
                    End If
                End If

                Call Me.Dispose()
            Case UCase("Button3")
                sFichero = ""
                If SeleccionarFichero(sFichero) Then
                    TextBox11.Text = sFichero
                    ' Text set by code reaches RutaWS through the binding when the box is
                    ' validated, which happens on leaving it after this focus.
                    TextBox11.Focus()
                End If
            Case UCase("btEditarTiendaPS")
                ' Editar Tienda PS
                If GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "NumeroDeTienda") > 0 Then
                    EditarTiendaPS()
                    ' Sets the flag when taPS holds pending changes, keeping any earlier
                    ' value.
                    bModificado = bModificado OrElse ((Not (taPS.GetChanges Is Nothing)) AndAlso (taPS.GetChanges.Rows.Count > 0))
                End If

            Case UCase("btEliminarTiendaPS")
                ' Eliminar Tienda PS
                If GridView1.GetRowCellValue(GridView1.FocusedRowHandle, "NumeroDeTienda") > 0 Then
                    sStr = "¿Está seguro que quiere eliminar este registro?"
                    If MsgBox(sStr, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Try
                            ' Rows are only marked deleted in taPS; the database delete happens at
                            ' the next save through daPS.Update. Errors are ignored, and the flag
                            ' below is still set.
                            Call GridView1.DeleteSelectedRows()
                        Catch
                        End Try
                        bModificado = True
                    End If
                End If

            Case UCase("btNuevaTiendaPS")
                'Nueva Tienda PS
                NuevaTiendaPS()
                bModificado = bModificado OrElse ((Not (taPS.GetChanges Is Nothing)) AndAlso (taPS.GetChanges.Rows.Count > 0))

        End Select
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Replace collapses doubled backslashes in the built path, and the "\\" outside it
        ' restores one UNC prefix. A name like "SRV" and one like "\\SRV" both yield "\\SRV\…".
        Shell("explorer.exe \\" & Replace(NombrePC(True) & "\garsadex\Manual\ManualTPVNet.pdf", "\\", "\"), AppWinStyle.NormalFocus)

    End Sub

    Private Sub btNuevaTiendaPS_Click(sender As Object, e As EventArgs) Handles btNuevaTiendaPS.Click

    End Sub

    ''' <summary>
    ''' Column moves and resizes only set bModificadoLayout; the layout itself is saved on
    ''' Deactivate.
    ''' </summary>
    Private Sub GridView1_ColumnPositionChanged(sender As Object, e As EventArgs) Handles GridView1.ColumnPositionChanged
        OnColumnLayoutChanged()

    End Sub

    Private Sub GridView1_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles GridView1.ColumnWidthChanged
        OnColumnLayoutChanged()
    End Sub

    Private Sub GridView1_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles GridView1.CustomUnboundColumnData
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = TryCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        If e.Column.FieldName = "Nombre" Then
            If e.IsGetData Then
                Dim nTienda As Long

                ' Convert.ToInt16 accepts store numbers from -32768 to 32767 only.
                nTienda = Convert.ToInt16(view.GetListSourceRowCellValue(e.ListSourceRowIndex, "NumeroDeTienda"))

                e.Value = BuscarNombreDeTienda(nTienda)
            End If
        End If
    End Sub

    Private Sub GridView1_ShowGridMenu(sender As Object, e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles GridView1.ShowGridMenu
        PersonalizarGrid(e)
    End Sub

End Class
