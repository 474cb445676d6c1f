' Collects a user name and password, checks them against one of two web services chosen by
' EsSydeRel, and on success stores the credentials, session data and licence flags in shared
' application state before closing with DialogResult OK. The caller sets Idioma, Usuario, Password
' and EsSydeRel before showing the form. Load then runs PreparaLayout, which applies the language
' through the same handlers the language buttons use. btAceptar_Click turns the service's numeric
' status into a localized message, a log entry or further steps: CumplimentarDatosRegistro fills
' the registration record, and CerrarSesion/CancelarSesion release a session held elsewhere and
' may retry the login once. The links send a password reminder by mail or open the account web
' pages, and clicking either text field pops up an on-screen keyboard.
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.web

#Region " Imports "

#End Region

#Region "frmUsuario"
''' <summary>
''' Clase de entrada de Usuario y datos de conexión.
''' </summary>
Public Class frmUsuario
#Region " Atributos Locales "
    ''' <summary>
    ''' IP address of this machine, read once in frmUsuario_Load and left empty if that lookup
    ''' throws. It is joined with the shop and till numbers into a location text sent with each
    ''' login, e.g. "&lt;ip&gt; / T3C1" for shop 3, till 1.
    ''' </summary>
    Private sMyIP As String = ""
    ''' <summary>
    ''' Language code preset by the caller through Idioma, which PreparaLayout uses to pick a
    ''' language handler. btAceptar_Click declares a local of the same name, so a language returned
    ''' by the login service never writes back into this field.
    ''' </summary>
    Private sIdioma As String = ""
    ''' <summary>
    ''' Preset user name, copied into txtUsuario by PreparaLayout. When it is empty in EsSydeRel
    ''' mode, the office link becomes an account-registration link.
    ''' </summary>
    Private sUsuario As String = ""
    ''' <summary>
    ''' Preset password, copied into txtPwd by PreparaLayout before the form is shown.
    ''' </summary>
    Private sPassword As String = ""
    ''' <summary>
    ''' Chooses between the two login services and flows in btAceptar_Click and CancelarSesion, and
    ''' which logos and links PreparaLayout shows.
    ''' </summary>
    Private bEsSydeRel As Boolean
    ''' <summary>
    ''' Each language handler sets this to True, and PreparaLayout sets it back to False after
    ''' applying the preset language. It is therefore True only after the user clicks a language
    ''' button on this form, and in that case the chosen language replaces the one the login service
    ''' returns.
    ''' </summary>
    Private blnCambiadoIdioma As Boolean = False
    ''' <summary>
    ''' Re-entry guard. CerrarSesion calls btAceptar_Click, which can reach CerrarSesion again
    ''' through the "other session open" path. While this is True, that inner call skips the retry,
    ''' so a login loops at most once.
    ''' </summary>
    Private blnReintentandoSesion As Boolean = False
#End Region

#Region "Properties"

#Region " Idioma "
    ''' <summary>
    ''' Read by PreparaLayout during Load only. Setting it after the form has loaded does not change
    ''' the captions.
    ''' </summary>
    Public Property Idioma() As String
        Get
            Return Me.sIdioma
        End Get
        Set(ByVal Value As String)
            sIdioma = Value
        End Set
    End Property
#End Region

#Region " Usuario "
    Public Property Usuario() As String
        Get
            Return Me.sUsuario
        End Get
        Set(ByVal Value As String)
            sUsuario = Value
        End Set
    End Property
#End Region

#Region " EsSydeRel "
    ''' <summary>
    ''' Read by PreparaLayout during Load to set logo and link visibility. The handlers read it
    ''' again on every login, link click and language change.
    ''' </summary>
    Public Property EsSydeRel() As Boolean
        Get
            Return Me.bEsSydeRel
        End Get
        Set(ByVal Value As Boolean)
            bEsSydeRel = Value
        End Set
    End Property
#End Region

#Region " Password "
    Public Property Password() As String
        Get
            Return Me.sPassword
        End Get
        Set(ByVal Value As String)
            sPassword = Value
        End Set
    End Property
#End Region

#End Region

#Region " Metodos "
    
    ''' <summary>
    ''' Validates the entered credentials and acts on the status code. Success fills shared state
    ''' and sets DialogResult OK, which closes the modal form. Any message ends up in lbError and in
    ''' the log file. CerrarSesion may call this handler again with Nothing arguments, and neither
    ''' argument is used.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        ' Filled only by the EsSydeRel authentication call. In the cloud path it stays 0.
        Dim iClienteID As Integer
        ' Any previous message is cleared first, so the final check at the end of the handler logs
        ' only this attempt's text.
        lbError.Visible = False
        lbError.Text = ""
        ' Both fields must hold text. Otherwise the handler stops here, having only hidden the
        ' error label.
        If txtUsuario.EditValue <> "" AndAlso txtPwd.EditValue <> "" Then
            Dim strResultado As String = ""
            Dim sIdioma As String = ""
            ' Status from the service. Going by the branches below: 0 success, 1 not
            ' authenticated, 2 account not activated, 3 another session open, 4 no POS permission,
            ' 5 subscription expired, 6 account not found. For -1 the text in the language output
            ' is shown.
            Dim iValidacion As Integer = -1
            ' The variables passed into the service calls below are read afterwards as results, so
            ' each must exist before the call.
            Dim sSessionID As String = ""
            Dim sUsuarioNombre As String = ""
            Dim sNumeroDeSerie As String = ""
            Dim iLicenciaWs As Integer = 0
            Dim strCloudUrlWS As String = ""
            Dim strCloudVersionBD As String = ""
            Dim strCloudID As String = ""
            ' Set only by status 6 in EsSydeRel mode. It triggers the create-account prompt after
            ' the status handling.
            Dim blnCrearCuenta As Boolean = False
            Try

                ' The two services fill different outputs. The EsSydeRel one returns session ID,
                ' client ID, display name and language. The cloud one returns serial number,
                ' display name, web service URL, language, database version and a cloud ID.
                If EsSydeRel Then
                    ' The third argument is the location text, e.g. "<ip> / T2C5" for shop 2 and
                    ' till 5.
                    iValidacion = Aplicacion.WSSydeRel.AutentificacionUsuarioSydeRel(txtUsuario.EditValue, txtPwd.EditValue, _
                                                sMyIP & " / T" & CStr(Aplicacion.intNumeroDeTienda) & "C" & Aplicacion.intNumeroDeCaja, _
                                                sSessionID, iClienteID, sUsuarioNombre, sIdioma)
                Else
                    iValidacion = Aplicacion.WSLicencia.VerificarUsuarioCloud(txtUsuario.EditValue, txtPwd.EditValue, sNumeroDeSerie, sUsuarioNombre, strCloudUrlWS, sIdioma, strCloudVersionBD, strCloudID)
                End If
                Select Case iValidacion
                    Case 0
                        ' EsSydeRel success: store credentials, session and permissions in shared
                        ' state, then fill the registration record and close with OK.
                        If EsSydeRel Then
                            Aplicacion.strSydeRelUsuario = txtUsuario.EditValue
                            Aplicacion.strSydeRelPwd = txtPwd.EditValue
                            ' The service's language is kept unless the user picked one on this
                            ' form and it differs. For example, service "ESP" and user click on
                            ' the DEU button gives "DEU".
                            If blnCambiadoIdioma Then
                                If sIdioma <> txtIdioma.Text Then sIdioma = txtIdioma.Text
                            End If
                            Aplicacion.strSydeRelIdioma = sIdioma
                            Aplicacion.strOfficeSessionID = sSessionID
                            Aplicacion.iOfficeClienteID = iClienteID
                            Aplicacion.strOfficeUsuarioNombre = sUsuarioNombre
                            ' The permissions come from the first table of the returned DataSet.
                            ' It is copied so the stored table does not depend on that DataSet.
                            Aplicacion.dttPermisosUsuarioSydeRel = Aplicacion.WSSydeRel.PermisosUsuarioSydeRel(txtUsuario.EditValue, txtPwd.EditValue, sIdioma).Tables(0).Copy()
                            Aplicacion.iSydeRelTipo = Aplicacion.WSSydeRel.ObtenerTipoClienteSydeRel(iClienteID)
                            ' This must come before CumplimentarDatosRegistro. That method reads
                            ' LicenciaWsOk to decide whether to fetch the company literals from
                            ' the web service or from the local database.
                            Licencia.tRegistro.LicenciaWsOk = True
                            CumplimentarDatosRegistro()
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        Else
                            Aplicacion.strLicenciaUsuario = txtUsuario.EditValue
                            Aplicacion.strLicenciaPwd = txtPwd.EditValue
                            If blnCambiadoIdioma Then
                                If sIdioma <> txtIdioma.Text Then sIdioma = txtIdioma.Text
                            End If
                            Aplicacion.strCloudIdioma = sIdioma
                            Aplicacion.strLicenciaNumeroDeSerie = sNumeroDeSerie
                            Aplicacion.strCloudNombreUsuario = sUsuarioNombre
                            Aplicacion.strLicenciaCloudUrlWS = strCloudUrlWS
                            ' The cloud web service URL is replaced only when the check returned a
                            ' non-empty one. Otherwise the address already configured is kept.
                            If strCloudUrlWS.Length > 0 Then
                                Aplicacion.WSCloud.Url = strCloudUrlWS
                            End If

                            ' Returns either a session identifier or a one-character status code.
                            ' The result is stored as the licence session ID in both cases, and
                            ' CancelarSesion later tests its length.
                            Aplicacion.strLicenciaSessionID = Aplicacion.WSLicencia.AutentificarUsuario(sNumeroDeSerie, txtUsuario.EditValue, System.Environment.MachineName, "TPV", sMyIP & " / T" & CStr(Aplicacion.intNumeroDeTienda) & _
                                                                            "C" & Aplicacion.intNumeroDeCaja, "")
                            ' Only a one-character result is read as a status. For example, "2"
                            ' makes iLicenciaWs 2 (session open elsewhere), while a longer session
                            ' ID leaves it at 0 and counts as success. A single non-digit
                            ' character makes the conversion throw, which ends in the exception
                            ' handler below.
                            If Aplicacion.strLicenciaSessionID.Length = 1 Then
                                iLicenciaWs = CLng(Aplicacion.strLicenciaSessionID)
                            End If
                            Select Case iLicenciaWs
                                Case 0
                                    ' Unlike the EsSydeRel path, the record is filled before
                                    ' LicenciaWsOk is set. The company-literals query in
                                    ' CumplimentarDatosRegistro runs only when
                                    ' Aplicacion.blnSydeRel is set.
                                    CumplimentarDatosRegistro()
                                    Licencia.tRegistro.LicenciaWsOk = True
                                    Me.DialogResult = Windows.Forms.DialogResult.OK

                                ' Another session is open. The message is moved into strResultado
                                ' and the label cleared, so the text is logged at the end but not
                                ' left on screen. CerrarSesion then releases the other session
                                ' without asking and retries the login only when
                                ' Aplicacion.blnSydeRel is set.
                                Case 2
                                    Select Case txtIdioma.Text
                                        Case "ESP"
                                            lbError.Text = "Acceso no permitido, existe otra sesión de Tpv abierta para este usuario."
                                        Case "CAT"
                                            lbError.Text = "Accés no permès, hi ha una altra sessió de Tpv oberta per a aquest usuari."
                                        Case "FRA"
                                            lbError.Text = "Accès non autorisé, il ya une autre session ouverte POS pour cet utilisateur."
                                        Case "ING"
                                            lbError.Text = "Access not allowed, there is another open POS session for this user."
                                        Case "PTG"
                                            lbError.Text = "Acesso não permitido, não há outra sessão POS aberto para este usuário."
                                        Case "RUM"
                                            lbError.Text = "CAccesul nu este permis, nu există o altă sesiune deschisă POS pentru acest utilizator."
                                        Case "CHI"
                                            lbError.Text = "不允许的，还有另外一个该用户的公开会议冠捷."
                                        Case "BUL"
                                            lbError.Text = "Няма достъп позволено, там е друга сесия отворена за POS този потребител."
                                        Case "ITA"
                                            lbError.Text = "Nessun accesso consentito, c'è un'altra sessione aperta POS per questo utente."
                                        Case "DEU"
                                            lbError.Text = "Zugriff verweigern, gibt es eine weitere POS offene Sitzung für diesen Benutzer."
                                        Case "NLD"
                                            lbError.Text = "Toegang niet toegestaan, is er een andere open POS-sessie voor deze gebruiker."
                                    End Select
                                    strResultado = lbError.Text
                                    lbError.Text = ""
                                    Me.CerrarSesion()
                                ' Concurrent-user limit reached. It warns, fills the registration
                                ' record and shows the sessions dialog. DialogResult is not set
                                ' here, so this form stays open afterwards.
                                Case 3
                                    DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Licencia", "msg_UsuariosConcu", False), Aplicacion.CadenaTraducida("Licencia", "RegistroProducto", False), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                    CumplimentarDatosRegistro()
                                    Dim fSesionesWS As New frmSesionesWeb
                                    fSesionesWS.ShowDialog()
                            End Select
                        End If
                    ' Credentials rejected. In EsSydeRel mode the send-password link is shown so
                    ' the user can request a reminder.
                    Case 1
                        Select Case txtIdioma.Text
                            Case "ESP"
                                lbError.Text = "Usuario no autentificado, inténtelo de nuevo"
                            Case "CAT"
                                lbError.Text = "Usuari no autenticat, intenti'l de nou"
                            Case "FRA"
                                lbError.Text = "L'utilisateur n'est pas authentifié, essayez à nouveau"
                            Case "ING"
                                lbError.Text = "User is not authenticated, try again"
                            Case "PTG"
                                lbError.Text = "Usuário não é autenticado, tente novamente"
                            Case "RUM"
                                lbError.Text = "Utilizatorul nu este autentificat, încercaţi din nou"
                            Case "CHI"
                                lbError.Text = "未经验证的用户，然后再试一次"
                            Case "BUL"
                                lbError.Text = "Неудостоверен потребител, опитайте отново"
                            Case "ITA"
                                lbError.Text = "Utente non autenticato, provare di nuovo"
                            Case "DEU"
                                lbError.Text = "Nicht authentifizierte Benutzer, es erneut zu versuchen"
                            Case "NLD"
                                lbError.Text = "Gebruiker is niet geverifieerd, probeer het opnieuw"
                        End Select
                        If EsSydeRel Then LKPwd.Visible = True
                    ' Account exists but is not activated. There is only a message; nothing is
                    ' stored.
                    Case 2
                        Select Case txtIdioma.Text
                            Case "ESP"
                                lbError.Text = "Cuenta no activada, revisa tu email para poder activarla"
                            Case "CAT"
                                lbError.Text = "Compte no activada, revisa el teu email"
                            Case "FRA"
                                lbError.Text = "Compte non activé, vérifier votre email"
                            Case "ING"
                                lbError.Text = "Account not activated, check your email"
                            Case "PTG"
                                lbError.Text = "Conta não ativada, verifique seu email"
                            Case "RUM"
                                lbError.Text = "Nu cont activat, verifica adresa dvs. de email"
                            Case "CHI"
                                lbError.Text = "未激活帐户，请检查您的电子邮件"
                            Case "BUL"
                                lbError.Text = "Сметка не е активирана, проверявате електронната си поща"
                            Case "ITA"
                                lbError.Text = "Account non attivato, controllare la posta elettronica per attivare"
                            Case "DEU"
                                lbError.Text = "Konto nicht aktiviert, überprüfen Sie Ihre E-Mail zu aktivieren"
                            Case "NLD"
                                lbError.Text = "Rekening niet geactiveerd, Controleer uw email"
                        End Select
                    ' Same text as the licence-session case above, with the same move into
                    ' strResultado before CerrarSesion releases the session and may retry.
                    Case 3
                        Select Case txtIdioma.Text
                            Case "ESP"
                                lbError.Text = "Acceso no permitido, existe otra sesión de Tpv abierta para este usuario."
                            Case "CAT"
                                lbError.Text = "Accés no permès, hi ha una altra sessió de Tpv oberta per a aquest usuari."
                            Case "FRA"
                                lbError.Text = "Accès non autorisé, il ya une autre session ouverte POS pour cet utilisateur."
                            Case "ING"
                                lbError.Text = "Access not allowed, there is another open POS session for this user."
                            Case "PTG"
                                lbError.Text = "Acesso não permitido, não há outra sessão POS aberto para este usuário."
                            Case "RUM"
                                lbError.Text = "CAccesul nu este permis, nu există o altă sesiune deschisă POS pentru acest utilizator."
                            Case "CHI"
                                lbError.Text = "不允许的，还有另外一个该用户的公开会议冠捷."
                            Case "BUL"
                                lbError.Text = "Няма достъп позволено, там е друга сесия отворена за POS този потребител."
                            Case "ITA"
                                lbError.Text = "Nessun accesso consentito, c'è un'altra sessione aperta POS per questo utente."
                            Case "DEU"
                                lbError.Text = "Zugriff verweigern, gibt es eine weitere POS offene Sitzung für diesen Benutzer."
                            Case "NLD"
                                lbError.Text = "Toegang niet toegestaan, is er een andere open POS-sessie voor deze gebruiker."
                        End Select
                        strResultado = lbError.Text
                        lbError.Text = ""
                        Me.CerrarSesion()
                        ' In EsSydeRel mode the retry inside CerrarSesion has already logged its
                        ' own result, so this message is dropped. Only text that the retry left in
                        ' lbError reaches the log below.
                        If EsSydeRel Then strResultado = ""
                    ' Statuses 4, 5 and 6 only produce text in EsSydeRel mode. In the cloud path
                    ' they leave the label empty, so nothing is shown or logged for them.
                    Case 4
                        If EsSydeRel Then
                            Select Case txtIdioma.Text
                                Case "ESP"
                                    lbError.Text = "No dispone de permiso para acceder al TPV"
                                Case "CAT"
                                    lbError.Text = "No disposa de permís per accedir al TPV"
                                Case "FRA"
                                    lbError.Text = "Vous n'avez pas la permission d'accéder au point de vente"
                                Case "ING"
                                    lbError.Text = "You don't have permission to access the POS"
                                Case "PTG"
                                    lbError.Text = "Você não tem permissão para acessar o TPV"
                                Case "RUM"
                                    lbError.Text = "Nu aveți permisiunea de a accesa POS"
                                Case "CHI"
                                    lbError.Text = "您没有权限访问的POS"
                                Case "BUL"
                                    lbError.Text = "Вие нямате разрешение за достъп до POS"
                                Case "ITA"
                                    lbError.Text = "Non si dispone dell'autorizzazione per accedere al POS"
                                Case "DEU"
                                    lbError.Text = "Sie haben keine Berechtigung, um die POS-Zugang"
                                Case "NLD"
                                    lbError.Text = "U heeft geen toestemming voor toegang tot de POS hebben"
                            End Select
                        End If
                    Case 5
                        If EsSydeRel Then
                            ' The client type is fetched even on expiry, because it decides the
                            ' product name shown in the message.
                            Aplicacion.iSydeRelTipo = Aplicacion.WSSydeRel.ObtenerTipoClienteSydeRel(iClienteID)
                            Select Case txtIdioma.Text
                                Case "ESP"
                                    ' The message embeds the current text of the HPOficina link,
                                    ' which the language handler set, so the user is pointed to
                                    ' the link on screen.
                                    lbError.Text = "SydeRel HA CADUCADO. Haga click en " & HPOficina.Text & " para renovar la suscripción"
                                Case "CAT"
                                    lbError.Text = "SydeRel HA CADUCAT. Feu clic a " & HPOficina.Text & " per renovar la subscripció"
                                Case "FRA"
                                    lbError.Text = "SydeRel a EXPIRÉ. Cliquez sur " & HPOficina.Text & " pour renouveler votre abonnement"
                                Case "ING"
                                    lbError.Text = "SydeRel HAS EXPIRED. Click on " & HPOficina.Text & " to renew your subscription"
                                Case "PTG"
                                    lbError.Text = "SydeRel EXPIROU. Clique em  " & HPOficina.Text & " para renovar sua assinatura"
                                Case "RUM"
                                    lbError.Text = "SydeRel a EXPIRAT. Faceți clic pe " & HPOficina.Text & " pentru a reînnoi abonamentul"
                                Case "CHI"
                                    lbError.Text = "已过期SydeRel。 点击 " & HPOficina.Text & " 续订订阅"
                                Case "BUL"
                                    lbError.Text = "SydeRel е изтекъл. Натиснете " & HPOficina.Text & " да подновят абонамента"
                                Case "ITA"
                                    lbError.Text = "SydeRel è scaduto. Fare clic " & HPOficina.Text & " per rinnovare l'abbonamento"
                                Case "DEU"
                                    lbError.Text = "SydeRel abgelaufen ist. Klicken " & HPOficina.Text & " auf Abonnement erneuern"
                                Case "NLD"
                                    lbError.Text = "SydeRel IS VERLOPEN. Klik op " & HPOficina.Text & " om uw abonnement te verlengen"
                            End Select

                            ' For client types 2 and 4, every occurrence of the product name in
                            ' the expiry message is swapped for the other brand name through
                            ' Replace.
                            If Aplicacion.iSydeRelTipo = 2 OrElse Aplicacion.iSydeRelTipo = 4 Then
                                lbError.Text = Replace(lbError.Text, "SydeRel", "TelviZa onCloud")
                            End If
                        End If
                    Case 6
                        If EsSydeRel Then
                            Select Case txtIdioma.Text
                                Case "ESP"
                                    lbError.Text = "No existe la cuenta solicitada, ¿desea crear una cuenta GRATIS?"
                                Case "CAT"
                                    lbError.Text = "No exiteix el compte sol·licitat, voleu crear un compte GRATIS?"
                                Case "FRA"
                                    lbError.Text = "Pas de compte nécessaire, souhaitez-vous créer un compte gratuit?"
                                Case "ING"
                                    lbError.Text = "Can not find the requested account, would you like to create a FREE account?"
                                Case "PTG"
                                    lbError.Text = "Não é possível localizar a conta solicitada, você gostaria de criar uma conta GRATIS?"
                                Case "RUM"
                                    lbError.Text = "Nu pot găsi contul solicitat, doriți să creați un cont GRATUIT?"
                                Case "CHI"
                                    lbError.Text = "找不到要求的帐户，你想创建一个免费帐户？"
                                Case "BUL"
                                    lbError.Text = "Не можахте да намерите исканата сметка, бихте ли искали да се създаде безплатен акаунт?"
                                Case "ITA"
                                    lbError.Text = "Non hai un account richiesto, vuoi creare un account GRATUITO?"
                                Case "DEU"
                                    lbError.Text = "och kein Konto benötigt, würdest du ein kostenloses Konto eröffnen?"
                                Case "NLD"
                                    lbError.Text = "Kan de gevraagde rekening niet vinden, wil je een gratis account aanmaken?"
                            End Select
                            ' The question is asked after the status handling, once the message
                            ' has been logged.
                            blnCrearCuenta = True
                        End If
                    ' A -1 status carries its explanation in the language output. That text is
                    ' shown as the error.
                    Case -1

                        lbError.Text = sIdioma
                End Select
                ' Every status that left text in lbError is logged with the user name and a
                ' timestamp. Success leaves both strings empty and writes nothing.
                If lbError.Text <> "" Then strResultado = lbError.Text
                If strResultado <> "" Then
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  Error Identificando " & txtUsuario.EditValue & " :" & strResultado)
                End If
                ' The label is made visible even when empty. On success the DialogResult set above
                ' closes the form anyway.
                lbError.Visible = True
                If blnCrearCuenta Then
                    ' The question text is the status-6 message, which is kept in strResultado.
                    If DevExpress.XtraEditors.XtraMessageBox.Show(strResultado, "SydeRel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  Crear cuenta GRATIS " & txtUsuario.EditValue)
                        Dim strWeb As String
                        Select Case txtIdioma.Text
                            Case "ESP", "FRA", "PTG", "ITA", "DEU", "NLD"
                                ' The registration page takes a two-letter code cut from the
                                ' three-letter one. For example, "ESP" gives "ES" and "DEU" gives
                                ' "DE". CAT, ING, RUM and BUL fall to "EN".
                                strWeb = "http://cuentas.example/Registrar.aspx?Idioma=" & Mid(txtIdioma.Text, 1, 2)
                            Case "CHI"
                                strWeb = "http://cuentas.example/Registrar.aspx?Idioma=ZH"
                            Case Else
                                strWeb = "http://cuentas.example/Registrar.aspx?Idioma=EN"
                        End Select
                        System.Diagnostics.Process.Start(strWeb)
                        ' Closing with Cancel tells the caller that no login took place, even
                        ' though the browser has opened.
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel

                    End If
                End If

                Me.Refresh()
            Catch ex As Exception
                Licencia.tRegistro.LicenciaWsOk = False
                CumplimentarDatosRegistro()
                lbError.Text = ex.Message
                lbError.Visible = True
                Me.Refresh()
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  Error acceso internet " & txtUsuario.EditValue & " :" & lbError.Text)
                ' In EsSydeRel mode a translated connection-failure notice is shown. The cloud
                ' path shows the raw exception text instead.
                If EsSydeRel Then
                    Helpers.DAL.Rutinas.MensajePantalla(Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error acceso internet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If

                ' The form closes with OK even after a failure. The caller can tell the two apart
                ' only through Licencia.tRegistro.LicenciaWsOk, which is False here.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End Try
         End If
    End Sub

    Private Sub btSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Exit is reported to the caller as Cancel, and no state is stored.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub btCancelarSesion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelarSesion.Click
        ' Passing True asks the user to confirm before open sessions are closed, and shows the
        ' result in EsSydeRel mode.
        CancelarSesion(True)
    End Sub
    Private Sub frmUsuario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape acts like the exit button and returns Cancel.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub


    ''' <summary>
    ''' Chooses the window icon from the application flags and reads the local IP. It then lays out
    ''' the form and puts focus on the first empty field.
    ''' </summary>
    Private Sub frmUsuario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' When neither flag is set, the icon from the designer stays.
            If Aplicacion.blnSydeRel Then
                If Aplicacion.blnVgeonCloud Then
                    Me.Icon = Aplicacion.resImagenes.GetResource("IconoVgeonCloud")
                Else
                    Me.Icon = Aplicacion.resImagenes.GetResource("IconoSydeRel")
                End If
            ElseIf Aplicacion.blnCloud Then
                Me.Icon = Aplicacion.resImagenes.GetResource("IconoCloud")
            End If
            ' A failure here is ignored, so sMyIP stays empty and the location text starts with "
            ' / T".
            sMyIP = Helpers.DAL.Rutinas.ObtenerMiIp()
        Catch ex As Exception
        End Try
        PreparaLayout()
        ' This assigns the result of a comparison. The user field is reached by Tab only when it
        ' is empty, e.g. a preset user name removes it from the tab order so the cursor goes
        ' straight to the password.
        txtUsuario.TabStop = txtUsuario.EditValue = ""
        If txtUsuario.EditValue <> "" Then
            txtPwd.Focus()
        Else
            txtUsuario.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Each language button sets the code in txtIdioma, which the message branches elsewhere read,
    ''' translates the captions, and sets blnCambiadoIdioma. PreparaLayout calls these handlers with
    ''' Nothing arguments, which they do not use.
    ''' </summary>
    Private Sub BtEspañol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEspañol.Click
        txtIdioma.Text = "ESP"
        btAceptar.Text = "Aceptar"
        BtSalir.Text = "Salir"
        lbPwd.Text = "Contraseña"
        ' In EsSydeRel mode the user field is labelled as an e-mail in every language.
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "Usuario"
        End If
        LKPwd.Text = "Enviar contraseña a mi cuenta"

        ' With EsSydeRel and no preset user, the office link offers account creation instead.
        ' HPOficina_LinkClicked applies the same test to pick the page it opens.
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Crear una cuenta GRATIS"
        Else
            HPOficina.Text = "Acceso Oficina"
        End If
        btCancelarSesion.Text = "Cerrar sesiones abiertas"
        blnCambiadoIdioma = True
    End Sub
    ''' <summary>
    ''' English is also the fallback in PreparaLayout for any preset code not listed there.
    ''' </summary>
    Private Sub BtIngles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtIngles.Click
        txtIdioma.Text = "ING"
        btAceptar.Text = "Ok"
        BtSalir.Text = "Exit"
        lbPwd.Text = "Password"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "User"
        End If
        LKPwd.Text = "Send password to my account"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Create FREE account"
        Else
            HPOficina.Text = "Access to Office"
        End If
        btCancelarSesion.Text = "Close open session"
        blnCambiadoIdioma = True
    End Sub
    Private Sub btCatalan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCatalan.Click
        txtIdioma.Text = "CAT"
        btAceptar.Text = "Acceptar"
        BtSalir.Text = "Sortir"
        lbPwd.Text = "Contrasenya"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "Usuari"
        End If
        LKPwd.Text = "Enviar contrasenya al meu compte"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Crear un compte GRATUIT"
        Else
            HPOficina.Text = "Accés a Oficina"
        End If
        btCancelarSesion.Text = "Tancar sessions obertes"
        blnCambiadoIdioma = True
    End Sub
    Private Sub btFrances_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFrances.Click
        txtIdioma.Text = "FRA"
        btAceptar.Text = "Accepter"
        BtSalir.Text = "Aller"
        lbPwd.Text = "Mot de passe"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "Identifiant"
        End If
        LKPwd.Text = "Envoyer le mot de passe de mon compte"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Avrir un compte GRATUIT"
        Else
            HPOficina.Text = "Accès à la fonction"
        End If
        btCancelarSesion.Text = "Fermer la session ouverte"
        blnCambiadoIdioma = True
    End Sub
    Private Sub btPortugal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPortugal.Click
        txtIdioma.Text = "PTG"
        btAceptar.Text = "Aceitar"
        BtSalir.Text = "Ir"
        lbPwd.Text = "Senha"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "Usuário"
        End If
        LKPwd.Text = "Enviar senha para a minha conta"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Abrir uma conta GRATUITA"
        Else
            HPOficina.Text = "Acesso aos cargos"
        End If
        btCancelarSesion.Text = "Fechar a sessão aberta"
        blnCambiadoIdioma = True
    End Sub
    Private Sub btRumano_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRumano.Click
        txtIdioma.Text = "RUM"
        btAceptar.Text = "Accepta"
        BtSalir.Text = "Merge"
        lbPwd.Text = "Parolă"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "Utilizator"
        End If
        LKPwd.Text = "Trimite parola la contul meu"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Deschideți un cont gratuit"
        Else
            HPOficina.Text = "Accesul la birou"
        End If
        btCancelarSesion.Text = "Inchide deschis sesiunea"
        blnCambiadoIdioma = True
    End Sub
    Private Sub btChino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btChino.Click
        txtIdioma.Text = "CHI"
        btAceptar.Text = "确定"
        BtSalir.Text = "退出"
        lbPwd.Text = "密码"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "用户"
        End If
        LKPwd.Text = "发送密码到我的帐户"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "打开一个免费帐户"
        Else
            HPOficina.Text = "进入办公"
        End If
        btCancelarSesion.Text = "关闭打开的会话"
        blnCambiadoIdioma = True
    End Sub
    Private Sub btBulgaro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBulgaro.Click
        txtIdioma.Text = "BUL"
        btAceptar.Text = "приемам"
        BtSalir.Text = "оставям"
        lbPwd.Text = "парола"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "потребител"
        End If
        LKPwd.Text = "Изпрати парола за моя сметка"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Създаване на безплатен акаунт"
        Else
            HPOficina.Text = "достъп до офис"
        End If
        btCancelarSesion.Text = "Намали открити заседания"
        blnCambiadoIdioma = True
    End Sub
    Private Sub btItaliano_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItaliano.Click
        txtIdioma.Text = "ITA"
        btAceptar.Text = "Accettare"
        BtSalir.Text = "Uscita"
        lbPwd.Text = "Password"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "Utente"
        End If
        LKPwd.Text = "Invia password del mio account"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Crea un account GRATUITO"
        Else
            HPOficina.Text = "L'accesso alla sede"
        End If
        btCancelarSesion.Text = "Chiudere sessioni aperte"
        blnCambiadoIdioma = True
    End Sub
    Private Sub btAleman_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAleman.Click
        txtIdioma.Text = "DEU"
        btAceptar.Text = "Akzeptieren"
        BtSalir.Text = "Verlassen"
        lbPwd.Text = "Kennwort"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "Benutzer"
        End If
        LKPwd.Text = "Passwort zusenden zu meinem Konto"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Kostenlosen Account erstellen"
        Else
            HPOficina.Text = "Zugang zum Büro"
        End If
        btCancelarSesion.Text = "Schließen offenen Sitzungen"
        blnCambiadoIdioma = True
    End Sub
    ''' <summary>
    ''' Same pattern as the other language handlers. The code set here selects the Dutch branch in
    ''' every message Select in this form.
    ''' </summary>
    Private Sub btPaisesBajos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPaisesBajos.Click
        txtIdioma.Text = "NLD"
        btAceptar.Text = "Aanvaard"
        BtSalir.Text = "Uitgang"
        lbPwd.Text = "Wachtwoord"
        If EsSydeRel Then
            lbUsuario.Text = "Email"
        Else
            lbUsuario.Text = "Gebruiker"
        End If
        LKPwd.Text = "Stuur wachtwoord voor mijn rekening"
        If EsSydeRel AndAlso Usuario = "" Then
            HPOficina.Text = "Maak een gratis account aan"
        Else
            HPOficina.Text = "Toegang tot Office"
        End If
        btCancelarSesion.Text = "Sluiten openbare zitting"
        blnCambiadoIdioma = True
    End Sub
    ''' <summary>
    ''' Opens a web page and then closes this form with Cancel. With EsSydeRel and no preset user it
    ''' opens the registration page. Otherwise it opens the account login page for the typed user.
    ''' </summary>
    Private Sub HPOficina_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HPOficina.LinkClicked
        Dim strWeb As String

        If EsSydeRel AndAlso Usuario = "" Then
            Select Case txtIdioma.Text
                Case "ESP", "FRA", "PTG", "ITA", "DEU", "NLD"
                    ' The code is the first two letters of the language code, e.g. "ITA" gives
                    ' "IT". Chinese maps to "ZH", and any other code maps to "EN".
                    strWeb = "http://cuentas.example/Registrar.aspx?Idioma=" & Mid(txtIdioma.Text, 1, 2)
                Case "CHI"
                    strWeb = "http://cuentas.example/Registrar.aspx?Idioma=ZH"
                Case Else
                    strWeb = "http://cuentas.example/Registrar.aspx?Idioma=EN"
            End Select
        Else
            strWeb = "http://cuentas.example/Login.aspx?Id=" & txtUsuario.EditValue
            ' The password is added only when one was typed, passed through
            ' Helpers.DAL.Rutinas.Encriptar first.
            If txtPwd.EditValue <> "" Then strWeb = strWeb & "&Pwd=" & Helpers.DAL.Rutinas.Encriptar(txtPwd.EditValue, True)
            ' Called with the office session ID stored by a previous successful login. Before any
            ' login that ID is whatever shared state already holds.
            Aplicacion.WSSydeRel.DesActivarFiltro(txtUsuario.EditValue, Aplicacion.strOfficeSessionID, "")
        End If

        System.Diagnostics.Process.Start(strWeb)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Asks the EsSydeRel service for the account's e-mail and password, builds a localized HTML
    ''' message, sends it through the same service, and reports and logs the outcome. Nothing
    ''' happens if the user field is empty.
    ''' </summary>
    Private Sub LKPwd_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LKPwd.LinkClicked
        If txtUsuario.Text = "" Then Exit Sub
        ' The wait cursor is restored in the Finally block, so it is reset even when a service
        ' call throws.
        Me.Cursor = Cursors.WaitCursor
        Try
        Dim strPassword As String = ""
        Dim bResultado As Boolean
        Dim sTituloMail As String = "SydeRel Software"
        Dim strHtml As String
        Dim sMailUsuario As String = ""
        Dim sSoporte As String = ""
        Dim strResultado As String = ""
        Dim sEmail As String = ""
        Dim sWeb As String = ""
        Dim sPos As String = ""
        ' Fills sEmail, strPassword and strResultado. An empty password is taken below to mean the
        ' account is not registered.
        Aplicacion.WSSydeRel.ObtenerPasswordSydeRel(txtUsuario.Text, sEmail, strPassword, strResultado)
        ' Each branch prepares three texts: a not-registered paragraph, a reminder paragraph with
        ' the password, and a footer. It also sets the confirmation text. A code not listed leaves
        ' all of them empty.
        Select Case txtIdioma.Text
            Case "ESP"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>Usuario " & txtUsuario.Text & " no registrado. Para acceder a SydeRel deberá registrarse antes <a href='http://cuentas.example/Registrar.aspx?Idioma=ES'>aquí.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>A petición de " & txtUsuario.Text & " le recordamos que la contraseña para esta cuenta es: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>ADVERTENCIA DE CONFIDENCIALIDAD</span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>La información contenida en el presente mensaje es confidencial y únicamente el destinatario está autorizado a leerla. Queda prohibida la reproducción, publicación, divulgación, total o parcial del mensaje, así como el uso no autorizado por el emisor. Si este mensaje le hubiera llegado por error, por favor, elimínelo y notifique inmediatamente al remitente.Gracias por su colaboración.</span><br/></body></html>"
                sPos = "Su contraseña ha sido enviada a " & sEmail
            Case "CAT"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>Usuari " & txtUsuario.Text & " no registrat. Per accedir a SydeRel haurà de registrar abans <a href='http://cuentas.example/Registrar.aspx?Idioma=CA'>aquí.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>A petició de " & txtUsuario.Text & " li recordem que la contrasenya que és: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>ADVERTIMENT DE CONFIDENCIALITAT </span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>La informació continguda en el present missatge és confidencial i únicament el destinatari està autoritzat a llegir-la. Queda prohibida la reproducció,publicació, divulgació, total o parcial del missatge, així com l'ús no autoritzat per l'emissor. Si aquest missatge li hagués arribat per error, per favor, elimini'l i notifiqui immediatament al remitent. Gràcies per la seva col·laboració.</span></body></html>"
                sPos = "La seva contraseya ha estat enviada a " & sEmail
            Case "FRA"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>L'utilisateur " & txtUsuario.Text & " n'est pas enregistré. Pour accéder SydeRel doit s'inscrire avant <a href='http://cuentas.example/Registrar.aspx?Idioma=FR'>ici.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>Demande de " & txtUsuario.Text & " nous vous rappelons que le mot de passe de ce compte est: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>AVERTISSEMENT CONCERTANT LA CONFIDENTIALITÉ</span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>Les informations contenues dans ce message est confidentielle et seul le destinataire est autorisé à le lire. La reproduction, publication, la diffusion, en tout ou partie du message, et l'utilisation non autorisée par l'émetteur. Si cette message vous est parvenu par erreur, s'il vous plaît supprimer et en informer immédiatement l'expéditeur. Je vous remercie de votre collaboration.</span></body></html>"
                sPos = "Votre mot de passe a été envoyé à " & sEmail
            ' Romanian and Bulgarian users get the English mail text.
            Case "ING", "RUM", "BUL"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>User " & txtUsuario.Text & " not registered. To access SydeRel must register before <a href='http://cuentas.example/Registrar.aspx?Idioma=EN'>here.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>Request for " & txtUsuario.Text & " we remind you that the password for this account is: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>CONFIDENTIALITY WARNING</span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>The information contained in this message is confidential and only the recipient is authorized to read it. Reproduction, publication, dissemination in whole or part of the message, and unauthorized use by the issuer. If this message has reached you in error, please delete it and notify the sender immediately. Thank you for your cooperation.</span><br/></body></html>"
                sPos = "Your password has been sent to " & sEmail
            Case "PTG"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>O usuário " & txtUsuario.Text & "  não está registrado. Para acessar SydeRel deve se registrar antes de <a href='http://cuentas.example/Registrar.aspx?Idioma=PT'>aqui.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>Ordem de " & txtUsuario.Text & " temos de lembrar que a senha para essa conta é: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>AVISO DE CONFIDENCIALIDADE</span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>As informações contidas nesta mensagem confidencial e somente o destinatário está autorizado a ler. Reprodução, publicação, difusão, na totalidade ou parte da mensagem, e uso não autorizado pelo emitente. Se isso mensagem que chegou por engano, por favor, apague-a e notifique o remetente imediatamente. Obrigado por sua cooperação.</span><br/>   </body></html>"
                sPos = "Sua senha foi enviada para " & sEmail
            Case "CHI"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>未注册用户" & txtUsuario.Text & "。要访问SydeRel的之前，必须先注 <a href='http://cuentas.example/Registrar.aspx?Idioma=ZH'>册这里.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>请求" & txtUsuario.Text & "，我们提醒您，此帐户的密码是: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>保密警告</span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>在此消息中包含的信息<br/> "
                sSoporte += "是保密的，只有收件人被授权读取。复制, 出版物的全部或部分消息传播和发行人授权使用。如果这 消息已达到错误你，请删除它并立即通知寄件人. 感谢您的帮助.</span><br/> </body></html>"
                sPos = "您的密码已发送到 " & sEmail

            Case "ITA"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>Utente " & txtUsuario.Text & " non registrato. Per accedere è necessario registrarsi prima SydeRel <a href='http://cuentas.example/Registrar.aspx?Idioma=IT'>qui.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>Su richiesta del " & txtUsuario.Text & " Si prega di notare che la password per questo account è: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>AVVISO DI RISERVATEZZA</span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>Le informazioni contenute in questo messaggio sono riservate e il destinatario è consentito solo a leggerlo. La riproduzione, la pubblicazione, la divulgazione di tutto o di parte del messaggio, così come non autorizzato l'uso emittente sono vietate. Se avete raggiunto questo messaggio per errore, vi preghiamo di eliminarlo e informerà immediatamente le remitente.Gracias per il suggerimento.</span><br/></body></html>"
                sPos = "La tua password è stata inviata al " & sEmail
            Case "DEU"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>Benutzer " & txtUsuario.Text & " unregistriert. Für den Zugriff müssen Sie vor SydeRel registrieren <a href='http://cuentas.example/Registrar.aspx?Idioma=DE'>hier.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>Auf Antrag der " & txtUsuario.Text & " Bitte beachten Sie, dass das Kennwort für dieses Konto ist: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>WARNUNG DER VERTRAULICHKEIT</span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>Die Informationen in dieser Mitteilung enthaltenen Es ist vertraulich und der Empfänger ist nur erlaubt, es zu lesen. Die Vervielfältigung, Veröffentlichung, Verbreitung aller oder eines Teils der Nachricht sowie die unbefugte Verwendung durch den Emittenten. Wenn dieser Nachricht würde in error erreicht haben, löschen Sie es bitte und sofort den Absender. Vielen Dank für Ihre Mitarbeit.</span><br/></body></html>"
                sPos = "Ihr Passwort wurde gesendet " & sEmail
            Case "NLD"
                sMailUsuario = " <span style='font-size:10.0pt;font-family:Verdana'>User " & txtUsuario.Text & " niet geregistreerd. Om toegang te krijgen SydeRel moet registreren voordat <a href='http://cuentas.example/Registrar.aspx?Idioma=NL'>hier.</a></span><br/><br/><br/>"
                sWeb = "<span style='font-size:10.0pt;font-family:Verdana'>Request for " & txtUsuario.Text & " Wij herinneren u eraan dat het wachtwoord voor dit account is: " & strPassword & "</span><br/><br/><br/>"
                sSoporte = "<img src='http://cuentas.example/Imagenes/PieMail.gif' /><br/> "
                sSoporte += "<span style='font-size: 8pt; font-family: Verdana'>VERTROUWELIJKHEID WAARSCHUWING</span><br/> "
                sSoporte += "<span style='font-size: 7pt; font-family: Verdana'>De informatie in dit bericht opgenomen informatie is vertrouwelijk en alleen de ontvanger bevoegd is om het te lezen. Reproductie, publicatie, verspreiding, geheel of een deel van de boodschap, en het onbevoegd gebruik door de uitgever. Als dit bericht dat u heeft bereikt in de fout, dan kunt u verwijderen en onmiddellijk de afzender. Bedankt voor je medewerking.</span><br/></body></html>"
                sPos = "Uw wachtwoord is verstuurd naar " & sEmail
        End Select

        ' The page header declares an ISO-8859-1 charset. Each footer closes the body and html
        ' tags, so the footer must stay last.
        strHtml = "<html>"
        strHtml += "<meta http-equiv='Content-Type' content='text/html; charset=iso-8859-1' />"
        strHtml += "<body>"
        ' Exactly one of the two paragraphs goes in: the reminder when a password came back, the
        ' registration invitation when none did.
        If strPassword = "" Then
            strHtml += sMailUsuario
        Else
            strHtml += sWeb
        End If
        strHtml += sSoporte
        ' strResultado is passed again, so any message from sending replaces the one from the
        ' lookup.
        bResultado = Aplicacion.WSSydeRel.EnviarMailDesdeSydeRel(sEmail, sTituloMail, strHtml, strResultado)
        If bResultado Then
            DevExpress.XtraEditors.XtraMessageBox.Show(sPos, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' A failure with a message is shown to the user. A failure without one gets a fixed
            ' text that is only logged.
            If strResultado <> "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Error " & sPos & " :" & txtUsuario.Text & " -> " & strResultado, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                strResultado = "Error send password"
            End If

        End If

        ' Every attempt that reaches this point is logged with the confirmation text, the user and
        ' the service result, whether or not the mail was sent.
        CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  " & sPos & " :" & txtUsuario.Text & " -> " & strResultado)
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


#Region "PreparaLayout"
    ''' <summary>
    ''' Applies the caller's presets. It sets which logos and links show, applies the language
    ''' through the matching button handler, fills the two fields and stores the field captions for
    ''' the on-screen keyboard. It runs once, from Load.
    ''' </summary>
    Private Sub PreparaLayout()
        ' The office link only exists in EsSydeRel mode, and the cloud logo only outside it. The
        ' second flag picks between the two EsSydeRel logos, so exactly one of those two shows in
        ' that mode.
        HPOficina.Visible = EsSydeRel
        PBCloud.Visible = Not EsSydeRel
        PBSydeRel.Visible = EsSydeRel AndAlso Not Aplicacion.blnVgeonCloud
        PBVGEonCloud.Visible = EsSydeRel AndAlso Aplicacion.blnVgeonCloud
        ' The handlers ignore their arguments, so a Nothing EventArgs is enough when they are
        ' called directly.
        Dim e As System.EventArgs = Nothing
        Select Case Idioma
            Case "ESP"
                BtEspañol_Click(Me, e)
            Case "CAT"
                btCatalan_Click(Me, e)
            Case "FRA"
                btFrances_Click(Me, e)
            Case "ING"
                BtIngles_Click(Me, e)
            Case "PTG"
                btPortugal_Click(Me, e)
            Case "RUM"
                btRumano_Click(Me, e)
            Case "CHI"
                btChino_Click(Me, e)
            Case "BUL"
                btBulgaro_Click(Me, e)
            Case "ITA"
                btItaliano_Click(Me, e)
            Case "DEU"
                btAleman_Click(Me, e)
            Case "NLD"
                btPaisesBajos_Click(Me, e)
            ' An empty or unknown preset code falls back to English.
            Case Else
                BtIngles_Click(Me, e)
        End Select
        txtUsuario.EditValue = Usuario
        txtPwd.EditValue = Password
        ' The translated captions are kept in Tag because txtUsuario_Click uses them as the
        ' on-screen keyboard's title.
        txtUsuario.Tag = lbUsuario.Text
        txtPwd.Tag = lbPwd.Text
        ' This undoes the flag the handler just set, so the preset language does not count as a
        ' user choice in btAceptar_Click.
        blnCambiadoIdioma = False
    End Sub
#End Region

#Region "RellenarDatosEmpresa"
    ''' <summary>
    ''' Fills Licencia.tRegistro with the user, product and a fixed set of module rights, mirrors it
    ''' into Aplicacion.Registro, and in EsSydeRel builds loads the company's display literals. Any
    ''' exception is swallowed, which leaves the record partly filled.
    ''' </summary>
    Private Sub CumplimentarDatosRegistro()
        Dim dt As DataTable
        Try
            Licencia.tRegistro.VersioDemo = False
            Licencia.tRegistro.Producto = "TelviZa TPV NET"
            ' The serial number is set only in the cloud path. In EsSydeRel mode it keeps whatever
            ' value it had.
            If EsSydeRel Then
                Licencia.tRegistro.NomUsuari = Aplicacion.strOfficeUsuarioNombre
            Else
                Licencia.tRegistro.NomUsuari = Aplicacion.strCloudNombreUsuario
                Licencia.tRegistro.NumSerie = Aplicacion.strLicenciaNumeroDeSerie
            End If

            ' Dates and update fields are cleared because a web login supplies none of them.
            Licencia.tRegistro.Actualitzacio = ""
            Licencia.tRegistro.DataRegistre = ""
            Licencia.tRegistro.DataActualitzacio = ""
            Licencia.tRegistro.UltimAvis = ""

            ' Fixed module rights for web logins. In cloud builds the PrestaShop and TEF flags may
            ' then be replaced by the licence service's answer.
            Licencia.tRegistro.DerechosActualizacion = True
            Licencia.tRegistro.ModulTallasColors = True
            Licencia.tRegistro.ModulTesoreria = True
            Licencia.tRegistro.ModulFranquicias = True
            Licencia.tRegistro.ModulTerminalsPortatils = True
            Licencia.tRegistro.ModulPromocions = True
            Licencia.tRegistro.ModulQuotasContractes = True
            Licencia.tRegistro.ModulPLS = True
            Licencia.tRegistro.ModulFidelitzacioClients = True
            Licencia.tRegistro.ModulGeneradorInformes = True
            Licencia.tRegistro.DerechosActualizacion = True
            Licencia.tRegistro.ModulPS = False
            Licencia.tRegistro.ModulTEF = True
            ' The user count and the two module flags come from the licence service for the
            ' current serial number. If any of these calls fails, the flags set before that call
            ' keep their fixed values.
            If Aplicacion.blnCloud Then
                Try
                    Licencia.tRegistro.UsuariosWeb = Aplicacion.WSLicencia.Usuarios(Aplicacion.strLicenciaNumeroDeSerie)
                    Licencia.tRegistro.ModulPS = Aplicacion.WSLicencia.ModuloPrestaShop(Aplicacion.strLicenciaNumeroDeSerie)
                    Licencia.tRegistro.ModulTEF = Aplicacion.WSLicencia.ModuloTEF(Aplicacion.strLicenciaNumeroDeSerie)
                Catch ex As Exception
                End Try
            End If
            ' The copy into Aplicacion.Registro must follow the service overrides above, or the
            ' application would see the fixed defaults.
            Aplicacion.Registro.VersionDemo = Licencia.tRegistro.VersioDemo
            Aplicacion.Registro.Producto = Licencia.tRegistro.Producto
            Aplicacion.Registro.NombreUsuario = Licencia.tRegistro.NomUsuari
            If Not EsSydeRel Then
                Aplicacion.Registro.NumeroSerie = Licencia.tRegistro.NumSerie
            End If
            Aplicacion.Registro.Actualizacion = Licencia.tRegistro.Actualitzacio
            Aplicacion.Registro.FechaRegistro = Licencia.tRegistro.DataRegistre
            Aplicacion.Registro.FechaActualizacion = Licencia.tRegistro.DataActualitzacio
            Aplicacion.Registro.UltimoAviso = Licencia.tRegistro.UltimAvis
            ' The user count is copied only in cloud builds, the only place it is fetched.
            If Aplicacion.blnCloud Then
                Aplicacion.Registro.Usuarios = Licencia.tRegistro.UsuariosWeb
            End If
            Aplicacion.Registro.ModuloTallasColores = Licencia.tRegistro.ModulTallasColors
            Aplicacion.Registro.ModuloTesoreria = Licencia.tRegistro.ModulTesoreria
            Aplicacion.Registro.ModuloFranquicias = Licencia.tRegistro.ModulFranquicias
            Aplicacion.Registro.ModuloTerminalesPortatiles = Licencia.tRegistro.ModulTerminalsPortatils
            Aplicacion.Registro.ModuloPromociones = Licencia.tRegistro.ModulPromocions
            Aplicacion.Registro.ModuloCuotasContratos = Licencia.tRegistro.ModulQuotasContractes
            Aplicacion.Registro.ModuloPLS = Licencia.tRegistro.ModulPLS
            Aplicacion.Registro.ModuloFidelizacionClientes = Licencia.tRegistro.ModulFidelitzacioClients
            Aplicacion.Registro.ModuloGeneradorInformes = Licencia.tRegistro.ModulGeneradorInformes
            ' The CRM module follows the same flag as the quotas-and-contracts module.
            Aplicacion.Registro.ModuloCrm = Licencia.tRegistro.ModulQuotasContractes
            Aplicacion.Registro.ModuloPS = Licencia.tRegistro.ModulPS
            Aplicacion.Registro.ModuloTEF = Licencia.tRegistro.ModulTEF
            ' Reads the company's display literals and two tax flags from the Empresa table. Each
            ' column is copied only when it is not DBNull, so null columns keep the current
            ' values.
            If Aplicacion.blnSydeRel Then
                Dim strSQL As String = "SELECT WLiteralImpuestos,LiteralModelo,LiteralFamilia,LiteralTienda,WTratarSegundoImpuesto,WIncluirVentaConImpuesto2 FROM Empresa"

                ' With a valid web licence the query runs through the EsSydeRel service for the
                ' logged-in client. If that fails, or there is no valid licence, the local
                ' database runs the same query.
                If Licencia.tRegistro.LicenciaWsOk Then
                    Try
                        dt = Aplicacion.WSSydeRel.ObtenerDatosF(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy()
                    Catch ex As Exception
                        dt = VGSQL.ExecuteSQL2DT(strSQL, False, True).Copy()
                    End Try
                Else
                    dt = VGSQL.ExecuteSQL2DT(strSQL, False, True).Copy()
                End If
                ' The first row is read directly. An empty result throws, and the outer handler
                ' swallows it, leaving all literals unchanged.
                If dt.Rows(0)!WLiteralImpuestos IsNot System.DBNull.Value Then Aplicacion.LiteralImpuestos = CStr(dt.Rows(0)!WLiteralImpuestos)
                If dt.Rows(0)!LiteralModelo IsNot System.DBNull.Value Then Aplicacion.LiteralModelo = CStr(dt.Rows(0)!LiteralModelo)
                If dt.Rows(0)!LiteralFamilia IsNot System.DBNull.Value Then Aplicacion.LiteralFamilia = CStr(dt.Rows(0)!LiteralFamilia)
                If dt.Rows(0)!LiteralTienda IsNot System.DBNull.Value Then Aplicacion.LiteralTienda = CStr(dt.Rows(0)!LiteralTienda)
                If dt.Rows(0)!WTratarSegundoImpuesto IsNot System.DBNull.Value Then Aplicacion.WTratarSegundoImpuesto = CBool(dt.Rows(0)!WTratarSegundoImpuesto)
                If dt.Rows(0)!WIncluirVentaConImpuesto2 IsNot System.DBNull.Value Then Aplicacion.WIncluirVentaConImpuesto2 = CBool(dt.Rows(0)!WIncluirVentaConImpuesto2)
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Cerrar Sesion"
    ''' <summary>
    ''' Releases the session open elsewhere without asking, then in EsSydeRel builds retries the
    ''' login once with the same typed credentials.
    ''' </summary>
    Private Sub CerrarSesion()
        CancelarSesion()
        ' blnReintentandoSesion stops recursion. If the retry again reports another open session,
        ' the nested CerrarSesion only releases the session and does not call btAceptar_Click a
        ' third time.
        If Aplicacion.blnSydeRel AndAlso Not blnReintentandoSesion Then
            blnReintentandoSesion = True
            Try
                btAceptar_Click(Nothing, Nothing)
            Finally
                ' The flag is cleared in Finally, so an exception in the retry does not leave
                ' later logins unable to retry.
                blnReintentandoSesion = False
            End Try
        End If

    End Sub
#End Region

#Region "Cancelar Sesion"
    
    ''' <summary>
    ''' Closes this user's sessions on the service that matches EsSydeRel. With bMostrarMensaje it
    ''' asks for confirmation first and, in EsSydeRel mode, shows the outcome. Called without it
    ''' from CerrarSesion, it acts silently. It does nothing unless both fields hold text.
    ''' </summary>
    Private Sub CancelarSesion(Optional ByVal bMostrarMensaje As Boolean = False)
        Try
            lbError.Visible = False
            If txtUsuario.EditValue <> "" AndAlso txtPwd.EditValue <> "" Then
                Dim bResultado As Boolean
                Dim sResultado As String = ""
                Dim sPos As String = ""
                Select Case txtIdioma.Text
                    Case "ESP"
                        sPos = "Se cerrará la sesión pendiente de este usuario, le recomendamos que guarde los datos antes de continuar con el proceso."
                    Case "CAT"
                        sPos = "Es tancarà la sessió pendent d'aquest usuari, li recomanem que guardi les dades abans de continuar amb el procés."
                    Case "FRA"
                        sPos = "Est-ce que fermer la session d'attente pour cet utilisateur, nous vous recommandons de sauvegarder vos données avant de poursuivre le processus."
                    Case "ING"
                        sPos = "Will close the session waiting for this user, we recommend that you save your data before continuing with the process."
                    Case "PTG"
                        sPos = "Slope foi registrado por este usuário, recomendamos que você salve seus dados antes de continuar com o processo."
                    Case "RUM"
                        sPos = "Panta a fost autentificat de acest utilizator, vă recomandăm să salvaţi datele înainte de a continua cu procesul."
                    Case "CHI"
                        sPos = "将关闭该用户的会话等待，我们建议您保存的过程之前，继续你的数据"
                    Case "BUL"
                        sPos = "Наклонът на този потребител сте излезли, ние ви препоръчваме да запишете вашите данни, преди да продължите с процеса."
                    Case "ITA"
                        sPos = "La pendenza di questo utente disconnesso, si consiglia di salvare i dati prima di procedere con il processo."
                    Case "DEU"
                        sPos = "Die Steigung dieser Benutzer abgemeldet, empfehlen wir Ihnen, Ihre Daten, bevor mit dem Prozess fortfahren zu speichern."
                    Case "NLD"
                        sPos = "Wordt de sessie wachten op deze gebruiker te sluiten, raden wij u uw gegevens op te slaan alvorens verder te gaan met het proces."
                End Select

                ' OK is the default, so a call without confirmation proceeds straight to the
                ' service.
                Dim i As DialogResult = DialogResult.OK
                If bMostrarMensaje Then
                    i = DevExpress.XtraEditors.XtraMessageBox.Show(sPos, "", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                End If
                If i = DialogResult.OK Then
                    If EsSydeRel Then
                        bResultado = Aplicacion.WSSydeRel.CerrarSesionesAbiertasSydeRel(txtUsuario.EditValue, txtPwd.EditValue, sResultado)
                    Else
                        ' The cloud service receives the serial number and the session ID stored
                        ' by the last login attempt.
                        bResultado = Aplicacion.WSLicencia.LiberarSesionAntiguaYCrearNueva(Aplicacion.strLicenciaNumeroDeSerie, txtUsuario.EditValue, "TPV", Aplicacion.strLicenciaSessionID)
                    End If

                    If bResultado Then
                        If Not EsSydeRel Then
                            ' In the cloud path, success logs the user in directly, but only when
                            ' the stored session ID is longer than one character and therefore not
                            ' a one-character status code. Otherwise nothing further happens.
                            If Aplicacion.strLicenciaSessionID.Length > 1 Then
                                CumplimentarDatosRegistro()
                                Licencia.tRegistro.LicenciaWsOk = True
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                            End If
                        Else
                            Select Case txtIdioma.Text
                                Case "ESP"
                                    sPos = "Sesión cerrada correctamente, intente de nuevo la identificación."
                                Case "CAT"
                                    sPos = "Sessió tancada correctament, proveu de nou la identificació."
                                Case "FRA"
                                    sPos = "Closed Session identifier correctement essayez à nouveau."
                                Case "ING"
                                    sPos = "Closed Session correctly identifying try again."
                                Case "PTG"
                                    sPos = "Fechada sessão identificar corretamente tente novamente."
                                Case "RUM"
                                    sPos = "Sesiunea închis în mod corect de identificare încercaţi din nou."
                                Case "CHI"
                                    sPos = "非公开会议上再次尝试正确识别"
                                Case "BUL"
                                    sPos = "Правилно затворен идентификация на сесията повторен опит."
                                Case "ITA"
                                    sPos = "Sessione chiusa correttamente, riprovare l'identificazione."
                                Case "DEU"
                                    sPos = "Session richtig geschlossen, versuchen Sie es erneut Identifikation."
                                Case "NLD"
                                    sPos = "Gesloten Session correct identificeren probeer het opnieuw."
                            End Select
                        End If
                    Else
                        ' On failure the service's own message replaces the confirmation text.
                        sPos = sResultado
                    End If
                    ' The outcome is shown only for button-initiated calls in EsSydeRel mode. The
                    ' silent call from CerrarSesion never shows it.
                    If EsSydeRel AndAlso bMostrarMensaje Then DevExpress.XtraEditors.XtraMessageBox.Show(sPos, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception

            ' Errors are shown rather than thrown, so CerrarSesion still goes on to its retry
            ' after a failed release.
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, "Cancelando sesión", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub
#End Region

#End Region

#Region "EpecificosNumPad"
    ''' <summary>
    ''' Handles clicks on both the user and password fields. It opens the pop-up keyboard with the
    ''' field's current text and writes the result back only when the keyboard returns OK.
    ''' </summary>
    Private Sub txtUsuario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsuario.Click, txtPwd.Click
        Dim Txt As WiCTextEdit = DirectCast(sender, WiCTextEdit)
        Dim oTeclado As New frmTecladoEmergente(Txt.Text)
        With oTeclado
            .PadreTop = 0
            ' The keyboard is sized from the screen that holds this form, with its top at 0.
            .PadreHeight = Screen.GetBounds(Me).Height
            .PadreWight = Screen.GetBounds(Me).Width
            .HeightStatus = 0
            .LeftVenta = 0
            ' The title is the translated caption that PreparaLayout stored in the field's Tag.
            .Text = CStr(Txt.Tag)
            ' The sender's Name tells the fields apart, so the password field gets masked input.
            If Txt.Name = "txtPwd" Then
                .PasswordChar = "*"
            End If
            If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Txt.Text = .Buffer
            End If
            ' The keyboard form is disposed here because ShowDialog does not dispose it.
            .Dispose()
            oTeclado = Nothing
        End With
    End Sub

#End Region


End Class
#End Region
