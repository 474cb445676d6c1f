' A borderless splash and about form whose images and labels come from an INI file next to the
' executable and from the running assembly's file version. ShowSplash shows it modelessly and
' starts a timer. CloseSplash marks the main program ready. The form closes only once both the
' timer has ticked and the program is ready, whichever happens second. ShowAbout shows the same
' form as a dialog, where, with ModalForm set, a key press or click sets DialogResult to OK and so
' dismisses it.
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.ResourceManager

Public Class SplashScreen
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Atributos"

    Private mMainForm As frmVentas
    ''' <summary>
    ''' Set False by ShowSplash and True by CloseSplash, then read by the timer tick to decide
    ''' whether it may close the form.
    ''' </summary>
    Private mMainProgramReady As Boolean
    ''' <summary>
    ''' When True, key and mouse handlers set DialogResult to OK, which ends a ShowDialog call.
    ''' </summary>
    Private blnModalForm As Boolean

#End Region

#Region "Inicializar"

    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

#Region "Propiedades"

    Public Property ModalForm() As Boolean
        Get
            Return blnModalForm
        End Get
        Set(ByVal Value As Boolean)
            blnModalForm = Value
        End Set
    End Property

#End Region

#Region "Métodos"

    ' Para mostrar la pantalla del Acerca de 
    Public Sub ShowAbout(ByVal frm As Form)
        ' Blocks until the form is closed, with frm as owner.
        Me.ShowDialog(frm)
    End Sub

    ' Para abrir la pantalla SplashScreen
    Public Sub ShowSplash()
        ' Cleared before showing so a ready flag left over from an earlier use cannot close the
        ' splash on the first tick.
        mMainProgramReady = False
        Me.Show()
        ' Forces an immediate paint, since the caller may keep the UI thread busy before messages
        ' are processed.
        Me.Refresh()
        tmrSplash.Enabled = True
    End Sub

    ' Para cerrar la pantalla SplashScreen
    Public Sub CloseSplash()
        mMainProgramReady = True
        ' While the timer still runs, closing is left to the tick. Otherwise the minimum display
        ' time has passed and the form closes now.
        If tmrSplash.Enabled = False Then
            Me.Close()
        End If
    End Sub

    ' Para cerrar la pantalla SplashScreen
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        ' Closes on double-click whether or not ModalForm is set.
        Me.Close()
    End Sub

#End Region

#Region "Eventos"

    Private Sub SplashScreen_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.Refresh()
    End Sub

    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim INI As New IniFileIO(Application.StartupPath & "\VGETpvNet.ini")
        Dim resoureManagerImagenes As New CynoRex.TPV.Net.Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")

        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None

        ' The comparison ignores case, and a missing key reads as "N". SydeRel takes precedence
        ' over Cloud.
        If INI.GetString("SydeRel", "Activo", "N").ToUpper = "S" Then
            ' onCloud is only consulted when SydeRel is active.
            If INI.GetString("SydeRel", "onCloud", "N").ToUpper = "S" Then
                Me.PiSplash.Image = resoureManagerImagenes.GetResource("SplashTelviZaonCloud")
            Else
                Me.PiSplash.Image = resoureManagerImagenes.GetResource("SplashSydeRel.png")
            End If
            lblRegistroText.Height = 30
            lblRegistroText.Width = 370
        Else
            If INI.GetString("Cloud", "Activo", "N").ToUpper = "S" Then
                Me.PiSplash.Image = resoureManagerImagenes.GetResource("SplashTelviZaCloud.png")
            Else
                Me.PiSplash.Image = resoureManagerImagenes.GetResource("SplashTpvNet.png")
            End If
        End If

        Dim Sector As String

        ' A missing key gives an empty string, which falls to the Case Else default image below.
        Sector = INI.GetString("UltimaEmpresa", "Sector", "").ToUpper

        WiCLabel1.Text = "Versión: "

        Dim versionActualRevision As String
        versionActualRevision = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion.ToString
        versionActualRevision = CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart)
        versionActualRevision = versionActualRevision & "." & CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart)
        lblVersion.Text = versionActualRevision

        lblVersionRev.Text = "r" & CStr(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart)

        ' Same key as the image choice. The SydeRel layout gets a single right-aligned line.
        If INI.GetString("SydeRel", "Activo", "N").ToUpper = "S" Then
            lblCopyright.Text = "Copyright© 1995-2016 TelviZa Software, s.l."
            lblCopyright.TextAlign = ContentAlignment.BottomRight
        Else
            lblCopyright.Text = "Copyright© 1995-2016 TelviZa Software, s.l." & vbNewLine
            lblCopyright.Text += "Este programa está protegido por las leyes del Copyright."
        End If
        ' Adding each label to PiSplash.Controls moves it into the picture box, so it is drawn
        ' over the splash image.
        PiSplash.Controls.Add(lblCopyright)
        PiSplash.Controls.Add(lblNombre1)
        PiSplash.Controls.Add(lblNombre2)
        PiSplash.Controls.Add(lblRegistroEmpresa)
        PiSplash.Controls.Add(lblRegistroText)
        PiSplash.Controls.Add(lblRegistroUsuario)
        PiSplash.Controls.Add(lblVersion)
        PiSplash.Controls.Add(lblVersionRev)
        PiSplash.Controls.Add(WiCLabel1)

        PiSplash.Controls.Add(PESector)
        ' Sector is already upper-case, so this comparison is effectively case-insensitive.
        Select Case Sector.ToUpper
            Case "RES"
                PESector.Image = resoureManagerImagenes.GetResource("SplashRES.png")
            Case "CONF"
                PESector.Image = resoureManagerImagenes.GetResource("SplashCONF.png")
            Case "ALI"
                PESector.Image = resoureManagerImagenes.GetResource("SplashALI.png")
            Case Else
                PESector.Image = resoureManagerImagenes.GetResource("SplashGEN.png")
        End Select

    End Sub

    Private Sub SplashScreen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Does nothing in splash mode, so stray input cannot end a modeless splash.
        If blnModalForm Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub SplashScreen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        If blnModalForm Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub SplashScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click

        If blnModalForm Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub PiSplash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiSplash.Click

        If blnModalForm Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub tmrSplash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSplash.Tick

        ' Disabled first, making the timer one-shot, so a later CloseSplash sees Enabled False and
        ' closes the form itself.
        tmrSplash.Enabled = False
        If mMainProgramReady Then
            Me.Close()
        End If

    End Sub

#End Region

End Class
