' Edits one area record of the PartesConfiguracion table, together with its list of states
' (section E) and list of types (section T), and saves them to the company database. On load the
' form opens a connection and fills one DataSet with three tables: Cabecera, a single area row
' shown in two bound text boxes, and Estados and Tipos, which are shown in two grids. Each table
' has its own adapter whose update commands come from a command builder, so saving just calls
' Update on each adapter. Two flags shared by every method track whether the data has changed:
' bModificado holds unsaved changes, and bCargandoDatos keeps loads from setting it. The buttons
' and the F8 search check bModificado before they discard anything.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns

Public Class frmConfigurarEmpresaCRM

#Region "Declaraciones"

    Private strConnectionString As String
    Private MiConexion As SqlClient.SqlConnection
    Private dsCRM As DataSet
    Private daCRMCab As SqlClient.SqlDataAdapter
    Private daCRMDet1 As SqlClient.SqlDataAdapter
    Private daCRMDet2 As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Scratch query text that every method rebuilds before use; NuevoIdArea overwrites it in the
    ''' middle of CargarDatos, which reassigns it before its next query.
    ''' </summary>
    Private sSql As String
    Private sStr As String
    Private bBuscadora As Boolean
    ''' <summary>
    ''' Set by text and grid edits, cleared after a save or a reload, and read before any action
    ''' that would discard unsaved edits.
    ''' </summary>
    Private bModificado As Boolean
    ''' <summary>
    ''' While True, the change handlers leave bModificado alone, so filling or binding data does not
    ''' look like a user edit.
    ''' </summary>
    Private bCargandoDatos As Boolean
    ''' <summary>
    ''' Next Id to give a new state or type row; ValidateRow takes it and then increments it.
    ''' </summary>
    Private lIdMaximoEstado As Long
    Private lIdMaximoTipo As Long

#End Region

#Region "Carga de datos"

    ''' <summary>
    ''' Rebuilds dsCRM from scratch for area lId, or for the lowest-Id area when lId is 0, and
    ''' rebinds the text boxes and both grids to the new tables.
    ''' </summary>
    Private Function CargarDatos(Optional ByVal lId As Long = 0) As Boolean

        Dim lArea As Long = -1
        Try

            bModificado = False

            bCargandoDatos = True
            dsCRM = New DataSet


            sSql = "SELECT TOP 1 Id, Seccion, Descripcion " & _
                               "FROM PartesConfiguracion WHERE Seccion = 'A' " & _
                                       IIf(lId > 0, " AND Id = " & lId, "") & _
                        " ORDER BY Id "

            daCRMCab = New SqlClient.SqlDataAdapter(sSql, MiConexion)
            daCRMCab.Fill(dsCRM, "Cabecera")

            ' Cabecera is the first table added to the new DataSet, so Tables(0) is the same
            ' table.
            If dsCRM.Tables(0).Rows.Count > 0 Then
                lArea = dsCRM.Tables("Cabecera").Rows(0).Item("Id")
            Else
                ' With no matching header row the details are still loaded for the requested area,
                ' e.g. lId=0 gives area 1 and lId=9 gives area 9; NuevoCRM depends on this to open
                ' an empty area.
                lArea = IIf(lId = 0, 1, lId)
            End If

            ' MAX is taken over the whole section and not per area, so state and type Ids stay
            ' unique across every area.
            lIdMaximoEstado = NuevoIdArea("E")
            lIdMaximoTipo = NuevoIdArea("T")

            ' The count is never negative, so this block runs after any header fill that did not
            ' throw.
            If dsCRM.Tables(0).Rows.Count >= 0 Then
                ' Construir automaticamente los comandos de actualizacion, insercion y borrado
                Dim cmdBuilder As New SqlClient.SqlCommandBuilder(daCRMCab)
                daCRMCab.UpdateCommand = cmdBuilder.GetUpdateCommand()
                daCRMCab.InsertCommand = cmdBuilder.GetInsertCommand()
                daCRMCab.DeleteCommand = cmdBuilder.GetDeleteCommand()

                ' Binding happens before the detail fills, and it resets bCargandoDatos to False,
                ' so this method sets the flag back on the next line it needs it.
                RellenarDataBindings()

                ' The SELECT order fixes the grid column indexes that ConectarBD hides and
                ' captions: 0 Seccion, 1 Id, 2 IdArea, 3 Descripcion, 6 EstadoFin.
                sSql = "SELECT Seccion, Id, IdArea, Descripcion, Habitual, Mail, EstadoFin, Editable FROM PartesConfiguracion WHERE Seccion = 'E' AND IdArea = " & lArea
                daCRMDet1 = New SqlClient.SqlDataAdapter(sSql, MiConexion)
                daCRMDet1.Fill(dsCRM, "Estados")

                Dim cmdBuilder1 As New SqlClient.SqlCommandBuilder(daCRMDet1)
                daCRMDet1.UpdateCommand = cmdBuilder1.GetUpdateCommand()
                daCRMDet1.InsertCommand = cmdBuilder1.GetInsertCommand()
                daCRMDet1.DeleteCommand = cmdBuilder1.GetDeleteCommand()

                sSql = "SELECT Seccion, Id, IdArea, Descripcion, Habitual FROM PartesConfiguracion WHERE Seccion = 'T' AND IdArea = " & lArea
                daCRMDet2 = New SqlClient.SqlDataAdapter(sSql, MiConexion)
                daCRMDet2.Fill(dsCRM, "Tipos")

                Dim cmdBuilder2 As New SqlClient.SqlCommandBuilder(daCRMDet2)
                daCRMDet2.UpdateCommand = cmdBuilder2.GetUpdateCommand()
                daCRMDet2.InsertCommand = cmdBuilder2.GetInsertCommand()
                daCRMDet2.DeleteCommand = cmdBuilder2.GetDeleteCommand()

                GridControl1.DataSource = dsCRM.Tables("Estados")
                GridControl2.DataSource = dsCRM.Tables("Tipos")

                ' A new handler is attached on every reload, but it goes onto the new DataSet's
                ' tables, so each table has only one.
                AddHandler dsCRM.Tables("Estados").ColumnChanged, AddressOf OnColumnChanged
                AddHandler dsCRM.Tables("Tipos").ColumnChanged, AddressOf OnColumnChanged

                'Para que en los datasets esto permita la actualizacion directa
                'sin esperar a cargar los datos descargarlos en tablas, es necesario indicar lo siguiente
                daCRMCab.AcceptChangesDuringUpdate = True
                ' After a successful Update each row returns to Unchanged, so a second save does
                ' not send the same inserts or deletes again.
                daCRMDet1.AcceptChangesDuringUpdate = True
                daCRMDet2.AcceptChangesDuringUpdate = True

                bCargandoDatos = False
            End If

        Catch ex As Exception
            MsgBox("Error cargando los datos del CRM de " & BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            bCargandoDatos = False
        End Try

    End Function

    ''' <summary>
    ''' Runs once, from Load; the connection stays open for the life of the form and is disposed in
    ''' the Disposed handler.
    ''' </summary>
    Private Function ConectarBD() As Boolean
        Dim bRes As Boolean = False

        strConnectionString = ObtenerConnectionStringConfiguracionEmpresa()

        Try
            ' Crear el objeto SqlConnection estableciendo su propiedad ConnectionString
            ' como strConnectionString
            MiConexion = New SqlClient.SqlConnection()
            MiConexion.ConnectionString = strConnectionString
            ' Abrir la conexión
            MiConexion.Open()

            CargarDatos()

            With Me.GridView1
                ' Hides Seccion, Id and IdArea, which ValidateRow fills in itself; reordering the
                ' SELECT columns would hide or caption the wrong fields.
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False

                .Columns(3).Caption = "Descripción"

                .Columns(6).Caption = "Finalizada"
            End With

            With Me.GridView2
                .Columns(0).Visible = False
                .Columns(1).Visible = False
                .Columns(2).Visible = False

                .Columns(3).Caption = "Descripción"
            End With

            bRes = True
        Catch ex As Exception
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
        End Try

        Return (bRes)

    End Function

    ''' <summary>
    ''' Binds TextBox1 to the header Id and TextBox2 to its Descripcion, so typing in TextBox2 edits
    ''' the Cabecera row directly.
    ''' </summary>
    Private Function RellenarDataBindings() As Boolean

        Dim bResultado As Boolean = True
        bCargandoDatos = True

        Try
            ' Crear los DataBindings, que enlazan el control de mi interfaz 
            ' (por ejemplo, un cuadro de texto) con las columnas de mi DataTable
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()

            TextBox1.DataBindings.Add("text", dsCRM.Tables("Cabecera"), "Id")
            TextBox2.DataBindings.Add("text", dsCRM.Tables("Cabecera"), "Descripcion")

            'Para el control de DataChanging
            TextBox1.Tag = Me.TextBox1.Text
            TextBox2.Tag = Me.TextBox2.Text

        Catch ex As Exception
            bResultado = False
            MsgBox("Error rellenando DataBindings : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
        bCargandoDatos = False

        Return bResultado

    End Function

    ''' <summary>
    ''' Builds a lookup query on PartesConfiguracion and returns whatever ObtenerDatos puts into
    ''' lCodigoBuscado; only TextBox1 and piLupa1 as sender produce a query, and any other sender
    ''' gives an empty string.
    ''' </summary>
    Private Function BuscarValor(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False, _
                                     Optional ByVal sSeccion As String = "", _
                                     Optional ByVal lArea As Long = 0) As String

        Dim lCodigoBuscado As String = ""
        Dim sValor As String

        sValor = ""

        Try

            Select Case UCase(sender.name)
                Case UCase("TextBox1"), UCase("piLupa1")
                    sSql = "SELECT Id,Descripcion FROM PartesConfiguracion "

                    If sSeccion <> "" Then
                        sSql = sSql & " WHERE Seccion='" & sSeccion & "'"
                    End If
                    ' Example: sSeccion "A" with lArea 3 on a form not named frmPartes gives "...
                    ' WHERE Seccion='A' AND Id = 3"; with section E the filter is on IdArea
                    ' instead.
                    If sSeccion = "E" Then
                        If lArea > 0 Then
                            sSql = sSql & " AND IdArea=" & lArea

                        End If
                    ElseIf Name = "frmPartes" Then
                        sSql += " AND Id <> 1 And Id <> 2"
                    Else
                        If lArea > 0 Then
                            sSql = sSql & " AND Id = " & lArea

                        End If
                    End If

                    ObtenerDatos(MiConexion, sSql, "Descripcion", lCodigoBuscado, bEncontrado)

            End Select

            sValor = lCodigoBuscado

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Buscar valor")
        End Try
        Return (sValor)
    End Function

    ''' <summary>
    ''' Looks up the area description for the Id typed in TextBox1 and writes it to TextBox2; CInt
    ''' on non-numeric text throws, and the catch shows the message.
    ''' </summary>
    Private Sub CargarDescripcionesDetalladas(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False)

        Dim sDescrip As String = ""
        bCargandoDatos = True

        Try
            sDescrip = BuscarValor(sender, bEncontrado, "A", CInt(TextBox1.Text))

            Select Case UCase(sender.name)
                Case UCase("TextBox1"), UCase("piLupa1")
                    TextBox2.Text = sDescrip

            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Descripciones detalladas")
        End Try
        bCargandoDatos = False
    End Sub

    ''' <summary>
    ''' Shared by the Estados and Tipos tables, so any grid cell edit outside a load marks the form
    ''' as modified.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As DataColumnChangeEventArgs)

        If Not bCargandoDatos Then bModificado = True

    End Sub

#End Region

#Region "Navegadores"



    ''' <summary>
    ''' Opens the area picker for TextBox1, TextBox2 or piLupa1 and loads the chosen area; any other
    ''' control name does nothing.
    ''' </summary>
    Private Function Mostrar_Busquedas(ByVal sNombreLupa As String) As Boolean
        Dim sRes As String
        Dim bRes As Boolean = True

        bBuscadora = True

        Try
            Select Case UCase(sNombreLupa)
                Case UCase("TextBox1"), UCase("TextBox2"), UCase("piLupa1")
                    sSql = "SELECT Id,Descripcion FROM PartesConfiguracion WHERE Seccion= 'A' "
                    sRes = Buscadora(sSql, "Id", Servidor, BaseDatos, Usuario, Password, False, "", "Partes de configuración")
                    ' An empty result means the picker was closed without a choice, and the
                    ' current data is kept.
                    If sRes <> "" Then
                        If bModificado Then
                            sStr = "¿Está seguro que quiere continuar sin grabar este registro?"
                            If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                                bRes = False
                            End If
                        End If
                    End If
                    If bRes AndAlso sRes <> "" Then
                        Try
                            TextBox1.Text = sRes
                            ' Reloading replaces every table, so the user must confirm above
                            ' before unsaved edits are dropped; errors in the reload are
                            ' swallowed.
                            CargarDatos(CInt(TextBox1.Text))
                            TextBox1.Tag = TextBox1.Text
                        Catch

                        End Try
                        bModificado = False
                    End If

            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "No se ha podido lanzar la lista")

        End Try
        bBuscadora = False

    End Function

    ''' <summary>
    ''' Returns MAX(Id)+1 for the section, e.g. a highest Id of 7 gives 8. If the section has no
    ''' rows, MAX is NULL, the Long conversion throws, the catch is silent, and the result stays 1.
    ''' </summary>
    Private Function NuevoIdArea(Optional ByVal sSeccion As String = "A") As Long

        Dim daNuevoId As SqlClient.SqlDataAdapter
        Dim dtNuevoId As DataTable
        Dim lId As Long = 1
        Dim lResult As Long = lId

        Try
            dtNuevoId = New DataTable()

            sSql = "SELECT MAX(Id) AS MaxIdArea FROM PartesConfiguracion WHERE Seccion = @Seccion "
            daNuevoId = New SqlClient.SqlDataAdapter(sSql, MiConexion)
            daNuevoId.SelectCommand.Parameters.AddWithValue("@Seccion", sSeccion)
            daNuevoId.Fill(dtNuevoId)

            If dtNuevoId.Rows.Count > 0 Then
                lId = dtNuevoId.Rows(0).Item("MaxIdArea")
            End If

            lResult = lId + 1
        Catch ex As Exception
        End Try

        Return (lResult)

    End Function

    ''' <summary>
    ''' Starts a new area: takes the next area Id, loads that Id (no header matches, so all three
    ''' tables come back empty), then adds a blank header row for the user to fill.
    ''' </summary>
    Private Function NuevoCRM() As Boolean
        Dim lId As Long

        Try
            lId = NuevoIdArea("A")

            If lId > 0 Then
                bCargandoDatos = True
                CargarDatos(lId)

                ' The new row is left in edit mode; BtAceptar calls EndEdit on it before Update,
                ' so the insert is only sent on save.
                dsCRM.Tables("Cabecera").Rows.Add()

                dsCRM.Tables("Cabecera").Rows(0).BeginEdit()
                dsCRM.Tables("Cabecera").Rows(0).Item("Seccion") = "A"
                dsCRM.Tables("Cabecera").Rows(0).Item("Id") = lId
                TextBox1.Text = lId
                TextBox2.Text = ""

                bCargandoDatos = False
            End If

        Catch ex As Exception
            MsgBox("Error añadiendo un nuevo registro: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Function

#End Region

#Region "Init"

#Region "Eventos"

    ''' <summary>
    ''' Disposing the connection also closes it.
    ''' </summary>
    Private Sub frmConfigurarEmpresaCRM_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        SalirForzadoConfiguracionEmpresa(False)
        If MiConexion IsNot Nothing Then MiConexion.Dispose()
    End Sub
    Private Sub frmConfigurarEmpresaCRM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Intro(sender, e)

    End Sub
    Private Sub frmConfigurarEmpresaCRM_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp


        ' F8 uses the focused control's name, so the search only opens from TextBox1, TextBox2 or
        ' the lupa; F12 saves through the same path as clicking Aceptar.
        If e.KeyCode = Keys.F8 Then
            'Lanza los listview de búsquedas
            Mostrar_Busquedas(Me.ActiveControl.Name)
        ElseIf e.KeyCode = Keys.F12 Then
            BtAceptar.PerformClick()
        ElseIf e.KeyCode = Keys.F1 Then
            Aplicacion.Help(HelpTopicId)
        End If
    End Sub

    Private Sub frmConfigurarEmpresaCRM_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HelpTopicId = "99900005"
        ConectarBD()
    End Sub

#End Region

#Region "Procedimientos"

    Private Sub piLupa1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles piLupa1.Click
        Mostrar_Busquedas(sender.name)
    End Sub

    Private Sub TextBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Enter
        sender.selectall()

    End Sub
#End Region

#End Region

#Region "Botones"

    ''' <summary>
    ''' One handler serves all five buttons and chooses its action by the sender's name.
    ''' </summary>
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click, Button2.Click, Button4.Click, BtAceptar.Click, BtCancelar.Click

        Dim dataRowCurrent As DataRow
        Dim bRes As Boolean = True

        Select Case UCase(sender.name)

            Case UCase("BtSalir")
                bRes = True
                If bModificado Then
                    sStr = "¿Está seguro que quiere salir sin grabar este registro?"
                    bRes = (MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                End If
                If bRes Then
                    Try
                        ' Disposing raises the Disposed handler, which disposes the connection.
                        Me.Dispose()
                    Catch

                    End Try
                End If

            Case UCase("Button2")
                bRes = True
                If bModificado Then
                    sStr = "¿Está seguro que quiere continuar sin grabar este registro?"
                    bRes = (MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                End If

                If bRes Then
                    Try
                        NuevoCRM()
                    Catch

                    End Try
                End If

            Case UCase("Button4")
                Try
                    ' Areas with Id 1 or lower cannot be deleted; non-numeric text throws in CLng
                    ' and the catch shows the error.
                    If CLng(Me.TextBox1.Text) > 1 Then
                        sStr = "¿Está seguro que quiere eliminar este registro?"
                        If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                            ' Select() returns an array, so rows can be deleted while looping over
                            ' it without changing the collection being enumerated.
                            For Each dataRowCurrent In (dsCRM.Tables("Estados").Select())
                                dataRowCurrent.Delete()
                            Next

                            For Each dataRowCurrent In (dsCRM.Tables("Tipos").Select())
                                dataRowCurrent.Delete()
                            Next

                            dsCRM.Tables("Cabecera").Rows(0).Delete()
                            ' The header delete is sent first, then the state and type deletes,
                            ' each through its own adapter.
                            daCRMCab.Update(dsCRM, "Cabecera")
                            daCRMDet1.Update(dsCRM, "Estados")
                            daCRMDet2.Update(dsCRM, "Tipos")
                        End If
                    Else
                        MsgBox("Esta área no se puede eliminar", MsgBoxStyle.Critical)
                    End If
                Catch ex As Exception
                    MsgBox("Ha ocurrido un error al eliminar: " & ex.Message, MsgBoxStyle.Critical)
                End Try

                ' Runs even after an error or a refusal, and reloads the lowest-Id area.
                CargarDatos()

            Case UCase("BtAceptar")
                If bModificado Then
                    If dsCRM.Tables("Cabecera").Rows.Count > 0 Then
                        Try
                            ' Ends the edit begun by NuevoCRM or by the bindings, so the row is
                            ' marked as changed before the adapters read it.
                            dsCRM.Tables("Cabecera").Rows(0).EndEdit()
                            ' Header first, so a new area is inserted before its states and types.
                            daCRMCab.Update(dsCRM, "Cabecera")
                            daCRMDet1.Update(dsCRM, "Estados")
                            daCRMDet2.Update(dsCRM, "Tipos")
                        Catch dbeException As Exception
                            System.Windows.Forms.MessageBox.Show(dbeException.Message)
                            bRes = False
                        End Try
                    End If

                End If

                ' bRes starts True and is only cleared by a failed save, so the flag stays set
                ' when the database rejects the changes.
                If bRes Then bModificado = False
            Case UCase("BtCancelar")
                bRes = True
                If bModificado Then
                    sStr = "¿Está seguro que quiere continuar sin grabar este registro?"
                    bRes = (MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes)
                End If

                If bRes Then
                    Try
                        ' Reloading the current area discards every pending change in all three
                        ' tables.
                        CargarDatos(CInt(Me.TextBox1.Text))
                    Catch

                    End Try
                    bModificado = False
                End If
        End Select

    End Sub

#End Region

    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus

    End Sub


    ''' <summary>
    ''' TextBox2 is bound to the header Descripcion, so its TextChanged event counts as an edit
    ''' unless a load is running.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If Not bCargandoDatos Then bModificado = True
    End Sub

    ''' <summary>
    ''' Delete key in either grid: removes the focused row from Estados or Tipos; the database
    ''' delete waits for the Aceptar save.
    ''' </summary>
    Private Sub GridView1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles GridView1.KeyUp, GridView2.KeyUp

        If e.KeyCode = Keys.Delete Then
            Dim dataRowCurrent As DataRow
            Dim sTabla As String = ""
            Dim vista As DevExpress.XtraGrid.Views.Grid.GridView = CType(sender, DevExpress.XtraGrid.Views.Grid.GridView)

            Select Case UCase(sender.name)
                Case UCase("GridView1")
                    sTabla = "Estados"
                Case UCase("GridView2")
                    sTabla = "Tipos"
            End Select

            ' Rows with Id 1 or lower are protected, and so is a new row whose Id is still empty,
            ' which converts to 0.
            If CLng(vista.GetRowCellValue(vista.FocusedRowHandle, "Id")) > 1 Then
                sStr = "¿Está seguro que quiere eliminar este registro?"
                If MsgBox(sStr, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    For Each dataRowCurrent In dsCRM.Tables(sTabla).Rows
                        ' Reading Item on a row that was already deleted throws; the catch skips
                        ' those rows and goes on looking for the match.
                        Try
                            If dataRowCurrent.Item("Id") = vista.GetRowCellValue(vista.FocusedRowHandle, "Id") Then
                                dataRowCurrent.Delete()
                                bModificado = True
                                Exit For
                            End If
                        Catch

                        End Try
                    Next
                End If
            Else
                MsgBox("Este registro no se ha podido eliminar", MsgBoxStyle.Critical, Traducir("Aviso"))
            End If

        End If

    End Sub

    ''' <summary>
    ''' A new grid row is the only case where Seccion is still DBNull; that row gets its section,
    ''' the current area from TextBox1, and the next Id. For example, if the highest state Id is 14,
    ''' the first new row gets 15 and the next gets 16.
    ''' </summary>
    Private Sub GridView1_ValidateRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs) Handles GridView1.ValidateRow, GridView2.ValidateRow
        Select Case UCase(sender.name)
            Case UCase("GridView1")
                If GridView1.GetRow(e.RowHandle).item("Seccion") Is DBNull.Value Then
                    GridView1.GetRow(e.RowHandle).item("Seccion") = "E"
                    GridView1.GetRow(e.RowHandle).item("IdArea") = CLng(Me.TextBox1.Text)
                    GridView1.GetRow(e.RowHandle).item("Id") = lIdMaximoEstado
                    lIdMaximoEstado += 1
                End If
            Case UCase("GridView2")
                If GridView2.GetRow(e.RowHandle).item("Seccion") Is DBNull.Value Then
                    GridView2.GetRow(e.RowHandle).item("Seccion") = "T"
                    GridView2.GetRow(e.RowHandle).item("IdArea") = CLng(Me.TextBox1.Text)
                    GridView2.GetRow(e.RowHandle).item("Id") = lIdMaximoTipo
                    lIdMaximoTipo += 1
                End If
        End Select
    End Sub


    #Region "Campos Auditoria"

    Dim daAuditoria As SqlClient.SqlDataAdapter
    Public taAuditoria As DataTable

    #End Region

End Class
