' Edits the warehouse settings of the company configuration: the Empresa row is loaded into a
' DataTable, bound to the form's controls, and saved back with one audit entry per changed column.
' Most fields use simple data bindings. Four warehouse boxes use a custom binding that shows zero
' as blank. Three single-letter code columns are mapped by hand to radio button groups, in both
' directions. Each code box has a description box that is filled by a lookup in a reference table.
' The lookup runs on load, after a pick from the search list (opened by F8 or a magnifier click),
' or when an edited code box loses focus. Load must connect and bind first, then set the radio
' buttons, load the audit table and attach the change handler last, so the setup writes do not
' count as user changes.
Imports GARSADEX.CRConexion.Aplicacion
Imports GARSADEX.CRConexion.Formularios
Imports GARSADEX.CRConexion.Clases
Public Class frmConfigurarEmpresaAlmacen


#Region "Declaraciones"

#Region "Definición variables"
    Dim strConnectionString As String
    ''' <summary>
    ''' Opened once in ConectarBD and kept open while the form lives. The Empresa adapter, the audit
    ''' adapter and every description lookup share it. The Disposed handler releases it.
    ''' </summary>
    Dim MiConexion As System.Data.SqlClient.SqlConnection

    ' Datatable/Datarows

    Dim daEmpresa As System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' The query can return several rows, but every read and write in this form goes through
    ''' Rows(0) only.
    ''' </summary>
    Dim taEmpresa As DataTable
    ''' <summary>
    ''' sSql is shared: BuscarValor overwrites it on every lookup. sStr holds the text of message
    ''' boxes.
    ''' </summary>
    Dim sSql, sStr As String
    ''' <summary>
    ''' True only while Mostrar_Busquedas has the search list open, so the LostFocus handler ignores
    ''' focus changes caused by that list.
    ''' </summary>
    Dim bBuscadora As Boolean
    ''' <summary>
    ''' Set by the ColumnChanged handler and by the formula buttons and labels. It decides whether
    ''' Cancel asks to save and whether GuardarDatosBD writes audit entries even when the row state
    ''' is not Modified.
    ''' </summary>
    Dim bModificado As Boolean

    Dim daAuditoria As System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Holds the Auditoria rows with Posicion = 0. GuardarDatosBD passes it to
    ''' ActualizarAuditoriaEmpresa to add entries, then pushes it with daAuditoria.
    ''' </summary>
    Public taAuditoria As DataTable
#End Region

#Region "Funciones/Rutinas Privadas"
    ''' <summary>
    ''' Looks up the .NET type of the bound column and strips the "System." prefix, so the name can
    ''' be compared with DbType enum names. For example, "System.Int32" becomes "Int32", which
    ''' equals DbType.Int32.ToString, so the Format and Parse handlers are attached. Any other type,
    ''' or any error, returns the binding unchanged.
    ''' </summary>
    Private Function BindingPersonalizado(ByVal mybinding As Binding, ByVal iTipo As System.Type) As System.Windows.Forms.Binding
        ' Agregamos al Binding un manejador para los eventos Format y Parse. 
        Try
            Dim sNombreCampo, sTipoCampoEnTabla As String
            sNombreCampo = mybinding.BindingMemberInfo.BindingField.ToString()
            sTipoCampoEnTabla = taEmpresa.Columns(sNombreCampo).DataType.ToString
            sTipoCampoEnTabla = Replace(sTipoCampoEnTabla, "System.", "")
            Select Case sTipoCampoEnTabla
                Case DbType.Int16.ToString, DbType.Int32.ToString, DbType.Int64.ToString
                    AddHandler mybinding.Format, AddressOf LongToString
                    AddHandler mybinding.Parse, AddressOf StringToLong
            End Select

        Catch
        End Try
        Return mybinding
    End Function

    ''' <summary>
    ''' Format handler for integer columns. A value of 12 shows as "12", while 0 and any value that
    ''' cannot be cast to Long, such as DBNull, show as an empty box.
    ''' </summary>
    Private Sub LongToString(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        ' Dar formato mostrar un campo numérico como vacío cuando valga 0
        Try
            cevent.Value = CType(cevent.Value, Long).ToString()
            If cevent.Value = "0" Then cevent.Value = ""
        Catch
            cevent.Value = ""
        End Try
    End Sub
    ''' <summary>
    ''' Parse handler that reverses LongToString. "15" is stored as 15, and an empty or non-numeric
    ''' text is stored as 0 instead of failing the binding.
    ''' </summary>
    Private Sub StringToLong(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        ' Colocar potencial campo numérico vacío como 0 cuando se va a escribir en la Base de Datos
        Try
            cevent.Value = CType(cevent.Value.ToString, Long)
        Catch
            cevent.Value = 0
        End Try
    End Sub

    ''' <summary>
    ''' RupturaStock, TipoControl and TipoSeleccion have no data binding, so their letters are
    ''' mapped to radio buttons here. UCase makes the match case-insensitive. A null or unknown
    ''' letter leaves that group as it was. Setting Checked raises the CheckedChanged handler, which
    ''' writes the same letter back to the row.
    ''' </summary>
    Private Function RellenarCamposDesligados() As Boolean
        ' Opciones radio boton
        RellenarCamposDesligados = True
        If taEmpresa.Rows.Count > 0 Then
            Select Case UCase(taEmpresa.Rows(0).Item("RupturaStock").ToString)
                Case "A"
                    RadioButton1.Checked = True
                Case "N"
                    RadioButton2.Checked = True
                Case "B"
                    RadioButton3.Checked = True
            End Select
            Select Case UCase(taEmpresa.Rows(0).Item("TipoControl").ToString)
                Case "N"
                    RadioButton4.Checked = True
                Case "P"
                    RadioButton5.Checked = True
                Case "L"
                    RadioButton6.Checked = True
                Case "S"
                    RadioButton7.Checked = True
            End Select
            Select Case UCase(taEmpresa.Rows(0).Item("TipoSeleccion").ToString)
                Case "C"
                    RadioButton8.Checked = True
                Case "A"
                    RadioButton9.Checked = True
            End Select
        End If
    End Function

   ''' <summary>
   ''' Returns False if opening, filling or building commands throws, and otherwise returns the
   ''' result of RellenarDataBindings. If the failure happens before the DataTable is created,
   ''' taEmpresa stays Nothing, which the Load handler checks for.
   ''' </summary>
   Private Function ConectarBD() As Boolean
        ConectarBD = False
        ' Cadena de conexión y SQL Pedidos
        strConnectionString = Aplicacion.ObtenerConnectionStringConfiguracionEmpresa()
        Try
            MiConexion = New SqlClient.SqlConnection
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()
            ' There is no WHERE clause, so all company rows are loaded, although the form works on
            ' the first row only.
            sSql = _
            "SELECT NumeroDeEmpresa, AlmacenEntrada, AlmacenSalida, AlmacenTransito, AlmacenDevolucion, TipoMovimientoAlmacen, SaltoDeLineaAutomaticoEnTraspaso, ValoracionTraspasosTiendasPropias, ValoracionTraspasosFranquicias, RupturaStock,  AvisarBajoMinimo, DecimalesCantidadStock, FormulaDisponible, TipoControl, TipoSeleccion, ImprimirPLS, Caducidad FROM Empresa "

            daEmpresa = New SqlClient.SqlDataAdapter(sSql, MiConexion)
            taEmpresa = New DataTable
            daEmpresa.Fill(taEmpresa)
            Dim Builder As SqlClient.SqlCommandBuilder
            ' The command builder derives the UPDATE, INSERT and DELETE commands from the SELECT.
            ' Update and delete commands need a key column in that result, or the builder throws
            ' and the catch below reports it.
            Builder = New SqlClient.SqlCommandBuilder(daEmpresa)
            daEmpresa.UpdateCommand = Builder.GetUpdateCommand
            daEmpresa.InsertCommand = Builder.GetInsertCommand
            daEmpresa.DeleteCommand = Builder.GetDeleteCommand

            ' Bindings are created only after the fill, because BindingPersonalizado reads column
            ' types from taEmpresa.
            ConectarBD = RellenarDataBindings()
        Catch myerror As Exception
            MsgBox("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & myerror.Message, MsgBoxStyle.Critical)
        End Try
    End Function
    ''' <summary>
    ''' The four warehouse codes use OnValidation updates, a blank null value and the integer
    ''' handlers when their column is integer. The remaining controls use default bindings. The
    ''' check boxes enable formatting so that database values convert to Boolean. Any failure
    ''' returns False after a warning.
    ''' </summary>
    Private Function RellenarDataBindings() As Boolean
        ' DataBindings 
        RellenarDataBindings = True
        Try
            Dim myBinding As Binding
            myBinding = New Binding("Text", taEmpresa, "AlmacenEntrada", False, DataSourceUpdateMode.OnValidation, "")
            TextBox1.DataBindings.Add(BindingPersonalizado(myBinding, taEmpresa.Columns("AlmacenEntrada").DataType))

            myBinding = New Binding("Text", taEmpresa, "AlmacenSalida", False, DataSourceUpdateMode.OnValidation, "")
            TextBox3.DataBindings.Add(BindingPersonalizado(myBinding, taEmpresa.Columns("AlmacenSalida").DataType))

            myBinding = New Binding("Text", taEmpresa, "AlmacenTransito", False, DataSourceUpdateMode.OnValidation, "")
            TextBox5.DataBindings.Add(BindingPersonalizado(myBinding, taEmpresa.Columns("AlmacenTransito").DataType))

            myBinding = New Binding("Text", taEmpresa, "AlmacenDevolucion", False, DataSourceUpdateMode.OnValidation, "")
            TextBox7.DataBindings.Add(BindingPersonalizado(myBinding, taEmpresa.Columns("AlmacenDevolucion").DataType))

            TextBox9.DataBindings.Add("text", taEmpresa, "TipoMovimientoAlmacen")
            CheckBox1.DataBindings.Add("checked", taEmpresa, "SaltoDeLineaAutomaticoEnTraspaso", True)

            TextBox11.DataBindings.Add("text", taEmpresa, "ValoracionTraspasosTiendasPropias")
            TextBox13.DataBindings.Add("text", taEmpresa, "ValoracionTraspasosFranquicias")

            CheckBox2.DataBindings.Add("checked", taEmpresa, "AvisarBajoMinimo", True)
            ' Binds the NumericUpDown through its Text property, so the value passes through as
            ' text.
            NumericUpDown1.DataBindings.Add("text", taEmpresa, "DecimalesCantidadStock")
            TextBox15.DataBindings.Add("text", taEmpresa, "FormulaDisponible")


            CheckBox3.DataBindings.Add("checked", taEmpresa, "ImprimirPLS", True)
            CheckBox4.DataBindings.Add("checked", taEmpresa, "Caducidad", True)

        Catch myerror As Exception
            RellenarDataBindings = False
            MsgBox("Error rellenando DataBindings : " & myerror.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Maps the clicked magnifier to its code box and reference table, builds a one-row query and
    ''' lets ObtenerDatos fill the description and bEncontrado. Single quotes in the code are
    ''' doubled, so A'1 is sent as 'A''1'. An unknown sender, or an exception after the message box,
    ''' returns "".
    ''' </summary>
    Private Function BuscarValor(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False) As String
        Dim mySqlConnection As SqlClient.SqlConnection
        Dim sRetorno, sCampoDevuelto As String
        mySqlConnection = MiConexion
        sRetorno = ""
        BuscarValor = ""
        sCampoDevuelto = ""
        Try
            Select Case UCase(sender.name)
                Case UCase("piLupa1")
                    sSql = "SELECT TOP 1 CodigoDeAlmacen,NombreDelAlmacen " _
                      & "FROM Almacenes WHERE CodigoDeAlmacen = '" _
                      & Replace(TextBox1.Text, "'", "''") & "'"
                    sCampoDevuelto = "NombreDelAlmacen"
                    ObtenerDatos(mySqlConnection, sSql, sCampoDevuelto, sRetorno, bEncontrado)
                Case UCase("piLupa3")
                    sSql = "SELECT TOP 1 CodigoDeAlmacen,NombreDelAlmacen " _
                      & "FROM Almacenes WHERE CodigoDeAlmacen = '" _
                      & Replace(TextBox3.Text, "'", "''") & "'"
                    sCampoDevuelto = "NombreDelAlmacen"
                    ObtenerDatos(mySqlConnection, sSql, sCampoDevuelto, sRetorno, bEncontrado)
                Case UCase("piLupa5")
                    sSql = "SELECT TOP 1 CodigoDeAlmacen,NombreDelAlmacen " _
                      & "FROM Almacenes WHERE CodigoDeAlmacen = '" _
                      & Replace(TextBox5.Text, "'", "''") & "'"
                    sCampoDevuelto = "NombreDelAlmacen"
                    ObtenerDatos(mySqlConnection, sSql, sCampoDevuelto, sRetorno, bEncontrado)
                Case UCase("piLupa7")
                    sSql = "SELECT TOP 1 CodigoDeAlmacen,NombreDelAlmacen " _
                      & "FROM Almacenes WHERE CodigoDeAlmacen = '" _
                      & Replace(TextBox7.Text, "'", "''") & "'"
                    sCampoDevuelto = "NombreDelAlmacen"
                    ObtenerDatos(mySqlConnection, sSql, sCampoDevuelto, sRetorno, bEncontrado)
                Case UCase("piLupa9")
                    sSql = "SELECT TOP 1 TipoDeMovimiento,Descripcion " _
                      & "FROM TiposMovimientoAlmacen WHERE TipoDeMovimiento = '" _
                      & Replace(TextBox9.Text, "'", "''") & "'"
                    sCampoDevuelto = "Descripcion"
                    ObtenerDatos(mySqlConnection, sSql, sCampoDevuelto, sRetorno, bEncontrado)
                Case UCase("piLupa11")
                    sSql = "SELECT TOP 1 Tarifa, Comentario " _
                     & "FROM TiposDeTarifa WHERE Tarifa = '" _
                     & Replace(TextBox11.Text, "'", "''") & "'"
                    sCampoDevuelto = "Comentario"
                    ObtenerDatos(mySqlConnection, sSql, sCampoDevuelto, sRetorno, bEncontrado)
                Case UCase("piLupa13")
                    sSql = "SELECT TOP 1 Tarifa, Comentario " _
                    & "FROM TiposDeTarifa WHERE Tarifa = '" _
                    & Replace(TextBox13.Text, "'", "''") & "'"
                    sCampoDevuelto = "Comentario"
                    ObtenerDatos(mySqlConnection, sSql, sCampoDevuelto, sRetorno, bEncontrado)

            End Select

            Return sRetorno
        Catch e As Exception
            MsgBox(e.Message, _
               MsgBoxStyle.Critical, "Buscar valor")
        End Try
    End Function
    ''' <summary>
    ''' Writes the looked-up description into the box paired with each code box (1 to 2, 3 to 4,
    ''' through 13 to 14). When bBorrarDescripcion is True, no query runs: the description is
    ''' cleared and bEncontrado is reported as False.
    ''' </summary>
    Private Sub CargarDescripcionesDetalladas(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False, Optional ByVal bBorrarDescripcion As Boolean = False)

        Dim sRetorno As String
        sRetorno = ""
        Try
            If Not bBorrarDescripcion Then
                sRetorno = BuscarValor(sender, bEncontrado)
            Else
                bEncontrado = False
            End If
            Select Case UCase(sender.name)
                Case UCase("piLupa1")
                    TextBox2.Text = sRetorno
                Case UCase("piLupa3")
                    TextBox4.Text = sRetorno
                Case UCase("piLupa5")
                    TextBox6.Text = sRetorno
                Case UCase("piLupa7")
                    TextBox8.Text = sRetorno
                Case UCase("piLupa9")
                    TextBox10.Text = sRetorno
                Case UCase("piLupa11")
                    TextBox12.Text = sRetorno
                Case UCase("piLupa13")
                    TextBox14.Text = sRetorno

            End Select
        Catch e As Exception
            MsgBox(e.Message, _
               MsgBoxStyle.Critical, "Descripciones detalladas")
        End Try

    End Sub
    ''' <summary>
    ''' Attached only after Load has finished, so the writes made during setup do not mark the form
    ''' as changed.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As System.Data.DataColumnChangeEventArgs)
        bModificado = True
    End Sub
    ''' <summary>
    ''' Accepts either a code box name (F8) or a magnifier name (click). An empty selection means
    ''' the list was closed without a pick, and the field is left unchanged.
    ''' </summary>
    Private Function Mostrar_Busquedas(ByVal sNombreLupa As String) As Boolean

        Dim sConsultaSql, sSelect As String
        bBuscadora = True
        Try
            Select Case UCase(sNombreLupa)
                Case UCase("TextBox1"), UCase("piLupa1")
                    sConsultaSql = "SELECT CodigoDeAlmacen as [Almacén], NombreDelAlmacen as Nombre FROM Almacenes "
                    sSelect = Aplicacion.Buscadora(sConsultaSql, "Almacén", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Almacenes")
                    ' After a pick, Tag is set to the new code so that the LostFocus handler sees
                    ' no change and does not run the lookup again. Focus then moves to the code
                    ' box and on to its description box.
                    If sSelect = "" Then Exit Select
                    TextBox1.Text = sSelect
                    CargarDescripcionesDetalladas(piLupa1)
                    TextBox1.Tag = TextBox1.Text
                    TextBox1.Focus()
                    TextBox2.Focus()
                Case UCase("TextBox3"), UCase("piLupa3")
                    sConsultaSql = "SELECT CodigoDeAlmacen as [Almacén], NombreDelAlmacen as Nombre FROM Almacenes "
                    sSelect = Aplicacion.Buscadora(sConsultaSql, "Almacén", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Almacenes")
                    If sSelect = "" Then Exit Select
                    TextBox3.Text = sSelect
                    CargarDescripcionesDetalladas(piLupa3)
                    TextBox3.Tag = TextBox3.Text
                    TextBox3.Focus()
                    TextBox4.Focus()
                Case UCase("TextBox5"), UCase("piLupa5")
                    sConsultaSql = "SELECT CodigoDeAlmacen as [Almacén], NombreDelAlmacen as Nombre FROM Almacenes "
                    sSelect = Aplicacion.Buscadora(sConsultaSql, "Almacén", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Almacenes")
                    If sSelect = "" Then Exit Select
                    TextBox5.Text = sSelect
                    CargarDescripcionesDetalladas(piLupa5)
                    TextBox5.Tag = TextBox5.Text
                    TextBox5.Focus()
                    TextBox6.Focus()
                Case UCase("TextBox7"), UCase("piLupa7")
                    sConsultaSql = "SELECT CodigoDeAlmacen as [Almacén], NombreDelAlmacen as Nombre FROM Almacenes "
                    sSelect = Aplicacion.Buscadora(sConsultaSql, "Almacén", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Almacenes")
                    If sSelect = "" Then Exit Select
                    TextBox7.Text = sSelect
                    CargarDescripcionesDetalladas(piLupa7)
                    TextBox7.Tag = TextBox7.Text
                    TextBox7.Focus()
                    TextBox8.Focus()
                Case UCase("TextBox9"), UCase("piLupa9")
                    sConsultaSql = "SELECT TipoDeMovimiento, Descripcion FROM TiposMovimientoAlmacen "
                    sSelect = Aplicacion.Buscadora(sConsultaSql, "TipoDeMovimiento", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Tipos de movimiento")
                    If sSelect = "" Then Exit Select
                    TextBox9.Text = sSelect
                    CargarDescripcionesDetalladas(piLupa9)
                    TextBox9.Tag = TextBox9.Text
                    TextBox9.Focus()
                    TextBox10.Focus()
                Case UCase("TextBox11"), UCase("piLupa11")
                    sConsultaSql = "SELECT Tarifa, Comentario FROM TiposDeTarifa "
                    sSelect = Aplicacion.Buscadora(sConsultaSql, "Tarifa", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Tipos de tarifa")
                    If sSelect = "" Then Exit Select
                    TextBox11.Text = sSelect
                    CargarDescripcionesDetalladas(piLupa11)
                    TextBox11.Tag = TextBox11.Text
                    TextBox11.Focus()
                    TextBox12.Focus()
                Case UCase("TextBox13"), UCase("piLupa13")
                    sConsultaSql = "SELECT Tarifa, Comentario FROM TiposDeTarifa "
                    sSelect = Aplicacion.Buscadora(sConsultaSql, "Tarifa", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Tipos de tarifa")
                    If sSelect <> "" Then
                        TextBox13.Text = sSelect
                        CargarDescripcionesDetalladas(piLupa13)
                        TextBox13.Tag = TextBox13.Text
                        TextBox13.Focus()
                        TextBox14.Focus()
                    End If
            End Select
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.Critical, "No se ha podido lanzar la lista")
        End Try
        ' Reached even after an error, because the catch does not rethrow, so LostFocus validation
        ' resumes.
        bBuscadora = False
    End Function

#End Region


#End Region

#Region "Formularios/Ventanas"

#Region "Form evento (DIS)"
    ''' <summary>
    ''' Releases the shared connection before notifying Aplicacion that the form is closing.
    ''' </summary>
    Private Sub frmConfigurarEmpresaAlmacen_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Cerrar el formulario forzadamente
        If MiConexion IsNot Nothing Then MiConexion.Dispose()
        Aplicacion.SalirForzadoConfiguracionEmpresa(False)
    End Sub
#End Region

#Region "Form evento (KEY)"
    Private Sub frmConfigurarEmpresaAlmacen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Llamamos a la función intro abstracta para que de la sensación 
        ' de arriba-abajo al pulsar enter en los objetos susceptibles
        Aplicacion.Intro(sender, e)
    End Sub

    ''' <summary>
    ''' F8 passes the focused control's name, so only the seven code boxes open a list. F12 acts
    ''' like the Accept button. F1 opens help at the topic set in Load.
    ''' </summary>
    Private Sub frmConfigurarEmpresaAlmacen_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.F8 Then
            Mostrar_Busquedas(Me.ActiveControl.Name)
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F12 Then
            Me.btAceptar.PerformClick()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F1 Then
            Aplicacion.Help(Aplicacion.HelpTopicId)
        End If
    End Sub

#End Region

#Region "Form evento"
    ' LOAD
    Private Sub frmConfigurarEmpresaAlmacen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Llamada a ayuda. Selección de topic
        Aplicacion.HelpTopicId = "99900005"
        ' Almacén/Localizaciones
        ConectarBD()
        ' taEmpresa is Nothing only when ConectarBD failed before creating the table. If only the
        ' bindings failed, the table exists and the form stays open.
        If taEmpresa Is Nothing Then
            Me.Close()
            Exit Sub
        End If
        ' Order matters: the radio buttons need the filled table, and the ColumnChanged handler is
        ' attached last so that these writes do not set bModificado.
        RellenarCamposDesligados()
        CargarAuditoria()
        AddHandler taEmpresa.ColumnChanged, AddressOf OnColumnChanged
    End Sub

    ''' <summary>
    ''' Runs as the bound boxes receive their binding context. Any of the seven code boxes triggers
    ''' a check of all seven, but a box is looked up only when it has a code and an empty
    ''' description, so repeated firings skip boxes that are already filled. TextBox15 runs no
    ''' lookup but still gets its Tag baseline.
    ''' </summary>
    Private Sub TextBox1_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.BindingContextChanged, TextBox3.BindingContextChanged, TextBox5.BindingContextChanged, TextBox7.BindingContextChanged, TextBox9.BindingContextChanged, TextBox11.BindingContextChanged, TextBox13.BindingContextChanged, TextBox15.BindingContextChanged
        ' Buscamos las descripciones de los códigos que hay en los campos de texto
        If sender.name = "TextBox1" Or sender.name = "TextBox3" Or sender.name = "TextBox5" Or sender.name = "TextBox7" _
        Or sender.name = "TextBox9" Or sender.name = "TextBox11" Or sender.name = "TextBox13" Then
            If TextBox1.Text <> "" And TextBox2.Text = "" Then
                CargarDescripcionesDetalladas(piLupa1)
            End If
            If TextBox3.Text <> "" And TextBox4.Text = "" Then
                CargarDescripcionesDetalladas(piLupa3)
            End If
            If TextBox5.Text <> "" And TextBox6.Text = "" Then
                CargarDescripcionesDetalladas(piLupa5)
            End If
            If TextBox7.Text <> "" And TextBox8.Text = "" Then
                CargarDescripcionesDetalladas(piLupa7)
            End If
            If TextBox9.Text <> "" And TextBox10.Text = "" Then
                CargarDescripcionesDetalladas(piLupa9)
            End If
            If TextBox11.Text <> "" And TextBox12.Text = "" Then
                CargarDescripcionesDetalladas(piLupa11)
            End If
            If TextBox13.Text <> "" And TextBox14.Text = "" Then
                CargarDescripcionesDetalladas(piLupa13)
            End If

        End If
        ' Tag keeps the text as first shown, which the LostFocus handler compares with to detect
        ' real edits.
        sender.tag = sender.text
    End Sub
    ''' <summary>
    ''' Audits only when the row is Modified or bModificado is set. For each column other than Logo,
    ''' it compares the original value with the proposed value (while a bound control still holds an
    ''' open edit) or with the current value. When they differ, it records "ALMACEN: column" with
    ''' the new value. Errors on one column, such as a row with no Original version, are swallowed
    ''' so the other columns are still checked.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean
        Try
            If ((taEmpresa.Rows(0).RowState = DataRowState.Modified) Or bModificado) Then
                Dim j As Integer
                For j = 0 To taEmpresa.Columns.Count - 1
                    Try
                        ' The quotes around both names make this a whole-name match, so only a
                        ' column named Logo (in any case) is skipped; a name like Log does not
                        ' match.
                        If (InStr(UCase("'Logo'"), UCase("'" & taEmpresa.Columns(j).ColumnName & "'")) = 0) Then
                            If taEmpresa.Rows(0).HasVersion(DataRowVersion.Proposed) Then
                                If CheckDBNull(taEmpresa.Rows(0)(j, DataRowVersion.Original), enumObjectType.StrType) _
                                    <> CheckDBNull(taEmpresa.Rows(0)(j, DataRowVersion.Proposed), enumObjectType.StrType) Then
                                    ActualizarAuditoriaEmpresa(taAuditoria, "ALMACEN: " & taEmpresa.Columns(j).ColumnName, CStr(CheckDBNull(taEmpresa.Rows(0)(j, DataRowVersion.Proposed), enumObjectType.StrType)), "M", "EMPRESA")
                                End If
                            ElseIf taEmpresa.Rows(0).HasVersion(DataRowVersion.Current) Then
                                If CheckDBNull(taEmpresa.Rows(0)(j, DataRowVersion.Original), enumObjectType.StrType) <> _
                                    CheckDBNull(taEmpresa.Rows(0)(j, DataRowVersion.Current), enumObjectType.StrType) Then
                                    ActualizarAuditoriaEmpresa(taAuditoria, "ALMACEN: " & taEmpresa.Columns(j).ColumnName, CStr(CheckDBNull(taEmpresa.Rows(0)(j, DataRowVersion.Current), enumObjectType.StrType)), "M", "EMPRESA")
                                End If
                            End If
                        End If

                    Catch
                    End Try
                Next
            End If

            ' Ends the pending edit so that proposed values become current before the adapter
            ' sends them. The company row is written before the audit rows.
            taEmpresa.Rows(0).EndEdit()
            daEmpresa.Update(taEmpresa)
            daAuditoria.Update(taAuditoria)
            Return True
        Catch myerror As Exception
            MsgBox("Error guardando los datos: " & myerror.Message, MsgBoxStyle.Critical)
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Accept validates the formula first and stays open if it is blank. Otherwise it saves and
    ''' closes, even when saving reported an error. Cancel with changes asks, defaulting to No. Yes
    ''' validates, saves and closes, and No closes without saving.
    ''' </summary>
    Private Sub bt0Aceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancelar.Click, btAceptar.Click
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                ' Actualizar DataSet
                If ControlesFormulaDisponible() Then
                    If taEmpresa.Rows.Count > 0 Then
                        Try
                            ' Actualizar DataSet
                            GuardarDatosBD()

                        Catch myMessage As Exception
                            MessageBox.Show(myMessage.Message)
                        End Try
                    End If
                    Me.Dispose()
                End If
            Case UCase("BtCancelar")
                If bModificado Then
                    sStr = "Se han efectuado cambios. ¿Desea aceptar dichos cambios?"
                    If MsgBox(sStr, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                        If ControlesFormulaDisponible() Then
                            If taEmpresa.Rows.Count > 0 Then
                                Try
                                    ' Actualizar DataSet
                                    GuardarDatosBD()

                                Catch myMessage As Exception
                                    MessageBox.Show(myMessage.Message)
                                End Try
                                Me.Dispose()
                            End If
                        End If

                    Else
                        Me.Dispose()
                    End If
                End If

        End Select

    End Sub

#End Region

#Region "Generales"
    ''' <summary>
    ''' Selects the displayed digits on entry, so typing replaces the value. For example, a value of
    ''' 3 selects one character.
    ''' </summary>
    Private Sub NumericUpDown1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.Enter
        sender.Select(0, Len(sender.Value.ToString))
    End Sub

#End Region


#Region "Lupas y etiquetas"

    ''' <summary>
    ''' Muestra el formulario de búsqueda para incluir un almacén, tipo de movimiento o tarifa
    ''' </summary>
    ''' <param name="sender">Objeto que dispara el evento.</param>
    ''' <param name="e">EvenArgs.</param>
    ''' <remarks>
    ''' Vease tb BuscarValor que busca el valor de negocio para con el id de la tabla
    ''' </remarks>
    Private Sub piLupa1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles piLupa1.Click, _
                piLupa3.Click, piLupa5.Click, piLupa7.Click, piLupa9.Click, piLupa11.Click, piLupa13.Click

        ' Every magnifier shares this handler, and its name picks the list in Mostrar_Busquedas.
        Mostrar_Busquedas(sender.Name)

    End Sub
#End Region

#Region "RadioButton"
    ''' <summary>
    ''' Writes the checked letters back to the row, mirroring the mapping in
    ''' RellenarCamposDesligados. TipoControl N (RadioButton4) disables both panels and forces
    ''' ImprimirPLS and Caducidad off in the check boxes and in the row. Any other TipoControl
    ''' enables the panels, and S (RadioButton7) also forces TipoSeleccion to A by checking
    ''' RadioButton9 and disabling RadioButton8.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, _
        RadioButton4.CheckedChanged, RadioButton5.CheckedChanged, RadioButton6.CheckedChanged, RadioButton7.CheckedChanged, _
        RadioButton8.CheckedChanged, RadioButton9.CheckedChanged


        If Not taEmpresa Is Nothing Then
            If taEmpresa.Rows.Count > 0 Then
                If RadioButton1.Checked Then taEmpresa.Rows(0).Item("RupturaStock") = "A"
                If RadioButton2.Checked Then taEmpresa.Rows(0).Item("RupturaStock") = "N"
                If RadioButton3.Checked Then taEmpresa.Rows(0).Item("RupturaStock") = "B"

                If RadioButton4.Checked Then taEmpresa.Rows(0).Item("TipoControl") = "N"
                If RadioButton5.Checked Then taEmpresa.Rows(0).Item("TipoControl") = "P"
                If RadioButton6.Checked Then taEmpresa.Rows(0).Item("TipoControl") = "L"
                If RadioButton7.Checked Then taEmpresa.Rows(0).Item("TipoControl") = "S"

                If RadioButton8.Checked Then taEmpresa.Rows(0).Item("TipoSeleccion") = "C"
                If RadioButton9.Checked Then taEmpresa.Rows(0).Item("TipoSeleccion") = "A"
            End If
        End If

        ' This part runs on every CheckedChanged event, including the ones raised during load by
        ' RellenarCamposDesligados.
        If RadioButton4.Checked Then
            Panel1.Enabled = False
            Panel2.Enabled = False
            CheckBox3.Checked = False
            taEmpresa.Rows(0).Item("ImprimirPLS") = 0
            CheckBox4.Checked = False
            taEmpresa.Rows(0).Item("Caducidad") = 0

        Else
            Panel1.Enabled = True
            Panel2.Enabled = True
            RadioButton8.Enabled = True
            If RadioButton7.Checked Then
                RadioButton8.Checked = False
                RadioButton8.Enabled = False
                RadioButton9.Checked = True
            End If
        End If

    End Sub
#End Region

#Region "Lupas de artículo"


    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter, TextBox3.Enter, _
    TextBox5.Enter, TextBox7.Enter, TextBox9.Enter, TextBox11.Enter, TextBox13.Enter, _
    TextBox15.Enter


        ' Selects the whole code on entry so that typing replaces it.
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Button1 puts the fixed formula into TextBox15 and Button2 clears it. The row is written
    ''' directly because the default binding only pushes Text on validation, and bModificado is set
    ''' by hand as well.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click

        Select Case UCase(sender.name)
            Case UCase("Button1")
                TextBox15.Text = "SR-PS+PR"
            Case UCase("Button2")
                TextBox15.Text = ""
        End Select
        taEmpresa.Rows(0).Item("FormulaDisponible") = TextBox15.Text
        bModificado = True
    End Sub

    ''' <summary>
    ''' Appends the clicked label's own text to the formula so that terms and operators alternate.
    ''' Label11 and Label12 are appended only after a non-empty formula that does not end in + or -.
    ''' Labels 13 to 16 are appended only to an empty formula or one ending in + or -. For example,
    ''' after "SR" a Label11 click appends, but a Label13 click does not. The row and bModificado
    ''' are updated even when nothing is appended.
    ''' </summary>
    Private Sub Label11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label11.Click, Label12.Click, Label13.Click, _
        Label14.Click, Label15.Click, Label16.Click
        Dim bContinuar As Boolean
        bContinuar = False
        Select Case UCase(sender.name)
            Case UCase("Label11"), UCase("Label12")
                If Not Microsoft.VisualBasic.Right(TextBox15.Text, 1) = "+" And Not Microsoft.VisualBasic.Right(TextBox15.Text, 1) = "-" And Not TextBox15.Text = "" Then bContinuar = True
            Case UCase("Label13"), UCase("Label14"), UCase("Label15"), UCase("Label16")
                If (Microsoft.VisualBasic.Right(TextBox15.Text, 1) = "+" Or Microsoft.VisualBasic.Right(TextBox15.Text, 1) = "-" Or TextBox15.Text = "") Then bContinuar = True
        End Select
        If bContinuar Then
            TextBox15.Text = TextBox15.Text & sender.text
        End If
        taEmpresa.Rows(0).Item("FormulaDisponible") = TextBox15.Text
        bModificado = True
    End Sub

    Private Sub TextBox1_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus, TextBox2.LostFocus, _
        TextBox3.LostFocus, TextBox4.LostFocus, TextBox5.LostFocus, TextBox6.LostFocus, TextBox7.LostFocus, TextBox8.LostFocus, _
        TextBox9.LostFocus, TextBox10.LostFocus, TextBox11.LostFocus, TextBox12.LostFocus, TextBox13.LostFocus, TextBox14.LostFocus, _
        TextBox15.LostFocus

        Dim mynombrecampo As String
        Dim bEncontrado As Boolean
        mynombrecampo = ""
        ' Skips focus changes caused by the search list and leaves where the text still equals the
        ' Tag baseline, so only real edits run a lookup.
        If bBuscadora Then Exit Sub
        If sender.text = sender.tag Then Exit Sub

        Dim mybool As Boolean
        Select Case UCase(sender.name)
            Case UCase("textbox1"), UCase("textbox3"), UCase("textbox5"), UCase("textbox7"), UCase("textbox9"), UCase("textbox11"), UCase("textbox13")
                ' An emptied code box clears its description without a query, and bEncontrado is
                ' then False.
                mybool = (sender.text = "")
                Select Case UCase(sender.name)
                    Case UCase("textbox1")
                        mynombrecampo = "Almacén"
                        CargarDescripcionesDetalladas(piLupa1, bEncontrado, mybool)
                    Case UCase("textbox3")
                        mynombrecampo = "Almacén"
                        CargarDescripcionesDetalladas(piLupa3, bEncontrado, mybool)
                    Case UCase("textbox5")
                        mynombrecampo = "Almacén"
                        CargarDescripcionesDetalladas(piLupa5, bEncontrado, mybool)
                    Case UCase("textbox7")
                        mynombrecampo = "Almacén"
                        CargarDescripcionesDetalladas(piLupa7, bEncontrado, mybool)
                    Case UCase("textbox9")
                        mynombrecampo = "Tipo de movimiento"
                        CargarDescripcionesDetalladas(piLupa9, bEncontrado, mybool)
                    Case UCase("textbox11")
                        mynombrecampo = "Tarifa"
                        CargarDescripcionesDetalladas(piLupa11, bEncontrado, mybool)
                    Case UCase("textbox13")
                        mynombrecampo = "Tarifa"
                        CargarDescripcionesDetalladas(piLupa13, bEncontrado, mybool)
                End Select
                ' When no match is found, the code box is cleared, so an unknown code cannot
                ' remain in the field.
                If Not bEncontrado Then
                    sender.Text = ""
                    If sender.Text <> "" Then
                        sStr = mynombrecampo & Space(1) & sender.Text & " no existe."
                        MsgBox(sStr, MsgBoxStyle.Critical, Me.Text)
                        sender.Focus()
                    End If
                End If
                ' Resets the baseline so that leaving the box again without editing runs no new
                ' lookup.
                sender.tag = sender.text
        End Select
    End Sub


#End Region

#Region "Validaciones"

    ''' <summary>
    ''' Loads the audit rows over the shared connection and builds commands so that GuardarDatosBD
    ''' can insert new entries. Load ignores the result, and a failure only shows a message.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean
        ' Cabecera
        Try
            Dim sSql As String
            sSql = _
            "select * from Auditoria where Posicion = 0"

            ' Cargar DataSets
            daAuditoria = New SqlClient.SqlDataAdapter(sSql, MiConexion)
            taAuditoria = New DataTable
            daAuditoria.Fill(taAuditoria)
            Dim Builder1 As SqlClient.SqlCommandBuilder
            Builder1 = New SqlClient.SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = Builder1.GetUpdateCommand
            daAuditoria.InsertCommand = Builder1.GetInsertCommand
            daAuditoria.DeleteCommand = Builder1.GetDeleteCommand
            Return True
        Catch myerror As Exception
            MsgBox("Error cargando la auditoría: " & myerror.Message, MsgBoxStyle.Critical)
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Blocks saving when the formula is empty or only spaces. For example, "   " trims to length 0
    ''' and fails. Any exception also returns False.
    ''' </summary>
    Private Function ControlesFormulaDisponible() As Boolean
        ControlesFormulaDisponible = True
        Try
            Dim sError As String
            sError = ""
            If Len(Trim(TextBox15.Text)) = 0 Then
                sError = "Su fórmula del disponible está vacía, y esto no es posible. "

                MsgBox(sError, MsgBoxStyle.Information, "AVISO")
                ControlesFormulaDisponible = False
            End If
        Catch
            ControlesFormulaDisponible = False
        End Try
    End Function
#End Region
#End Region
End Class
