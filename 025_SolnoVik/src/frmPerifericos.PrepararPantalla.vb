' Sets up the peripherals configuration form. It translates every caption, fills the selection
' lists shared by the device tabs, sets which tabs and indicators start visible, and enables the
' fifth printer's connection fields to match the chosen connection type. PreparaLayout drives
' setup: after the captions it calls LlenarCombos, which gathers serial ports, parallel ports
' (read from the registry through NombresPuertosLPT), installed printers, two database lookups and
' fixed lists. It then calls ConfigurarPantallaInicial. ConfiguracionPantallaPrint5 reads only the
' current radio states, so it can run again whenever they change.
Imports CynoRex.Win.Helpers
Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Habilita los controles de la 5ª impresora segùn los tipos de conexiòn
    ''' </summary>
    Private Sub ConfiguracionPantallaPrint5()

        ' The charset and control-code lists are enabled for every connection type, even when none
        ' of the connection radios is checked.
        cbPrint5Charset.Enabled = True
        cbPrint5CC.Enabled = True

        ' Each of the five blocks below sets all nine connection controls and enables only the
        ' ones for its own type, so a block overrides whatever an earlier block did. The checks
        ' run in the order COM, LPT, driver, OPOS, X, so if more than one were checked the last
        ' one would win. If none is checked, the connection controls keep their previous state.
        If RDPrint5PuertoCOM.Checked Then
            ' A serial connection needs the port plus its five line-setting lists, so it is the
            ' only case that enables more than one connection control.
            cbCOMPrint5.Enabled = True
            cbPrint5Vel.Enabled = True
            cbPrint5Paridad.Enabled = True
            cbPrint5BDatos.Enabled = True
            cbPrint5BitsP.Enabled = True
            cbPrint5CF.Enabled = True
            cbLPTPrint5.Enabled = False
            cbDriverPrint5.Enabled = False
            txPrint5OPOS.Enabled = False
            txPrint5DLL.Enabled = False
        End If

        If RDPrint5PuertoLPT.Checked Then
            ' A parallel connection needs only the LPT port list, which LlenarCombos filled from
            ' NombresPuertosLPT.
            cbLPTPrint5.Enabled = True
            cbDriverPrint5.Enabled = False
            txPrint5OPOS.Enabled = False
            txPrint5DLL.Enabled = False
            cbCOMPrint5.Enabled = False
            cbPrint5Vel.Enabled = False
            cbPrint5Paridad.Enabled = False
            cbPrint5BDatos.Enabled = False
            cbPrint5BitsP.Enabled = False
            cbPrint5CF.Enabled = False
        End If

        If RDPrint5PuertoDriver.Checked Then
            ' A driver connection picks one of the installed printers that LlenarCombos loaded
            ' into cbDriverPrint5.
            cbDriverPrint5.Enabled = True
            cbLPTPrint5.Enabled = False
            txPrint5OPOS.Enabled = False
            txPrint5DLL.Enabled = False
            cbCOMPrint5.Enabled = False
            cbPrint5Vel.Enabled = False
            cbPrint5Paridad.Enabled = False
            cbPrint5BDatos.Enabled = False
            cbPrint5BitsP.Enabled = False
            cbPrint5CF.Enabled = False
        End If

        If RDPrint5PuertoOPOS.Checked Then
            ' For OPOS, the free-text field txPrint5OPOS is the only connection control left
            ' enabled.
            txPrint5OPOS.Enabled = True
            cbLPTPrint5.Enabled = False
            cbDriverPrint5.Enabled = False
            txPrint5DLL.Enabled = False
            cbCOMPrint5.Enabled = False
            cbPrint5Vel.Enabled = False
            cbPrint5Paridad.Enabled = False
            cbPrint5BDatos.Enabled = False
            cbPrint5BitsP.Enabled = False
            cbPrint5CF.Enabled = False
        End If


        If RDPrint5PuertoX.Checked Then
            ' RDPrint5PuertoX enables only the text field txPrint5DLL and disables every other
            ' connection control.
            txPrint5DLL.Enabled = True
            cbLPTPrint5.Enabled = False
            cbDriverPrint5.Enabled = False
            txPrint5OPOS.Enabled = False
            cbCOMPrint5.Enabled = False
            cbPrint5Vel.Enabled = False
            cbPrint5Paridad.Enabled = False
            cbPrint5BDatos.Enabled = False
            cbPrint5BitsP.Enabled = False
            cbPrint5CF.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Sets every caption through Aplicacion.CadenaTraducida(section, key). Only the form title
    ''' uses the form's own Name as section, so each form can have its own title while the shared
    ''' labels all come from the "Generico" section.
    ''' </summary>
    Private Sub PreparaLayout()
        Me.Text = Aplicacion.CadenaTraducida(Name, "FormText")

        Me.TbTickets.Text = Aplicacion.CadenaTraducida("Generico", "Tickets")
        Me.TbDoc.Text = Aplicacion.CadenaTraducida("Generico", "Documentos")
        Me.TbVisor.Text = Aplicacion.CadenaTraducida("Generico", "Visor")
        Me.TbCajon.Text = Aplicacion.CadenaTraducida("Generico", "Cajon")
        tbConfigurar.Text = Aplicacion.CadenaTraducida("Generico", "Dispositivos")
        tbBalanza.Text = Aplicacion.CadenaTraducida("Generico", "Balanza")
        tbEtiquetas.Text = Aplicacion.CadenaTraducida("Generico", "Etiquetas")
        ' The two extra printer tabs reuse the translated "Impresora" text with a literal number
        ' added, so the tab captions differ only by " 4" and " 5".
        tbPrint4.Text = Aplicacion.CadenaTraducida("Generico", "Impresora") + " 4"
        tbPrint5.Text = Aplicacion.CadenaTraducida("Generico", "Impresora") + " 5"

        ' The peripheral numbers are fixed literals, matched to the tabs by control suffix: T 1, D
        ' 2, V 3, C 4, B 5, E 6, Print4 7 and Print5 8.
        Me.lbNumPerT.Text = Aplicacion.CadenaTraducida("Generico", "NumPeriferico") & ": 1"
        Me.lbNumPerD.Text = Aplicacion.CadenaTraducida("Generico", "NumPeriferico") & ": 2"
        Me.lbNumPerV.Text = Aplicacion.CadenaTraducida("Generico", "NumPeriferico") & ": 3"
        Me.lbNumPerC.Text = Aplicacion.CadenaTraducida("Generico", "NumPeriferico") & ": 4"
        Me.lbNumPerB.Text = Aplicacion.CadenaTraducida("Generico", "NumPeriferico") & ": 5"
        Me.lbNumPerE.Text = Aplicacion.CadenaTraducida("Generico", "NumPeriferico") & ": 6"
        Me.lbNumPerPrint4.Text = Aplicacion.CadenaTraducida("Generico", "NumPeriferico") & ": 7"
        Me.lbNumPerPrint5.Text = Aplicacion.CadenaTraducida("Generico", "NumPeriferico") & ": 8"

        Me.ckActivarT.Text = Aplicacion.CadenaTraducida("Generico", "ImpresoraTickets")
        Me.ckActivarD.Text = Aplicacion.CadenaTraducida("Generico", "ImpresoraDoc")
        Me.ckActivarV.Text = Aplicacion.CadenaTraducida("Generico", "Visor")
        Me.ckActivarC.Text = Aplicacion.CadenaTraducida("Generico", "Cajon")
        Me.ckActivarB.Text = Aplicacion.CadenaTraducida("Generico", "Balanza")
        Me.ckActivarE.Text = Aplicacion.CadenaTraducida("Generico", "ImpresoraEtiquetas")
        ' The scanner checkbox gets a caption, but no peripheral-number label is set for it here.
        Me.ckActivarS.Text = Aplicacion.CadenaTraducida("Generico", "Scanner")

        ' ToUpper makes the "RES" test ignore the case of sSector. In that sector printers 4 and 5
        ' get the kitchen-printer captions; in any other sector they get the generic numbered
        ' captions.
        If Aplicacion.sSector.ToUpper() = "RES" Then
            ckActivarPrint4.Text = Aplicacion.CadenaTraducida("Generico", "ImpresoraCocina1")
            ckActivarPrint5.Text = Aplicacion.CadenaTraducida("Generico", "ImpresoraCocina2")
        Else
            ckActivarPrint4.Text = Aplicacion.CadenaTraducida("Generico", "Impresora4")
            ckActivarPrint5.Text = Aplicacion.CadenaTraducida("Generico", "Impresora5")
        End If


        ' The btConf buttons and the BtTest buttons further down get the same "TestPrueba" text.
        ' The scale has no button in either set, although it does have one in the ConfigurarManual
        ' set.
        btConfTickets.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        btConfDoc.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        btConfVisor.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        btConfCajon.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        btConfEtiq.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        btConfPrint4.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        btConfPrint5.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")

        btConfAvTk.Text = Aplicacion.CadenaTraducida("Generico", "ConfigurarManual")
        btConfAvDoc.Text = Aplicacion.CadenaTraducida("Generico", "ConfigurarManual")
        btConfAvVisor.Text = Aplicacion.CadenaTraducida("Generico", "ConfigurarManual")
        btConfAvCajon.Text = Aplicacion.CadenaTraducida("Generico", "ConfigurarManual")
        btConfAvBalanza.Text = Aplicacion.CadenaTraducida("Generico", "ConfigurarManual")
        btConfAvEt.Text = Aplicacion.CadenaTraducida("Generico", "ConfigurarManual")
        btConfAvPrint4.Text = Aplicacion.CadenaTraducida("Generico", "ConfigurarManual")
        btConfAvPrint5.Text = Aplicacion.CadenaTraducida("Generico", "ConfigurarManual")

        Me.lbNombreT.Text = Aplicacion.CadenaTraducida("Generico", "Nombre")
        Me.lbNombreD.Text = Aplicacion.CadenaTraducida("Generico", "Nombre")
        Me.lbNombreV.Text = Aplicacion.CadenaTraducida("Generico", "Nombre")
        Me.lbNombreC.Text = Aplicacion.CadenaTraducida("Generico", "Nombre")
        Me.lbNombreB.Text = Aplicacion.CadenaTraducida("Generico", "Nombre")
        Me.lbNombreE.Text = Aplicacion.CadenaTraducida("Generico", "Nombre")
        lbNomPrint4.Text = Aplicacion.CadenaTraducida("Generico", "Nombre")
        lbNomPrint5.Text = Aplicacion.CadenaTraducida("Generico", "Nombre")

        ' These charset/control-code labels cover the same seven devices as the charset lists
        ' filled in LlenarCombos, and the document printer is absent from both.
        lbTCharsetCC.Text = Aplicacion.CadenaTraducida("Generico", "CharsetCC")
        lbVCharsetCC.Text = Aplicacion.CadenaTraducida("Generico", "CharsetCC")
        lbCCharsetCC.Text = Aplicacion.CadenaTraducida("Generico", "CharsetCC")
        lbBCharsetCC.Text = Aplicacion.CadenaTraducida("Generico", "CharsetCC")
        lbECharsetCC.Text = Aplicacion.CadenaTraducida("Generico", "CharsetCC")
        lbPrint4CharsetCC.Text = Aplicacion.CadenaTraducida("Generico", "CharsetCC")
        lbPrint5CharsetCC.Text = Aplicacion.CadenaTraducida("Generico", "CharsetCC")

        Me.BtTTest.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        Me.BtDTest.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        Me.BtVTest.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        Me.BtCTest.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        Me.BtETest.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        Me.BtPrint4Test.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")
        Me.BtPrint5Test.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")

        btSalir.Text = Aplicacion.CadenaTraducida("Generico", "Salir")
        btGrabarT.Text = Aplicacion.CadenaTraducida("Generico", "Grabar")
        btGrabarD.Text = Aplicacion.CadenaTraducida("Generico", "Grabar")
        btGrabarV.Text = Aplicacion.CadenaTraducida("Generico", "Grabar")
        btGrabarC.Text = Aplicacion.CadenaTraducida("Generico", "Grabar")
        btGrabarB.Text = Aplicacion.CadenaTraducida("Generico", "Grabar")
        btGrabarE.Text = Aplicacion.CadenaTraducida("Generico", "Grabar")
        btGrabarPrint4.Text = Aplicacion.CadenaTraducida("Generico", "Grabar")
        btGrabarPrint5.Text = Aplicacion.CadenaTraducida("Generico", "Grabar")

        ' "DIN4" is a literal appended after the translated word, so only "Formato" changes with
        ' the language.
        Me.ckDIN4Tickets.Text = Aplicacion.CadenaTraducida("Generico", "Formato") + " DIN4"
        Me.ckDIN4Etiq.Text = Aplicacion.CadenaTraducida("Generico", "Formato") + " DIN4"
        ckDIN4Print4.Text = Aplicacion.CadenaTraducida("Generico", "Formato") + " DIN4"
        ckDIN4Print5.Text = Aplicacion.CadenaTraducida("Generico", "Formato") + " DIN4"

        lbModelo.Text = Aplicacion.CadenaTraducida("Generico", "Modelo")
        lbModeloE.Text = Aplicacion.CadenaTraducida("Generico", "Modelo")
        ' The progress label starts empty. ConfigurarPantallaInicial hides it together with the
        ' progress bar PbConf.
        lbPB.Text = ""


        lbServidorSMTP.Text = Aplicacion.CadenaTraducida("Generico", "SMTPPuerto")
        lbUsuario.Text = Aplicacion.CadenaTraducida("Generico", "UsuarioPwd")
        ckeTicket.Text = Aplicacion.CadenaTraducida("Generico", "Activar") + " eTicket"

        lbSecuenciaCajon.Text = Aplicacion.CadenaTraducida("Generico", "SecuenciaCajon")
        lbSecuenciaLogo.Text = Aplicacion.CadenaTraducida("Generico", "SecuenciaLogo")

        ' The lists are filled before the initial visibility is applied. ConfigurarPantallaInicial
        ' runs last, so the form always opens on the device configuration tab.
        LlenarCombos()
        ConfigurarPantallaInicial()


    End Sub
    ''' <summary>
    ''' Only the device configuration tab is visible at start; every device tab is hidden. The
    ''' progress bar and all OK/KO indicators are hidden. The eTicket panel is shown only when
    ''' blnSydeRel is set.
    ''' </summary>
    Private Sub ConfigurarPantallaInicial()
        tbConfigurar.PageVisible = True
        TbTickets.PageVisible = False
        TbDoc.PageVisible = False
        TbVisor.PageVisible = False
        TbCajon.PageVisible = False
        tbBalanza.PageVisible = False
        tbEtiquetas.PageVisible = False
        tbPrint4.PageVisible = False
        tbPrint5.PageVisible = False

        PbConf.Visible = False
        lbPB.Visible = False
        PiTkOk.Visible = False
        PiTkKO.Visible = False
        PiDocOk.Visible = False
        PiDocKO.Visible = False
        PiViOk.Visible = False
        PiViKO.Visible = False
        PiCjOk.Visible = False
        PiCjKO.Visible = False
        PiEtOk.Visible = False
        PiEtKO.Visible = False
        PiPrint4OK.Visible = False
        PiPrint4KO.Visible = False
        PiPrint5OK.Visible = False
        PiPrint5KO.Visible = False
        PneTicket.Visible = Aplicacion.blnSydeRel
    End Sub
    ''' <summary>
    ''' Each group of lists is cleared before it is filled, so calling this again does not duplicate
    ''' entries. Every group then preselects its first item with SelectedIndex = 0.
    ''' </summary>
    Private Sub LlenarCombos()
        Dim sPuertoCOM As String
        Dim sPuertoLPT As String
        Dim sPrinter As String

        ' Puertos COM
        cbCOM.Properties.Items.Clear()
        cbCOMV.Properties.Items.Clear()
        cbCOMC.Properties.Items.Clear()
        cbCOMB.Properties.Items.Clear()
        cbCOME.Properties.Items.Clear()
        cbCOMPrint4.Properties.Items.Clear()
        cbCOMPrint5.Properties.Items.Clear()

        ' SerialPortNames lists the serial ports the system reports, and only names whose first
        ' three characters are "COM" are kept. The same items go into seven lists; the document
        ' printer has no COM list here.
        For Each sPuertoCOM In My.Computer.Ports.SerialPortNames
            If Mid$(sPuertoCOM, 1, 3) = "COM" Then
                Me.cbCOM.Properties.Items.Add(sPuertoCOM)
                Me.cbCOMV.Properties.Items.Add(sPuertoCOM)
                Me.cbCOMC.Properties.Items.Add(sPuertoCOM)
                Me.cbCOMB.Properties.Items.Add(sPuertoCOM)
                Me.cbCOME.Properties.Items.Add(sPuertoCOM)
                Me.cbCOMPrint4.Properties.Items.Add(sPuertoCOM)
                Me.cbCOMPrint5.Properties.Items.Add(sPuertoCOM)
            End If
        Next sPuertoCOM

        ' After filling, the first port found becomes the initial choice for every device.
        cbCOM.SelectedIndex = 0
        cbCOMV.SelectedIndex = 0
        cbCOMC.SelectedIndex = 0
        cbCOMB.SelectedIndex = 0
        cbCOME.SelectedIndex = 0
        cbCOMPrint4.SelectedIndex = 0
        cbCOMPrint5.SelectedIndex = 0

        ' Puertos LPT
        cbLPT.Properties.Items.Clear()
        cbLPTC.Properties.Items.Clear()
        cbLPTV.Properties.Items.Clear()
        cbLPTB.Properties.Items.Clear()
        cbLPTE.Properties.Items.Clear()
        cbLPTPrint4.Properties.Items.Clear()
        cbLPTPrint5.Properties.Items.Clear()

        ' NombresPuertosLPT has already cut each registry entry down to its last path segment, and
        ' this filter then keeps only names starting with "LPT". For example, an entry reduced to
        ' "LPT1" is added to the seven lists, while a segment with any other prefix is dropped.
        For Each sPuertoLPT In NombresPuertosLPT()
            If Mid$(sPuertoLPT, 1, 3) = "LPT" Then
                cbLPT.Properties.Items.Add(sPuertoLPT)
                cbLPTC.Properties.Items.Add(sPuertoLPT)
                cbLPTV.Properties.Items.Add(sPuertoLPT)
                cbLPTB.Properties.Items.Add(sPuertoLPT)
                cbLPTE.Properties.Items.Add(sPuertoLPT)
                cbLPTPrint4.Properties.Items.Add(sPuertoLPT)
                cbLPTPrint5.Properties.Items.Add(sPuertoLPT)
            End If
        Next

        cbLPT.SelectedIndex = 0
        cbLPTC.SelectedIndex = 0
        cbLPTV.SelectedIndex = 0
        cbLPTB.SelectedIndex = 0
        cbLPTE.SelectedIndex = 0
        cbLPTPrint4.SelectedIndex = 0
        cbLPTPrint5.SelectedIndex = 0

        cbDriver.Properties.Items.Clear()
        cbDriverDoc.Properties.Items.Clear()
        cbDriverV.Properties.Items.Clear()
        cbDriverC.Properties.Items.Clear()
        cbDriverB.Properties.Items.Clear()
        cbDriverE.Properties.Items.Clear()
        cbDriverPrint4.Properties.Items.Clear()
        cbDriverPrint5.Properties.Items.Clear()

        ' InstalledPrinters returns the names of the printers installed for the current system.
        ' The driver lists are the only group that also includes the document printer, through
        ' cbDriverDoc, which makes eight lists.
        For Each sPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cbDriver.Properties.Items.Add(sPrinter)
            cbDriverDoc.Properties.Items.Add(sPrinter)
            cbDriverV.Properties.Items.Add(sPrinter)
            cbDriverC.Properties.Items.Add(sPrinter)
            cbDriverB.Properties.Items.Add(sPrinter)
            cbDriverE.Properties.Items.Add(sPrinter)
            cbDriverPrint4.Properties.Items.Add(sPrinter)
            cbDriverPrint5.Properties.Items.Add(sPrinter)
        Next

        cbDriver.SelectedIndex = 0
        cbDriverDoc.SelectedIndex = 0
        cbDriverV.SelectedIndex = 0
        cbDriverC.SelectedIndex = 0
        cbDriverB.SelectedIndex = 0
        cbDriverE.SelectedIndex = 0
        cbDriverPrint4.SelectedIndex = 0
        cbDriverPrint5.SelectedIndex = 0

        ' Modelos de balanza
        cbModelo.Properties.Items.Clear()
        cbModelo.Properties.Items.Add("DALBEBEX.C-122")
        cbModelo.Properties.Items.Add("DALBEBEX L")
        cbModelo.Properties.Items.Add("DATAPROCESS")
        cbModelo.Properties.Items.Add("EPELSA")
        cbModelo.Properties.Items.Add("CAMPESA-DINA")
        cbModelo.Properties.Items.Add("TEC SL")
        cbModelo.Properties.Items.Add("MOBBA")
        cbModelo.Properties.Items.Add("AVERY")
        cbModelo.Properties.Items.Add("SAMSUNG")
        cbModelo.Properties.Items.Add("BIZERBA")
        cbModelo.SelectedIndex = 0

        ' Modelos de etiquetas
        cbModeloE.Properties.Items.Clear()
        cbModeloE.Properties.Items.Add("etiqApli10558.rpt")
        cbModeloE.Properties.Items.Add("etiqAvery3657.rpt")
        cbModeloE.Properties.Items.Add("etiqE134024.rpt")
        cbModeloE.Properties.Items.Add("etiqE134326.rpt")
        cbModeloE.SelectedIndex = 0

        'Charset
        cbTCharset.Properties.Items.Clear()
        cbCCharset.Properties.Items.Clear()
        cbVCharset.Properties.Items.Clear()
        cbECharset.Properties.Items.Clear()
        cbBCharset.Properties.Items.Clear()
        cbPrint4Charset.Properties.Items.Clear()
        cbPrint5Charset.Properties.Items.Clear()


        ' GROUP BY IdCharset returns each charset id once, even when the table holds several rows
        ' with the same id. Each id is then added to the seven charset lists in the order the
        ' query returns them.
        Dim tableCharset As DataTable = VGSQL.ExecuteSQL2DT("SELECT IdCharset FROM TPVPerifericosCharset GROUP BY IdCharset", False, True)
        For ixCharset As Integer = 0 To tableCharset.Rows.Count - 1
            cbTCharset.Properties.Items.Add(tableCharset.Rows(ixCharset)("IdCharset"))
            cbCCharset.Properties.Items.Add(tableCharset.Rows(ixCharset)("IdCharset"))
            cbVCharset.Properties.Items.Add(tableCharset.Rows(ixCharset)("IdCharset"))
            cbECharset.Properties.Items.Add(tableCharset.Rows(ixCharset)("IdCharset"))
            cbBCharset.Properties.Items.Add(tableCharset.Rows(ixCharset)("IdCharset"))
            cbPrint4Charset.Properties.Items.Add(tableCharset.Rows(ixCharset)("IdCharset"))
            cbPrint5Charset.Properties.Items.Add(tableCharset.Rows(ixCharset)("IdCharset"))
        Next
        cbTCharset.SelectedIndex = 0
        cbCCharset.SelectedIndex = 0
        cbVCharset.SelectedIndex = 0
        cbECharset.SelectedIndex = 0
        cbBCharset.SelectedIndex = 0
        cbPrint4Charset.SelectedIndex = 0
        cbPrint5Charset.SelectedIndex = 0

        'Secuencia de control
        cbTCC.Properties.Items.Clear()
        cbCCC.Properties.Items.Clear()
        cbVCC.Properties.Items.Clear()
        cbECC.Properties.Items.Clear()
        cbBCC.Properties.Items.Clear()
        cbPrint4CC.Properties.Items.Clear()
        cbPrint5CC.Properties.Items.Clear()


        ' Same pattern as the charsets: each control-code id appears once because of GROUP BY and
        ' goes into all seven control-code lists.
        Dim tableCC As DataTable = VGSQL.ExecuteSQL2DT("SELECT IdCodigoDeControl FROM TPVPerifericosCodigosDeControl GROUP BY IdCodigoDeControl", False, True)
        For ixCC As Integer = 0 To tableCC.Rows.Count - 1
            cbTCC.Properties.Items.Add(tableCC.Rows(ixCC)("IdCodigoDeControl"))
            cbCCC.Properties.Items.Add(tableCC.Rows(ixCC)("IdCodigoDeControl"))
            cbVCC.Properties.Items.Add(tableCC.Rows(ixCC)("IdCodigoDeControl"))
            cbECC.Properties.Items.Add(tableCC.Rows(ixCC)("IdCodigoDeControl"))
            cbBCC.Properties.Items.Add(tableCC.Rows(ixCC)("IdCodigoDeControl"))
            cbPrint4CC.Properties.Items.Add(tableCC.Rows(ixCC)("IdCodigoDeControl"))
            cbPrint5CC.Properties.Items.Add(tableCC.Rows(ixCC)("IdCodigoDeControl"))

        Next
        cbTCC.SelectedIndex = 0
        cbCCC.SelectedIndex = 0
        cbVCC.SelectedIndex = 0
        cbECC.SelectedIndex = 0
        cbBCC.SelectedIndex = 0
        cbPrint4CC.SelectedIndex = 0
        cbPrint5CC.SelectedIndex = 0

        'Logo
        cbSecuenciaLogo.Properties.Items.Clear()
        ' The logo sequences are fixed hexadecimal text strings offered as choices. The first one
        ' is selected by default.
        cbSecuenciaLogo.Properties.Items.Add("1C7001000A")
        cbSecuenciaLogo.Properties.Items.Add("1D284C0600304520200101")
        cbSecuenciaLogo.Properties.Items.Add("1D284C0600304530300101")
        cbSecuenciaLogo.Properties.Items.Add("1C703031")
        cbSecuenciaLogo.Properties.Items.Add("1C703030")
        cbSecuenciaLogo.Properties.Items.Add("1C703130")
        cbSecuenciaLogo.Properties.Items.Add("1C703138")
        cbSecuenciaLogo.SelectedIndex = 0

        'Cajon
        cbSecuenciaCajon.Properties.Items.Clear()
        ' The drawer sequences are also fixed hexadecimal text strings, and the first entry
        ' becomes the default selection.
        cbSecuenciaCajon.Properties.Items.Add("1B700064FA")
        cbSecuenciaCajon.Properties.Items.Add("1B70000202")
        cbSecuenciaCajon.Properties.Items.Add("1B70004028")
        cbSecuenciaCajon.Properties.Items.Add("1B70003CF0")
        cbSecuenciaCajon.Properties.Items.Add("1B3D011B74021B700064FA")
        cbSecuenciaCajon.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Devuelve los nombres de los puertos paralelos registrados en la máquina (LPT1, LPT2...).
    ''' </summary>
    Private Function NombresPuertosLPT() As String()
        ' If the registry key does not exist, OpenSubKey returns Nothing, the loop is skipped and
        ' an empty array is returned. The LPT lists in LlenarCombos then stay empty.
        Dim lista As New System.Collections.Generic.List(Of String)
        ' Using disposes the registry key when the block ends, including when reading a value
        ' throws.
        Using clave As Microsoft.Win32.RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("HARDWARE\DEVICEMAP\PARALLEL PORTS")
            If clave IsNot Nothing Then
                For Each sValor As String In clave.GetValueNames()
                    Dim sDato As String = CStr(clave.GetValue(sValor))
                    ' Keeps only the text after the last backslash, so a value such as
                    ' "\DosDevices\LPT1" becomes "LPT1". If a value has no backslash, LastIndexOf
                    ' returns -1, the start index becomes 0, and the whole string is kept.
                    lista.Add(sDato.Substring(sDato.LastIndexOf("\"c) + 1))
                Next
            End If
        End Using
        Return lista.ToArray()
    End Function

End Class
