''' <summary>
''' Edits one application user in a dialog: when the caller passes an existing Usuari the form opens
''' in the editing state, otherwise it builds a new CUsuari and opens in the creation state. Load
''' copies the user's fields into the controls. After that, each text box LostFocus, check box Click
''' and level Validating event goes through Validar_Dades, which dispatches by control Name to a
''' Validacio function. That function checks the value with Usuari's own validators and writes any
''' change straight back into Usuari, then calls Canvis to move EstatForm from editing to modified.
''' The Accept and Cancel buttons set the public AltaUsuari and UsuariModificat flags and hide the
''' form, and the caller reads those flags together with the Usuari object. F8 and the magnifier
''' pictures open lookup lists through Mostrar_Busquedas, and a database connection is opened here
''' only when the caller supplied none.
''' </summary>
Public Class frmDataU

    ''' <summary>
    ''' Filled by ConectarBD from the company configuration just before the form opens its own
    ''' connection.
    ''' </summary>
    Private strConnectionString As String
    ''' <summary>
    ''' The caller may hand in an open connection here. If it is Nothing, ContabilidadTEN opens one
    ''' through ConectarBD. The same object is passed to a newly created Usuari and to the parameter
    ''' and scalar queries used by the lookups.
    ''' </summary>
    Public MiConexion As SqlClient.SqlConnection

    Private daUsuario As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
    Private dtUsuario As DataTable = New DataTable

    Private sSql As String
    Private sStr As String
    ''' <summary>
    ''' Raised while Mostrar_Busquedas has a lookup open and lowered when it returns.
    ''' </summary>
    Private bBuscadora As Boolean
    Private bModificado As Boolean

    Private daAuditoria As SqlClient.SqlDataAdapter
    Public taAuditoria As DataTable

    Private daGrupos As SqlClient.SqlDataAdapter
    Private taGrupos As DataSet

    Private daGruposDelUsuario As SqlClient.SqlDataAdapter
    Private taGruposDelUsuario As DataSet

    Private cGrupos As Collection
    Private cGruposDelUsuario As Collection

    ''' <summary>
    ''' The user being edited, and the object the caller reads back. Validated field values are
    ''' written into it immediately, so Cancel only resets the result flags and does not undo values
    ''' already copied here.
    ''' </summary>
    Public Usuari As CUsuari
    ''' <summary>
    ''' Collection keyed by user code. ValidacioCodiUsuari counts duplicates in it and re-keys the
    ''' entry when an existing user's code is renamed.
    ''' </summary>
    Public UsuarisAplicacio As cUsuaris
    ''' <summary>
    ''' Application groups listed in lvGrupos. Groups are fetched from it using the text of the
    ''' selected list item as the key.
    ''' </summary>
    Public GrupsAplicacio As cGrups

    ''' <summary>
    ''' Result for the caller in the creation state: True only after Accept with a code that passes
    ''' validation.
    ''' </summary>
    Public AltaUsuari As Boolean
    ''' <summary>
    ''' Result for the caller in the editing states. Modificado sets it True on any change, and
    ''' Accept or Cancel then overwrite it according to EstatForm.
    ''' </summary>
    Public UsuariModificat As Boolean

    ''' <summary>
    ''' Read in Load to show or hide CheckBoxForzarNivel, so it must be set before the form is
    ''' shown.
    ''' </summary>
    Public UsuariosForzarNivel As Boolean = False

    ''' <summary>
    ''' Read in Load to show or hide the Mail button, so it must be set before the form is shown.
    ''' </summary>
    Public ActivarMail As Boolean = False

    ''' <summary>
    ''' Holds one of the three E_ constants below. It goes from E_EDICIO_USUARI to
    ''' E_EDICIO_USUARI_MODIFICAT on the first change, while the creation state never moves.
    ''' </summary>
    Private EstatForm As Integer

    Private Const E_ALTA_USUARI As Integer = 0
    Private Const E_EDICIO_USUARI As Integer = 1
    Private Const E_EDICIO_USUARI_MODIFICAT As Integer = 2

    ''' <summary>
    ''' True only while the Accept click is being handled. It makes an empty user code an error even
    ''' in the creation state.
    ''' </summary>
    Private bAceptar As Boolean

    ''' <summary>
    ''' Raised while Load copies the user's values into the controls.
    ''' </summary>
    Private bCargando As Boolean = False

    ''' <summary>
    ''' True only when ConectarBD created MiConexion, so the Disposed handler closes a connection
    ''' this form opened and leaves a caller-supplied one alone.
    ''' </summary>
    Private bConexionPropia As Boolean = False

    ''' <summary>
    ''' Compared, ignoring case, with Empresa.TipoContabilidad to decide whether the TEN fields are
    ''' enabled.
    ''' </summary>
    Private Const CONTA_VGE As String = "TelviZa Conta"

    ''' <summary>
    ''' Returns True only when the first Empresa row has EnlaceContable true and TipoContabilidad
    ''' equal to CONTA_VGE. An empty table or any exception, including a failed connection, gives
    ''' False.
    ''' </summary>
    Private Function ContabilidadTEN() As Boolean
        ContabilidadTEN = False
        Try

            If MiConexion Is Nothing Then
                ConectarBD()
            End If

            ' Only the first row is inspected, since Empresa is read as a single configuration
            ' row.
            Dim sSql As String = "SELECT EnlaceContable, TipoContabilidad FROM Empresa WITH (NOLOCK) "
            Dim AdaptadorSQL As New SqlClient.SqlDataAdapter(sSql, MiConexion)
            Dim Tabla As New DataTable
            AdaptadorSQL.Fill(Tabla)
            ' Only the adapter is disposed; MiConexion stays open for the lookups and for the new
            ' Usuari created in Load.
            AdaptadorSQL.Dispose()

            If Tabla.Rows.Count > 0 Then
                ' Both operands are evaluated because this is And, not AndAlso. A DBNull
                ' EnlaceContable makes Convert.ToBoolean throw, the Catch swallows it, and the
                ' result stays False.
                ContabilidadTEN = (Convert.ToBoolean(Tabla.Rows(0).Item("EnlaceContable")) And UCase(Tabla.Rows(0).Item("TipoContabilidad")) = UCase(CONTA_VGE))
            End If
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Opens a fresh connection from the company configuration. Its caller does not use the return
    ''' value and relies on MiConexion and bConexionPropia instead.
    ''' </summary>
    Private Function ConectarBD() As Boolean
        ConectarBD = False
        strConnectionString = Aplicacion.ObtenerConnectionStringConfiguracionEmpresa()
        Try
            MiConexion = New SqlClient.SqlConnection
            ' The ownership flag is set before Open, so even a connection that failed to open is
            ' disposed when the form is disposed.
            bConexionPropia = True
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()
        Catch ex As Exception
            ' On failure only a message is shown. MiConexion is then a closed connection, and the
            ' later Fill in ContabilidadTEN throws into its own Catch.
            MsgBox("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    Private Function RellenarDataBindings(Optional ByVal bMensaje As Boolean = True) As Boolean

        RellenarDataBindings = False

    End Function

    Private Function CargarGruposAplicacion() As Boolean
        CargarGruposAplicacion = False
    End Function

    Private Function CargarGruposUsuario() As Boolean
        CargarGruposUsuario = False
    End Function

    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean

        GuardarDatosBD = False
    End Function

    ''' <summary>
    ''' Matches the DataTable ColumnChanged signature and only marks the user as modified.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As DataColumnChangeEventArgs)
        Modificado()
    End Sub

    ''' <summary>
    ''' Sets only the caller-visible modified flag. Unlike Canvis it leaves EstatForm as it is.
    ''' </summary>
    Private Sub Modificado()
        UsuariModificat = True
    End Sub

    ''' <summary>
    ''' Moves the editing state to modified on the first change. The creation state and the
    ''' already-modified state are unchanged by it.
    ''' </summary>
    Private Sub Canvis()
        If EstatForm = E_EDICIO_USUARI Then EstatForm = E_EDICIO_USUARI_MODIFICAT
        Modificado()
    End Sub

    ''' <summary>
    ''' Checks the user code typed in TextBoxUsuario against UsuarisAplicacio, ignoring case, and on
    ''' success stores it in Usuari. On failure it restores the previous code into the box and
    ''' refocuses it.
    ''' </summary>
    Private Function ValidacioCodiUsuari() As Boolean
        Dim sMsg As String
        Dim iRows As Integer = 0

        ValidacioCodiUsuari = True
        If TextBoxUsuario.Text = "" Then
            ' An empty code is tolerated while creating a user until Accept raises bAceptar. In
            ' the editing states it is always rejected.
            If Not (EstatForm = E_ALTA_USUARI) Or bAceptar Then
                Beep()
                sMsg = "La identificación del usuario no puede estar vacía. Es necesario introducir una identificación para el usuario."
                MsgBox(sMsg, MsgBoxStyle.Exclamation, Aplicacion.Traducir("Aviso"))
                ValidacioCodiUsuari = False
                TextBoxUsuario.Text = Usuari.CodiUsuari
                TextBoxUsuario.Focus()
                Exit Function
            End If
        Else

            ' s'avisa que no s'ha de repetir cap usuari
            Dim us As CUsuari

            ' Counts the users whose code equals the typed text ignoring case; for example, typing
            ' "ana" matches a stored "ANA".
            For Each us In UsuarisAplicacio.Usuaris
                If UCase(us.CodiUsuari) = UCase(TextBoxUsuario.Text) Then iRows = iRows + 1
            Next

            ' In the creation state, one match means the code is already taken.
            If (EstatForm = E_ALTA_USUARI) And (iRows = 1) Then
                ValidacioCodiUsuari = False

            ElseIf (Not (EstatForm = E_ALTA_USUARI)) And (iRows >= 1) _
                            And (Not (UCase(Usuari.CodiUsuari) = UCase(TextBoxUsuario.Text))) Then
                ValidacioCodiUsuari = False

            End If
        End If

        If ValidacioCodiUsuari Then
            ' This comparison is case-sensitive, so a case-only rename such as "ana" to "ANA"
            ' still counts as a change and re-keys the collection.
            If Usuari.CodiUsuari <> TextBoxUsuario.Text Then
                If (EstatForm = E_EDICIO_USUARI) Or (EstatForm = E_EDICIO_USUARI_MODIFICAT) Then
                    ' Order matters here: Item and Remove must use the old key before CodiUsuari
                    ' is overwritten. Afterwards the collection holds Usuari itself under the new
                    ' key.
                    Usuari.CopiarDadesUsuari(UsuarisAplicacio.Usuaris.Item(Usuari.CodiUsuari))
                    UsuarisAplicacio.Usuaris.Remove(Usuari.CodiUsuari)
                    Usuari.CodiUsuari = TextBoxUsuario.Text
                    UsuarisAplicacio.Usuaris.Add(Usuari, Usuari.CodiUsuari)
                End If
                ' In the creation state only the object's code changes. The collection is not
                ' touched here.
                Usuari.CodiUsuari = TextBoxUsuario.Text
                Canvis()
            End If
        Else
            ' Reached for duplicate codes; the empty-code case exits earlier with its own message.
            Beep()
            sMsg = "Existe otro usuario con la misma identificación. Debe identificar al usuario de forma única."
            MsgBox(sMsg, MsgBoxStyle.Exclamation, Aplicacion.Traducir("Aviso"))
            ValidacioCodiUsuari = False
            TextBoxUsuario.Text = Usuari.CodiUsuari
            TextBoxUsuario.Focus()
        End If

    End Function

    ''' <summary>
    ''' The comparison ignores case, so a case-only edit such as "ana" to "Ana" is not copied into
    ''' Usuari. It always returns True.
    ''' </summary>
    Private Function ValidacioNomUsuari() As Boolean

        ValidacioNomUsuari = True
        If UCase(TextBoxNombre.Text) <> UCase(Usuari.Nom) Then
            Usuari.Nom = TextBoxNombre.Text
            Canvis()
        End If
    End Function

    ''' <summary>
    ''' Rejects an invalid shop code with a message. An accepted empty box is stored as 0, the same
    ''' value Load shows as an empty box.
    ''' </summary>
    Private Function ValidacioTendes() As Boolean

        If Not Usuari.ValidarTienda(TextBoxTiendaVinculada.Text, "") Then
            MsgBox("Código de tienda incorrecto", vbCritical, Aplicacion.Traducir("Aviso"))
            Return False
        Else
            ValidacioTendes = True
            ' The CLng is computed twice with the same IIf; for example, "" becomes 0 and "12"
            ' becomes 12, and the value is stored only when it differs.
            If CLng(IIf(TextBoxTiendaVinculada.Text = "", 0, TextBoxTiendaVinculada.Text)) <> Usuari.TiendaVinculada Then
                Usuari.TiendaVinculada = CLng(IIf(TextBoxTiendaVinculada.Text = "", 0, TextBoxTiendaVinculada.Text))
                Canvis()
            End If
        End If
    End Function

    ''' <summary>
    ''' Validates the authorised-store list with the message from ValidarAlmacen. Unlike most
    ''' fields, the comparison is case-sensitive and the text is stored exactly as typed.
    ''' </summary>
    Private Function ValidacioMagatzems() As Boolean
        Dim sMessage As String = ""

        If Not Usuari.ValidarAlmacen(TextBoxTiendasAutorizadas.Text, sMessage) Then
            MsgBox(sMessage, vbCritical, Aplicacion.Traducir("Aviso"))
            Return False
        Else
            ValidacioMagatzems = True
            If TextBoxTiendasAutorizadas.Text <> Usuari.Tendes Then
                Usuari.Tendes = TextBoxTiendasAutorizadas.Text
                Canvis()
            End If
        End If
    End Function

    Private Function ValidacioTiendasStockVisible() As Boolean
    End Function

    ''' <summary>
    ''' Same rules as ValidacioMagatzems, applied to the list of stores whose stock is visible.
    ''' </summary>
    Private Function ValidacioMagatzemsStockVisible() As Boolean
        Dim sMessage As String = ""

        If Not Usuari.ValidarAlmacen(TextBoxTiendasStock.Text, sMessage) Then
            MsgBox(sMessage, vbCritical, Aplicacion.Traducir("Aviso"))
            Return False
        Else
            ValidacioMagatzemsStockVisible = True
            If TextBoxTiendasStock.Text <> Usuari.TiendasStockVisible Then
                Usuari.TiendasStockVisible = TextBoxTiendasStock.Text
                Canvis()
            End If
        End If
    End Function

    ''' <summary>
    ''' Series are compared ignoring case and stored upper-cased, so "a1" is saved as "A1".
    ''' </summary>
    Private Function ValidacioSeries() As Boolean
        Dim sMessage As String = ""

        If Not Usuari.ValidarSerie(TextBoxSeriesAutorizadas.Text, sMessage) Then
            MsgBox(sMessage, vbCritical, Aplicacion.Traducir("Aviso"))
            Return False
        Else
            ValidacioSeries = True
            If UCase(TextBoxSeriesAutorizadas.Text) <> UCase(Usuari.Series) Then
                Usuari.Series = UCase(TextBoxSeriesAutorizadas.Text)
                Canvis()
            End If
        End If
    End Function

    ''' <summary>
    ''' A signature edit that only changes case is not stored, because the comparison ignores case.
    ''' </summary>
    Private Function ValidacioFirma() As Boolean

        ValidacioFirma = True
        If UCase(TextBoxFirma.Text) <> UCase(Usuari.Firma) Then
            Usuari.Firma = TextBoxFirma.Text
            Canvis()
        End If
    End Function

    ''' <summary>
    ''' The department must pass ValidarDepartamento. Case-only edits are not stored.
    ''' </summary>
    Private Function ValidacioDepartamento() As Boolean
        Dim sMessage As String = ""

        If Not Usuari.ValidarDepartamento(TextBoxDepartamento.Text, sMessage) Then
            MsgBox(sMessage, vbCritical, Aplicacion.Traducir("Aviso"))
            Return False
        Else
            ValidacioDepartamento = True
            If UCase(TextBoxDepartamento.Text) <> UCase(Usuari.Departamento) Then
                Usuari.Departamento = TextBoxDepartamento.Text
                Canvis()
            End If
        End If
    End Function

    ''' <summary>
    ''' There is no format check here. The address is stored only when it differs ignoring case.
    ''' </summary>
    Private Function ValidacioEmail() As Boolean
        ValidacioEmail = True
        If UCase(TextBoxEMail.Text) <> UCase(Usuari.EMail) Then
            Usuari.EMail = TextBoxEMail.Text
            Canvis()
        End If
    End Function

    ''' <summary>
    ''' This is the step that calls Canvis for a level change, because ValueChanged only calls
    ''' Modificado.
    ''' </summary>
    Private Function ValidacioNivell() As Boolean
        ValidacioNivell = True
        If NivelSeguridad.Value <> Usuari.Nivel Then
            Usuari.Nivel = NivelSeguridad.Value
            Canvis()
        End If
    End Function

    ''' <summary>
    ''' Handles the four SMTP boxes by sender name. Server and port compare ignoring case, while
    ''' user and password compare exactly. A name outside the list leaves bCanvi False and changes
    ''' nothing.
    ''' </summary>
    Private Function ValidacioSMTP(ByVal sender As Object) As Boolean
        Dim bCanvi As Boolean
        ValidacioSMTP = True

        Select Case sender.name
            Case "TextBoxServidorSMTP"
                bCanvi = UCase(TextBoxServidorSMTP.Text) <> UCase(Usuari.SMTPServidor)
                If bCanvi Then Usuari.SMTPServidor = TextBoxServidorSMTP.Text
            Case "TextBoxPuertoSMTP"
                bCanvi = UCase(TextBoxPuertoSMTP.Text) <> UCase(Usuari.SMTPPuerto)
                If bCanvi Then Usuari.SMTPPuerto = TextBoxPuertoSMTP.Text
            Case "TextBoxUsuarioSMTP"
                bCanvi = TextBoxUsuarioSMTP.Text <> Usuari.SMTPUsuario
                If bCanvi Then Usuari.SMTPUsuario = TextBoxUsuarioSMTP.Text
            Case "TextBoxPasswordSMTP"
                bCanvi = TextBoxPasswordSMTP.Text <> Usuari.SMTPPassword
                If bCanvi Then Usuari.SMTPPassword = TextBoxPasswordSMTP.Text
        End Select

        If bCanvi Then
            Canvis()
        End If
    End Function

    ''' <summary>
    ''' Handles the TEN boxes by sender name. The INI path compares ignoring case, while user and
    ''' password compare exactly.
    ''' </summary>
    Private Function ValidacioTEN(ByVal sender As Object) As Boolean
        Dim bCanvi As Boolean
        ValidacioTEN = True

        Select Case sender.name
            Case "TextBoxINI"
                bCanvi = UCase(TextBoxINI.Text) <> UCase(Usuari.PathTENIni)
                If bCanvi Then Usuari.PathTENIni = TextBoxINI.Text
            Case "TextBoxUsuarioTEN"
                bCanvi = TextBoxUsuarioTEN.Text <> Usuari.UsuarioTEN
                If bCanvi Then Usuari.UsuarioTEN = TextBoxUsuarioTEN.Text
            Case "TextBoxPasswordTEN"
                bCanvi = TextBoxPasswordTEN.Text <> Usuari.PasswordTEN
                If bCanvi Then Usuari.PasswordTEN = TextBoxPasswordTEN.Text
        End Select

        If bCanvi Then
            Canvis()
        End If
    End Function

    ''' <summary>
    ''' Copies a check box state into Usuari as 1 or 0. The SMTP and Outlook options are written as
    ''' opposites of each other. Canvis runs after every click, even when the value did not change.
    ''' </summary>
    Private Function ValidacioCheck(ByVal sender As Object) As Boolean
        Select Case sender.name
            Case "CheckBoxSMTP"
                Usuari.SMTPEnvio = IIf(sender.checked, 1, 0)
                Usuari.Outlook = Not Usuari.SMTPEnvio
            Case "CheckBoxOutlook"
                Usuari.Outlook = IIf(sender.checked, 1, 0)
                Usuari.SMTPEnvio = Not Usuari.Outlook
            Case "CheckBoxForzarNivel"
                Usuari.ForzarNivel = IIf(sender.checked, 1, 0)
            Case "CheckBoxVerCostesTiendas"
                Usuari.VerCostesTiendas = IIf(sender.checked, 1, 0)
            Case "CheckBoxCredenciales"
                Usuari.Credenciales = IIf(sender.checked, 1, 0)
            Case "CheckBoxBloquearListas"
                Usuari.BloquearEdicionListas = IIf(sender.checked, 1, 0)
        End Select

        Canvis()
    End Function

    ''' <summary>
    ''' Tariffs follow the series rule: they are validated, compared ignoring case, and stored
    ''' upper-cased.
    ''' </summary>
    Private Function ValidacioTarifas() As Boolean
        Dim sMessage As String = ""

        If Not Usuari.ValidarTarifa(TextBoxTarifasAutorizadas.Text, sMessage) Then
            MsgBox(sMessage, vbCritical, Aplicacion.Traducir("Aviso"))
            Return False
        Else
            ValidacioTarifas = True
            If UCase(TextBoxTarifasAutorizadas.Text) <> UCase(Usuari.Tarifas) Then
                Usuari.Tarifas = UCase(TextBoxTarifasAutorizadas.Text)
                Canvis()
            End If
        End If
    End Function

    ''' <summary>
    ''' Central dispatcher keyed on the control's Name, called from LostFocus, the check box Click
    ''' handlers, the level Validating handler and Accept. A name with no case, such as
    ''' TextBoxFechaAlta, returns True.
    ''' </summary>
    Private Function Validar_Dades(ByVal sender As Object) As Boolean

        Validar_Dades = True

        Select Case sender.name

            Case "TextBoxUsuario"
                Validar_Dades = ValidacioCodiUsuari()

            Case "TextBoxNombre"
                Validar_Dades = ValidacioNomUsuari()

            Case "TextBoxEMail"
                Validar_Dades = ValidacioEmail()

            Case "NivelSeguridad"
                Validar_Dades = ValidacioNivell()

            Case "TextBoxFirma"
                Validar_Dades = ValidacioFirma()

            Case "TextBoxServidorSMTP", "TextBoxPuertoSMTP", "TextBoxUsuarioSMTP", "TextBoxPasswordSMTP"
                Validar_Dades = ValidacioSMTP(sender)

            Case "TextBoxDepartamento"
                Validar_Dades = ValidacioDepartamento()

            Case "TextBoxTiendasAutorizadas"
                Validar_Dades = ValidacioMagatzems()

            Case "TextBoxTiendasStock"
                Validar_Dades = ValidacioMagatzemsStockVisible()

            Case "TextBoxSeriesAutorizadas"
                Validar_Dades = ValidacioSeries()

            Case "CheckBoxSMTP", "CheckBoxOutlook"
                Validar_Dades = ValidacioCheck(sender)

            Case "CheckBoxForzarNivel", "CheckBoxVerCostesTiendas", "CheckBoxCredenciales"
                Validar_Dades = ValidacioCheck(sender)

            Case "TextBoxTiendaVinculada"
                Validar_Dades = ValidacioTendes()

            Case "CheckBoxBloquearListas"
                Validar_Dades = ValidacioCheck(sender)

            Case "TextBoxTarifasAutorizadas"
                Validar_Dades = ValidacioTarifas()
            Case "TextBoxINI", "TextBoxUsuarioTEN", "TextBoxPasswordTEN"
                Validar_Dades = ValidacioTEN(sender)
        End Select


        ' Late-bound call on Object. Sending focus back keeps the user on the rejected field.
        If Not Validar_Dades Then sender.Focus()

    End Function

    ''' <summary>
    ''' Accepts the name of a magnifier picture or of its text box, so F8 on a focused box and a
    ''' click on its picture open the same list. Names match ignoring case, which covers both
    ''' piLupa1 and PiLupa2-style names.
    ''' </summary>
    Private Function Mostrar_Busquedas(ByVal sNombreLupa As String) As Boolean
        Dim sSql As String
        Dim sRetorno As String = ""

        bBuscadora = True
        Select Case UCase(sNombreLupa)

            Case UCase("piLupa1"), UCase("TextBoxDepartamento")
                sSql = "SELECT Descripcion FROM Departamentos ORDER BY Descripcion"
                sRetorno = Aplicacion.Buscadora(sSql, "Descripcion", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Departamentos")
                If sRetorno <> "" Then
                    TextBoxDepartamento.Text = sRetorno
                    TextBoxDepartamento.Focus()
                    ' TAB moves focus out of the filled box, so its LostFocus handler validates
                    ' the chosen value and copies it into Usuari. When the lookup returns nothing,
                    ' the box is left as it was.
                    SendKeys.Send("{TAB}")
                End If

            Case UCase("piLupa2"), UCase("TextBoxTiendasAutorizadas")
                Dim iAlmacenTransito As Long = 0

                ' When the parameter is "S", the transit store is left out of the list. Its code
                ' comes from Empresa, with NULL read as 0; for example, a transit store of 0 gives
                ' WHERE CodigoDeAlmacen <> 0.
                If Aplicacion.Parametro(MiConexion, "Almacen", "MostrarAlmacenTransitoEnListasAlmacen", "", "") <> "S" Then
                    sSql = "SELECT CodigoDeAlmacen, NombreDelAlmacen FROM Almacenes ORDER BY CodigoDeAlmacen "
                Else
                    iAlmacenTransito = CLng(Aplicacion.EjecutarScalar(MiConexion, "SELECT ISNULL(AlmacenTransito,0) FROM Empresa", ""))
                    sSql = "SELECT CodigoDeAlmacen, NombreDelAlmacen FROM Almacenes " & _
                    "WHERE CodigoDeAlmacen <> " & CStr(iAlmacenTransito) & "  ORDER BY CodigoDeAlmacen "
                End If
                sRetorno = Aplicacion.Buscadora(sSql, "CodigoDeAlmacen", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, True, "", "Departamentos")
                If sRetorno <> "" Then
                    TextBoxTiendasAutorizadas.Text = sRetorno
                    TextBoxTiendasAutorizadas.Focus()
                    SendKeys.Send("{TAB}")
                End If

            ' Same store list and transit filter as above, filling the stock-visible box.
            Case UCase("piLupa3"), UCase("TextBoxTiendasStock")
                Dim iAlmacenTransito As Long = 0

                If Aplicacion.Parametro(MiConexion, "Almacen", "MostrarAlmacenTransitoEnListasAlmacen", "", "") <> "S" Then
                    sSql = "SELECT CodigoDeAlmacen, NombreDelAlmacen FROM Almacenes ORDER BY CodigoDeAlmacen "
                Else
                    iAlmacenTransito = CLng(Aplicacion.EjecutarScalar(MiConexion, "SELECT ISNULL(AlmacenTransito,0) FROM Empresa", ""))
                    sSql = "SELECT CodigoDeAlmacen, NombreDelAlmacen FROM Almacenes " & _
                    "WHERE CodigoDeAlmacen <> " & CStr(iAlmacenTransito) & " ORDER BY CodigoDeAlmacen "
                End If
                sRetorno = Aplicacion.Buscadora(sSql, "CodigoDeAlmacen", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, True, "", "Departamentos")
                If sRetorno <> "" Then
                    TextBoxTiendasStock.Text = sRetorno
                    TextBoxTiendasStock.Focus()
                    SendKeys.Send("{TAB}")
                End If

            ' Lists document series, returning the Serie column into the authorised-series box.
            Case UCase("piLupa4"), UCase("TextBoxSeriesAutorizadas")
                sSql = "SELECT Serie, Notas, EnlaceContable, ExentoIva, SufijoRpt, Empresa FROM SeriesDocumentos ORDER BY Serie"
                sRetorno = Aplicacion.Buscadora(sSql, "Serie", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, True, "", "Departamentos")
                If sRetorno <> "" Then
                    TextBoxSeriesAutorizadas.Text = sRetorno
                    TextBoxSeriesAutorizadas.Focus()
                    SendKeys.Send("{TAB}")
                End If

            ' Lists shops by number, returning NumeroDeTienda into the linked-shop box.
            Case UCase("piLupa5"), UCase("TextBoxTiendaVinculada")
                sSql = "SELECT NumeroDeTienda, Nombre FROM Tiendas ORDER BY NumeroDeTienda"
                sRetorno = Aplicacion.Buscadora(sSql, "NumeroDeTienda", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, True, "", "Departamentos")
                If sRetorno <> "" Then
                    TextBoxTiendaVinculada.Text = sRetorno
                    TextBoxTiendaVinculada.Focus()
                    SendKeys.Send("{TAB}")
                End If

            ' Lists tariff types, returning the Tarifa column into the authorised-tariffs box.
            Case UCase("piLupa6"), UCase("TextBoxTarifasAutorizadas")
                sSql = "SELECT Tarifa, Comentario FROM TiposDeTarifa ORDER BY Tarifa"
                sRetorno = Aplicacion.Buscadora(sSql, "Tarifa", Aplicacion.Servidor, Aplicacion.BaseDatos, Aplicacion.Usuario, Aplicacion.Password, True, "", "Departamentos")
                If sRetorno <> "" Then
                    TextBoxTarifasAutorizadas.Text = sRetorno
                    TextBoxTarifasAutorizadas.Focus()
                    SendKeys.Send("{TAB}")
                End If

        End Select
        bBuscadora = False
    End Function

    ''' <summary>
    ''' Checks the field that matches the sender name with the same Usuari validators as the
    ''' Validacio functions. On failure it clears both Text and Tag and refocuses the box, and it
    ''' never writes into Usuari.
    ''' </summary>
    Private Function BuscarValor(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False) As String
        Dim sReturn As String = ""
        Dim sMessage As String = ""

        Try

            Select Case UCase(sender.name)
                Case UCase("piLupa1"), UCase("TextBoxDepartamento")
                    If Not Usuari.ValidarDepartamento(TextBoxDepartamento.Text, sMessage) Then
                        MsgBox(sMessage, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
                        TextBoxDepartamento.Text = ""
                        TextBoxDepartamento.Tag = ""
                        TextBoxDepartamento.Focus()
                    End If

                Case UCase("piLupa2"), UCase("TextBoxTiendasAutorizadas")
                    If Not Usuari.ValidarAlmacen(TextBoxTiendasAutorizadas.Text, sMessage) Then
                        MsgBox(sMessage, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
                        TextBoxTiendasAutorizadas.Text = ""
                        TextBoxTiendasAutorizadas.Tag = ""
                        TextBoxTiendasAutorizadas.Focus()
                    End If

                Case UCase("piLupa3"), UCase("TextBoxTiendasStock")
                    If Not Usuari.ValidarAlmacen(TextBoxTiendasStock.Text, sMessage) Then
                        MsgBox(sMessage, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
                        TextBoxTiendasStock.Text = ""
                        TextBoxTiendasStock.Tag = ""
                        TextBoxTiendasStock.Focus()
                    End If

                Case UCase("piLupa4"), UCase("TextBoxSeriesAutorizadas")
                    If Not Usuari.ValidarSerie(TextBoxSeriesAutorizadas.Text, sMessage) Then
                        MsgBox(sMessage, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
                        TextBoxSeriesAutorizadas.Text = ""
                        TextBoxSeriesAutorizadas.Tag = ""
                        TextBoxSeriesAutorizadas.Focus()
                    End If

                Case UCase("piLupa5"), UCase("TextBoxTiendaVinculada")
                    ' ValidarTienda is called here without a message out-parameter, so a fixed
                    ' message is shown instead.
                    If Not Usuari.ValidarTienda(TextBoxTiendaVinculada.Text, "") Then
                        sMessage = "No existe la tienda"
                        MsgBox(sMessage, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
                        TextBoxTiendaVinculada.Text = ""
                        TextBoxTiendaVinculada.Tag = ""
                        TextBoxTiendaVinculada.Focus()
                    End If

                Case UCase("piLupa6"), UCase("TextBoxTarifasAutorizadas")
                    If Not Usuari.ValidarTarifa(TextBoxTarifasAutorizadas.Text, sMessage) Then
                        MsgBox(sMessage, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
                        TextBoxTarifasAutorizadas.Text = ""
                        TextBoxTarifasAutorizadas.Tag = ""
                        TextBoxTarifasAutorizadas.Focus()
                    End If
            End Select

            BuscarValor = sReturn

        Catch ex As Exception
            ' Any exception from the validators is reported here rather than passed to the caller.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Buscar valor")
        End Try

    End Function

    Private Function CargarAuditoria() As Boolean

        CargarAuditoria = False

    End Function

    Private Sub frmDataU_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    ''' <summary>
    ''' Closes only a connection this form opened itself, so a connection supplied by the caller
    ''' stays usable after the dialog closes.
    ''' </summary>
    Private Sub frmDataU_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If bConexionPropia AndAlso Not MiConexion Is Nothing Then
            MiConexion.Dispose()
        End If
    End Sub

    Private Sub frmDataU_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Aplicacion.Intro(sender, e)

    End Sub

    ''' <summary>
    ''' F8 opens the lookup for whichever control is active; controls with no lookup fall through
    ''' Mostrar_Busquedas untouched. F12 acts as the Accept button.
    ''' </summary>
    Private Sub frmDataU_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.F8 Then
            Call Mostrar_Busquedas(ActiveControl.Name)
        ElseIf e.KeyCode = Keys.F12 Then
            Call btAceptar.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Copies Usuari into the controls and chooses the creation or editing state. The level range
    ''' is set first, so that the Value assignments below fall inside it.
    ''' </summary>
    Private Sub frmDatosUsuario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NivelSeguridad.Minimum = Aplicacion.MinimoNivelUsuarioOGrupo
        NivelSeguridad.Maximum = Aplicacion.MaximoNivelUsuarioOGrupo

        Mail.Visible = ActivarMail
        CheckBoxForzarNivel.Visible = UsuariosForzarNivel

        bAceptar = False

        ' Guarded because selecting Items(0) would throw on an empty list.
        If GrupsAplicacio.Grups.Count > 0 Then
            GrupsAplicacio.MostrarGrups(lvGrupos, ImageList1, "")
            lvGrupos.Items(0).Selected = True
        End If

        bCargando = True

        If Not Usuari Is Nothing Then

            ' The costs check box is shown only when EsTascaPermesa returns False for this task
            ' code.
            CheckBoxVerCostesTiendas.Visible = Not Usuari.EsTascaPermesa("Z01", "")

            TextBoxUsuario.Text = Usuari.CodiUsuari
            TextBoxNombre.Text = Usuari.Nom
            TextBoxEMail.Text = Usuari.EMail
            TextBoxFirma.Text = Usuari.Firma

            TextBoxFechaAlta.Text = Usuari.DataAlta

            TextBoxUltimaModificacion.Text = Usuari.DataUltimaModificacio

            ' A null or below-minimum level is raised to the minimum; for example, a minimum of 1
            ' and a stored level of 0 shows 1.
            NivelSeguridad.Value = CDec(IIf(CheckDBNull(Usuari.Nivel, Aplicacion.enumObjectType.IntType) >= Aplicacion.MinimoNivelUsuarioOGrupo, Usuari.Nivel, Aplicacion.MinimoNivelUsuarioOGrupo))

            TextBoxDepartamento.Text = Usuari.Departamento

            TextBoxTiendasAutorizadas.Text = Usuari.Tendes
            TextBoxTiendasStock.Text = Usuari.TiendasStockVisible
            TextBoxSeriesAutorizadas.Text = Usuari.Series

            CheckBoxForzarNivel.Checked = CType(CheckDBNull(Usuari.ForzarNivel, Aplicacion.enumObjectType.BoolType), Boolean)
            CheckBoxVerCostesTiendas.Checked = CType(CheckDBNull(Usuari.VerCostesTiendas, Aplicacion.enumObjectType.BoolType), Boolean)
            CheckBoxCredenciales.Checked = CType(CheckDBNull(Usuari.Credenciales, Aplicacion.enumObjectType.BoolType), Boolean)

            CheckBoxOutlook.Checked = CType(CheckDBNull(Usuari.Outlook, Aplicacion.enumObjectType.BoolType), Boolean)
            CheckBoxSMTP.Checked = CType(CheckDBNull(Usuari.SMTPEnvio, Aplicacion.enumObjectType.BoolType), Boolean)
            TextBoxServidorSMTP.Text = Usuari.SMTPServidor
            TextBoxPuertoSMTP.Text = Usuari.SMTPPuerto
            TextBoxUsuarioSMTP.Text = Usuari.SMTPUsuario
            TextBoxPasswordSMTP.Text = Usuari.SMTPPassword

            ' A linked shop of 0 or null is shown as an empty box, which ValidacioTendes turns
            ' back into 0.
            TextBoxTiendaVinculada.Text = IIf(CheckDBNull(Usuari.TiendaVinculada, Aplicacion.enumObjectType.IntType) = 0, "", Usuari.TiendaVinculada)

            CheckBoxBloquearListas.Checked = CType(CheckDBNull(Usuari.BloquearEdicionListas, Aplicacion.enumObjectType.BoolType), Boolean)
            TextBoxTarifasAutorizadas.Text = Usuari.Tarifas

            ' The TEN fields are usable only when the company is linked to that accounting type.
            ' Otherwise they are disabled and blanked in the form, while Usuari keeps its stored
            ' values.
            If ContabilidadTEN() Then
                TextBoxINI.Enabled = True
                TextBoxUsuarioTEN.Enabled = True
                TextBoxPasswordTEN.Enabled = True
                TextBoxINI.Text = Usuari.PathTENIni
                TextBoxUsuarioTEN.Text = Usuari.UsuarioTEN
                TextBoxPasswordTEN.Text = Usuari.PasswordTEN
            Else
                TextBoxINI.Enabled = False
                TextBoxUsuarioTEN.Enabled = False
                TextBoxPasswordTEN.Enabled = False
                TextBoxINI.Text = ""
                TextBoxUsuarioTEN.Text = ""
                TextBoxPasswordTEN.Text = ""
            End If


            ' Selecting the first group is guarded the same way as the application group list.
            If Usuari.GrupsUsuari.Count > 0 Then
                Usuari.MostrarGrupsUsuari(ListGruposUsuario, ImageList1)
                ListGruposUsuario.Items(0).Selected = True
            End If

            ' The editing state is set only after every control is filled.
            EstatForm = E_EDICIO_USUARI
        Else
            ' A new user starts with an empty code, today's date in dd/MM/yyyy as the creation
            ' date, this form's connection and its permissions loaded.
            Usuari = New CUsuari
            Usuari.CodiUsuari = "" : Usuari.DataAlta = Format(Now, "dd/MM/yyyy")
            Usuari.MiConexion = MiConexion
            Usuari.ObtenirPermisos()
            TextBoxFechaAlta.Text = Usuari.DataAlta
            NivelSeguridad.Value = NivelSeguridad.Minimum

            EstatForm = E_ALTA_USUARI
        End If

        bCargando = False
    End Sub

    ''' <summary>
    ''' Adds the user to the group selected in lvGrupos. On success the user's level is replaced by
    ''' the group's level and saved through ValidacioNivell. Any exception is silently ignored.
    ''' </summary>
    Private Sub btAñadirAGrupo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAñadirAGrupo.Click
        Try
            If lvGrupos.SelectedIndices.Count > 0 Then
                If Usuari.AfegirAGrup(CType(GrupsAplicacio.Grups(lvGrupos.Items(lvGrupos.SelectedIndices(0)).Text), cGrup)) Then
                    Usuari.MostrarGrupsUsuari(ListGruposUsuario, ImageList1)
                    ' The group's level is floored at the minimum; for example, with a minimum of
                    ' 1, a group at level 0 sets 1 and a group at level 5 sets 5.
                    NivelSeguridad.Value = IIf(GrupsAplicacio.Grups(lvGrupos.Items(lvGrupos.SelectedIndices(0)).Text).Nivel >= Aplicacion.MinimoNivelUsuarioOGrupo, GrupsAplicacio.Grups(lvGrupos.Items(lvGrupos.SelectedIndices(0)).Text).Nivel, Aplicacion.MinimoNivelUsuarioOGrupo)
                    ValidacioNivell()
                    Canvis()
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Removes the user from the group selected in ListGruposUsuario, resolving it through
    ''' GrupsAplicacio. The level set earlier is left unchanged, and exceptions are swallowed.
    ''' </summary>
    Private Sub btEliminarDeGrupo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btEliminarDeGrupo.Click
        Try
            If ListGruposUsuario.SelectedIndices.Count > 0 Then
                If Usuari.EliminarDeGrup(GrupsAplicacio, CType(GrupsAplicacio.Grups(ListGruposUsuario.Items(ListGruposUsuario.SelectedIndices(0)).Text), cGrup)) Then
                    Usuari.MostrarGrupsUsuari(ListGruposUsuario, ImageList1)
                    Canvis()
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves three buttons and tells them apart by name, ignoring case.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAceptar.Click, btCancelar.Click, btCambiarContraseña.Click
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                bAceptar = True
                ' bAceptar is raised first, so an empty code is rejected here even in the creation
                ' state.
                If Validar_Dades(TextBoxUsuario) Then

                    Select Case EstatForm
                        Case E_ALTA_USUARI
                            ' In the creation state the code is checked once more. AltaUsuari is
                            ' True only when it passes, and the modification date is stamped only
                            ' then.
                            If ValidacioCodiUsuari() Then
                                Usuari.DataUltimaModificacio = Format(Now, "dd/MM/yyyy")
                                AltaUsuari = True
                            Else
                                AltaUsuari = False
                                UsuariModificat = False
                            End If
                        ' Only an edit that went through Canvis gets a new modification date and
                        ' is reported as modified.
                        Case E_EDICIO_USUARI_MODIFICAT
                            Usuari.DataUltimaModificacio = Format(Now, "dd/MM/yyyy")
                            UsuariModificat = True
                        ' An edit with no recorded change reports nothing modified, even if
                        ' Modificado had set the flag earlier.
                        Case E_EDICIO_USUARI
                            UsuariModificat = False
                    End Select

                    Me.Visible = False

                End If
                bAceptar = False
                DialogResult = System.Windows.Forms.DialogResult.OK

            ' Cancel reports no creation or no modification through the flags. Values already
            ' written into Usuari by the validations stay there.
            Case UCase("BtCancelar")
                Select Case EstatForm
                    Case E_ALTA_USUARI
                        AltaUsuari = False
                    Case E_EDICIO_USUARI, E_EDICIO_USUARI_MODIFICAT
                        UsuariModificat = False
                End Select
                Me.Visible = False
                DialogResult = System.Windows.Forms.DialogResult.OK

            Case UCase("btCambiarContraseña")
                Call CambiarPassWord()
        End Select
    End Sub

    ''' <summary>
    ''' Every magnifier picture passes its own name, and Mostrar_Busquedas maps it to the matching
    ''' list.
    ''' </summary>
    Private Sub piLupa1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles piLupa1.Click, PiLupa2.Click, PiLupa3.Click, PiLupa4.Click, PiLupa5.Click, PiLupa6.Click
        Mostrar_Busquedas(sender.name)
    End Sub

    Private Sub CheckBoxOutlook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOutlook.Click

        ' Keeps the two send options opposite in the form before the value is stored.
        CheckBoxSMTP.Checked = Not CheckBoxOutlook.Checked

        ' No validation runs while Cancel holds the focus, so cancelling is never blocked.
        If btCancelar.Focused Then Exit Sub
        Validar_Dades(sender)

    End Sub

    Private Sub CheckBoxSMTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSMTP.Click
        ' Mirror of the Outlook handler: the two boxes always end opposite.
        CheckBoxOutlook.Checked = Not CheckBoxSMTP.Checked

        If btCancelar.Focused Then Exit Sub
        Validar_Dades(sender)


    End Sub

    ''' <summary>
    ''' Shared LostFocus handler for every text box. When focus has moved to Cancel, validation is
    ''' skipped so that an invalid field cannot trap the user.
    ''' </summary>
    Private Sub TextBoxTiendasAutorizadas_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTiendasAutorizadas.LostFocus, TextBoxDepartamento.LostFocus, TextBoxTiendasStock.LostFocus, TextBoxSeriesAutorizadas.LostFocus, TextBoxFirma.LostFocus, TextBoxNombre.LostFocus, TextBoxEMail.LostFocus, TextBoxTiendaVinculada.LostFocus, TextBoxUsuario.LostFocus, TextBoxFechaAlta.LostFocus, TextBoxTarifasAutorizadas.LostFocus, TextBoxPasswordTEN.LostFocus, TextBoxINI.LostFocus, TextBoxUsuarioTEN.LostFocus, TextBoxServidorSMTP.LostFocus, TextBoxPuertoSMTP.LostFocus, TextBoxUsuarioSMTP.LostFocus, TextBoxPasswordSMTP.LostFocus
        If btCancelar.Focused Then Exit Sub
        Validar_Dades(sender)

    End Sub

    ''' <summary>
    ''' Opens the password dialog modally on the same Usuari object and disposes it after it closes.
    ''' </summary>
    Private Sub CambiarPassWord()
        Dim fCambiarPass As frmPWD = New frmPWD
        With fCambiarPass
            .Usuari = Usuari
            .StartPosition = FormStartPosition.CenterScreen
            If .ShowDialog() = DialogResult.OK Then
                ' The user is marked changed only when the password dialog returns OK.
                Canvis()
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' e.Cancel is never set, so focus leaves the control even when validation fails.
    ''' </summary>
    Private Sub NivelSeguridad_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NivelSeguridad.Validating
        Validar_Dades(sender)
    End Sub

    ''' <summary>
    ''' Also fires when Load or a group assignment sets Value. It only marks the user modified; the
    ''' state change waits for Validating.
    ''' </summary>
    Private Sub NivelSeguridad_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NivelSeguridad.ValueChanged
        Modificado()
    End Sub

    ''' <summary>
    ''' These four boxes carry no paired option, so each click goes straight to ValidacioCheck.
    ''' </summary>
    Private Sub CheckBoxForzarNivel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxForzarNivel.Click, CheckBoxVerCostesTiendas.Click, CheckBoxCredenciales.Click, CheckBoxBloquearListas.Click
        Validar_Dades(sender)
    End Sub

    ''' <summary>
    ''' Sends a mail from the logged-in application user's address, using that user's SMTP server,
    ''' account and port, to the address typed in TextBoxEMail.
    ''' </summary>
    Private Sub Mail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Mail.Click

        Dim iPuerto As Integer
        Dim sUsuari As String = Trim(Aplicacion.UsuariAplicacio.EMail)
        Dim dUsuari As String = Trim(TextBoxEMail.Text)
        Dim sServidor As String = Trim(Aplicacion.UsuariAplicacio.SMTPServidor)
        Dim sUsuarioSMTP As String = Trim(Aplicacion.UsuariAplicacio.SMTPUsuario)
        Dim sPasswordSMTP As String = Aplicacion.UsuariAplicacio.SMTPPassword
        Try
            ' A port that cannot convert to Integer shows the conversion error and stops before
            ' any send.
            iPuerto = CType(Aplicacion.UsuariAplicacio.SMTPPuerto, Integer)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Aplicacion.Traducir("Aviso"))
            Exit Sub
        End Try
        ' The mail is sent only when both the sender and recipient addresses are non-empty after
        ' trimming.
        If Not sUsuari = "" And Not dUsuari = "" Then
            Aplicacion.EnviarMail(sUsuari, dUsuari, sServidor, sUsuarioSMTP, sPasswordSMTP, iPuerto)
        End If

    End Sub

End Class
