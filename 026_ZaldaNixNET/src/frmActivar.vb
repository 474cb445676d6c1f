' Shows the product's registration data and runs activation. On load the text boxes are filled
' from the shared tRegistro record, and a status label appears unless the state is RegistreOk. On
' accept the boxes are copied back into tRegistro, the executable's major.minor version is added,
' and Licencia.Activar is called. The main window's activate menu item is then switched off when
' registration is OK, when Vge.lic is missing from the startup folder, or when the record is a
' demo. Helper links copy the serial and registration numbers, open a guide, or open an online
' page.
Imports Licencia
Imports System.IO

Public Class frmActivar

#Region "Declaraciones de variables"

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.Dispose()
    End Sub

    Private Sub frmActivar_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyData
            Case Keys.F12
                ' F12 runs the same path as the accept button, with the key arguments passed as
                ' plain EventArgs.
                BtAceptar_Click(sender, e)
            Case Keys.Escape
                Me.Dispose()
        End Select

    End Sub

    Private Sub frmActivar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lColor As Long

        lblInfRegistro.Visible = True

        ' lColor holds the label's current color in Win32 form, and whatever it holds after
        ' ReturnString is applied back, so the color changes only if that call changes it.
        lColor = ColorTranslator.ToWin32(lblInfRegistro.ForeColor)

        If tRegistro.Estat = EstatSerialitzacio.RegistreOk Then
            lblInfRegistro.Visible = False
        Else
            lblInfRegistro.Text = ReturnString(tRegistro.Estat, True, lColor)
            lblInfRegistro.ForeColor = ColorTranslator.FromWin32(lColor)
        End If

        txtEmpresa.Text = tRegistro.NomEmpresa
        txtUsuario.Text = tRegistro.NomUsuari
        txtSerie.Text = tRegistro.NumSerie
        txtRegistro.Text = tRegistro.NumRegistre
    End Sub

    Private Sub lblOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOnline.Click

        ' Both values are escaped so that spaces or ampersands cannot break the query string.
        System.Diagnostics.Process.Start("http://lic.telviza.example/registro.aspx?IdSerie=" & Uri.EscapeDataString(txtSerie.Text) & _
                                         "&Registro=" & Uri.EscapeDataString(txtRegistro.Text), AppWinStyle.NormalFocus)

    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click

        RegistrarProducto()

        ' Enabled 0 converts to False and 1 to True, so the item stays usable only while the
        ' licence file exists, the record is not a demo and registration has not succeeded.
        If tRegistro.Estat = EstatSerialitzacio.RegistreOk OrElse Not System.IO.File.Exists(Application.StartupPath & "\Vge.lic") OrElse tRegistro.VersioDemo Then
            MDIServer.ActivarToolStripMenuItem.Enabled = 0
        Else
            MDIServer.ActivarToolStripMenuItem.Enabled = 1
        End If

        ' This runs whether or not RegistrarProducto already disposed the form on success, so the
        ' form closes either way.
        Me.Dispose()

    End Sub

    Private Sub lbComoActivar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbComoActivar.Click
        Dim Registrar As New frmGuiaRegistro

        Registrar.Registrar = False
        Registrar.ShowDialog()
    End Sub

    Private Sub btCopiar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCopiar1.Click
        Clipboard.Clear()
        Clipboard.SetText(txtSerie.Text)
    End Sub

    Private Sub btCopiar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCopiar2.Click
        Clipboard.Clear()
        Clipboard.SetText(txtRegistro.Text)
    End Sub

#End Region

#Region "Funciones y procedimientos"

    Private Sub RegistrarProducto()
        Dim Activado As Boolean
        Dim v As FileVersionInfo

        tRegistro.NomEmpresa = txtEmpresa.Text
        tRegistro.NomUsuari = txtUsuario.Text
        tRegistro.NumSerie = txtSerie.Text
        tRegistro.NumRegistre = txtRegistro.Text
        ' Only the date is stored, because Now.Date drops the time of day.
        tRegistro.DataRegistre = Now.Date
        tRegistro.Clau = txtClaveActivacion.Text
        tRegistro.Actualitzacio = ""

        v = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)

        ' For a file version of 3.2.x.x this stores "3.2", and the build and revision parts are
        ' dropped.
        tRegistro.Versio = v.FileMajorPart & "." & v.FileMinorPart

        Activado = Licencia.Activar(False)

        If (Activado = True) Then
            MsgBox("El producto se ha registrado correctamente.", MsgBoxStyle.Information, "Registro de producto")
            Me.Dispose()
        Else
            ' On failure the form stays open and the cursor returns to the key box so the key can
            ' be retyped.
            txtClaveActivacion.Focus()
        End If

    End Sub

#End Region

End Class
