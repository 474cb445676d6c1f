Partial Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerifericos))
        Me.tbPerifericos = New DevExpress.XtraTab.XtraTabControl()
        Me.TbTickets = New DevExpress.XtraTab.XtraTabPage()
        Me.PNTicketsM = New DevExpress.XtraEditors.PanelControl()
        Me.cbSecuenciaLogo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbSecuenciaLogo = New DevExpress.XtraEditors.LabelControl()
        Me.PneTicket = New System.Windows.Forms.Panel()
        Me.txtPwd = New DevExpress.XtraEditors.TextEdit()
        Me.lbServidorSMTP = New DevExpress.XtraEditors.LabelControl()
        Me.txtSMTP = New DevExpress.XtraEditors.TextEdit()
        Me.lbUsuario = New DevExpress.XtraEditors.LabelControl()
        Me.txtPuerto = New DevExpress.XtraEditors.TextEdit()
        Me.txtUsuario = New DevExpress.XtraEditors.TextEdit()
        Me.ckeTicket = New DevExpress.XtraEditors.CheckEdit()
        Me.ckFiscal = New DevExpress.XtraEditors.CheckEdit()
        Me.txTIP = New DevExpress.XtraEditors.TextEdit()
        Me.RDTPuertoIP = New System.Windows.Forms.RadioButton()
        Me.lbNumPerT = New DevExpress.XtraEditors.LabelControl()
        Me.ckDIN4Tickets = New DevExpress.XtraEditors.CheckEdit()
        Me.btGrabarT = New DevExpress.XtraEditors.SimpleButton()
        Me.lbNombreT = New DevExpress.XtraEditors.LabelControl()
        Me.BtTTest = New DevExpress.XtraEditors.SimpleButton()
        Me.txNomT = New DevExpress.XtraEditors.TextEdit()
        Me.lbTCharsetCC = New DevExpress.XtraEditors.LabelControl()
        Me.cbTCC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbTCharset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txTDLL = New DevExpress.XtraEditors.TextEdit()
        Me.RDTPuertoX = New System.Windows.Forms.RadioButton()
        Me.txTOPOS = New DevExpress.XtraEditors.TextEdit()
        Me.RDTPuertoOPOS = New System.Windows.Forms.RadioButton()
        Me.RDTPuertoDriver = New System.Windows.Forms.RadioButton()
        Me.cbDriver = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDTPuertoLPT = New System.Windows.Forms.RadioButton()
        Me.cbLPT = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDTPuertoCOM = New System.Windows.Forms.RadioButton()
        Me.cbTCF = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbTBitsP = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbTBDatos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbTParidad = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbTVel = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCOM = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.tbConfigurar = New DevExpress.XtraTab.XtraTabPage()
        Me.PictureEdit6 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit5 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit7 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit8 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit3 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit4 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit2 = New DevExpress.XtraEditors.PictureEdit()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.PiPrint5KO = New DevExpress.XtraEditors.PictureEdit()
        Me.PiPrint4KO = New DevExpress.XtraEditors.PictureEdit()
        Me.PiEtKO = New DevExpress.XtraEditors.PictureEdit()
        Me.PiPrint5OK = New DevExpress.XtraEditors.PictureEdit()
        Me.PiPrint4OK = New DevExpress.XtraEditors.PictureEdit()
        Me.PiScannerKeyboard = New DevExpress.XtraEditors.PictureEdit()
        Me.ckActivarS = New DevExpress.XtraEditors.CheckEdit()
        Me.ckActivarPrint5 = New DevExpress.XtraEditors.CheckEdit()
        Me.btConfAvPrint5 = New System.Windows.Forms.LinkLabel()
        Me.btConfPrint5 = New DevExpress.XtraEditors.SimpleButton()
        Me.ckActivarPrint4 = New DevExpress.XtraEditors.CheckEdit()
        Me.btConfAvPrint4 = New System.Windows.Forms.LinkLabel()
        Me.btConfPrint4 = New DevExpress.XtraEditors.SimpleButton()
        Me.PiEtOk = New DevExpress.XtraEditors.PictureEdit()
        Me.ckActivarE = New DevExpress.XtraEditors.CheckEdit()
        Me.btConfAvEt = New System.Windows.Forms.LinkLabel()
        Me.btConfEtiq = New DevExpress.XtraEditors.SimpleButton()
        Me.lbPB = New System.Windows.Forms.Label()
        Me.ckActivarB = New DevExpress.XtraEditors.CheckEdit()
        Me.btConfAvBalanza = New System.Windows.Forms.LinkLabel()
        Me.ckActivarC = New DevExpress.XtraEditors.CheckEdit()
        Me.ckActivarV = New DevExpress.XtraEditors.CheckEdit()
        Me.ckActivarD = New DevExpress.XtraEditors.CheckEdit()
        Me.ckActivarT = New DevExpress.XtraEditors.CheckEdit()
        Me.btConfAvCajon = New System.Windows.Forms.LinkLabel()
        Me.btConfAvVisor = New System.Windows.Forms.LinkLabel()
        Me.btConfAvDoc = New System.Windows.Forms.LinkLabel()
        Me.btConfAvTk = New System.Windows.Forms.LinkLabel()
        Me.PiCjKO = New DevExpress.XtraEditors.PictureEdit()
        Me.PiViKO = New DevExpress.XtraEditors.PictureEdit()
        Me.PiDocKO = New DevExpress.XtraEditors.PictureEdit()
        Me.PiTkKO = New DevExpress.XtraEditors.PictureEdit()
        Me.PiCjOk = New DevExpress.XtraEditors.PictureEdit()
        Me.PiViOk = New DevExpress.XtraEditors.PictureEdit()
        Me.PiDocOk = New DevExpress.XtraEditors.PictureEdit()
        Me.PiTkOk = New DevExpress.XtraEditors.PictureEdit()
        Me.PbConf = New DevExpress.XtraEditors.ProgressBarControl()
        Me.btConfCajon = New DevExpress.XtraEditors.SimpleButton()
        Me.btConfVisor = New DevExpress.XtraEditors.SimpleButton()
        Me.btConfDoc = New DevExpress.XtraEditors.SimpleButton()
        Me.btConfTickets = New DevExpress.XtraEditors.SimpleButton()
        Me.TbDoc = New DevExpress.XtraTab.XtraTabPage()
        Me.PNDocM = New DevExpress.XtraEditors.PanelControl()
        Me.lbNumPerD = New DevExpress.XtraEditors.LabelControl()
        Me.btGrabarD = New DevExpress.XtraEditors.SimpleButton()
        Me.BtDTest = New DevExpress.XtraEditors.SimpleButton()
        Me.lbNombreD = New DevExpress.XtraEditors.LabelControl()
        Me.RDDPuertoDriver = New System.Windows.Forms.RadioButton()
        Me.txNomD = New DevExpress.XtraEditors.TextEdit()
        Me.cbDriverDoc = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TbVisor = New DevExpress.XtraTab.XtraTabPage()
        Me.PNVisorM = New DevExpress.XtraEditors.PanelControl()
        Me.lbNumPerV = New DevExpress.XtraEditors.LabelControl()
        Me.btGrabarV = New DevExpress.XtraEditors.SimpleButton()
        Me.BtVTest = New DevExpress.XtraEditors.SimpleButton()
        Me.lbVCharsetCC = New DevExpress.XtraEditors.LabelControl()
        Me.lbNombreV = New DevExpress.XtraEditors.LabelControl()
        Me.cbVCC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txNomV = New DevExpress.XtraEditors.TextEdit()
        Me.cbVCharset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txVDLL = New DevExpress.XtraEditors.TextEdit()
        Me.RDVPuertoX = New System.Windows.Forms.RadioButton()
        Me.txVOPOS = New DevExpress.XtraEditors.TextEdit()
        Me.RDVPuertoOPOS = New System.Windows.Forms.RadioButton()
        Me.RDVPuertoDriver = New System.Windows.Forms.RadioButton()
        Me.cbDriverV = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDVPuertoLPT = New System.Windows.Forms.RadioButton()
        Me.cbLPTV = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDVPuertoCOM = New System.Windows.Forms.RadioButton()
        Me.cbVCF = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbVBitsP = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbVBDatos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbVParidad = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbVVel = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCOMV = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TbCajon = New DevExpress.XtraTab.XtraTabPage()
        Me.PNCajonM = New DevExpress.XtraEditors.PanelControl()
        Me.lbSecuenciaCajon = New DevExpress.XtraEditors.LabelControl()
        Me.txCIP = New DevExpress.XtraEditors.TextEdit()
        Me.RDCPuertoIP = New System.Windows.Forms.RadioButton()
        Me.lbNumPerC = New DevExpress.XtraEditors.LabelControl()
        Me.btGrabarC = New DevExpress.XtraEditors.SimpleButton()
        Me.BtCTest = New DevExpress.XtraEditors.SimpleButton()
        Me.lbCCharsetCC = New DevExpress.XtraEditors.LabelControl()
        Me.txNomC = New DevExpress.XtraEditors.TextEdit()
        Me.lbNombreC = New DevExpress.XtraEditors.LabelControl()
        Me.cbCCC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCCharset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txCDLL = New DevExpress.XtraEditors.TextEdit()
        Me.RDCPuertoX = New System.Windows.Forms.RadioButton()
        Me.txCOPOS = New DevExpress.XtraEditors.TextEdit()
        Me.RDCPuertoOPOS = New System.Windows.Forms.RadioButton()
        Me.RDCPuertoDriver = New System.Windows.Forms.RadioButton()
        Me.cbDriverC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDCPuertoLPT = New System.Windows.Forms.RadioButton()
        Me.cbLPTC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDCPuertoCOM = New System.Windows.Forms.RadioButton()
        Me.cbCCF = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCBitsP = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCBDatos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCParidad = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCVel = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCOMC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.tbBalanza = New DevExpress.XtraTab.XtraTabPage()
        Me.pnBalanza = New DevExpress.XtraEditors.PanelControl()
        Me.lbNumPerB = New DevExpress.XtraEditors.LabelControl()
        Me.cbModelo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbModelo = New DevExpress.XtraEditors.LabelControl()
        Me.btGrabarB = New DevExpress.XtraEditors.SimpleButton()
        Me.lbNombreB = New DevExpress.XtraEditors.LabelControl()
        Me.txNomB = New DevExpress.XtraEditors.TextEdit()
        Me.lbBCharsetCC = New DevExpress.XtraEditors.LabelControl()
        Me.cbBCC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbBCharset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txBDLL = New DevExpress.XtraEditors.TextEdit()
        Me.RDBPuertoX = New System.Windows.Forms.RadioButton()
        Me.txBOPOS = New DevExpress.XtraEditors.TextEdit()
        Me.RDBPuertoOPOS = New System.Windows.Forms.RadioButton()
        Me.RDBPuertoDriver = New System.Windows.Forms.RadioButton()
        Me.cbDriverB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDBPuertoLPT = New System.Windows.Forms.RadioButton()
        Me.cbLPTB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDBPuertoCOM = New System.Windows.Forms.RadioButton()
        Me.cbBCF = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbBBitsP = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbBBDatos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbBParidad = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbBVel = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCOMB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.tbEtiquetas = New DevExpress.XtraTab.XtraTabPage()
        Me.PNEtiquetas = New DevExpress.XtraEditors.PanelControl()
        Me.lbNumPerE = New DevExpress.XtraEditors.LabelControl()
        Me.lbModeloE = New DevExpress.XtraEditors.LabelControl()
        Me.cbModeloE = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ckDIN4Etiq = New DevExpress.XtraEditors.CheckEdit()
        Me.btGrabarE = New DevExpress.XtraEditors.SimpleButton()
        Me.lbNombreE = New DevExpress.XtraEditors.LabelControl()
        Me.BtETest = New DevExpress.XtraEditors.SimpleButton()
        Me.txNomE = New DevExpress.XtraEditors.TextEdit()
        Me.lbECharsetCC = New DevExpress.XtraEditors.LabelControl()
        Me.cbECC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbECharset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txEDLL = New DevExpress.XtraEditors.TextEdit()
        Me.RDEPuertoX = New System.Windows.Forms.RadioButton()
        Me.txEOPOS = New DevExpress.XtraEditors.TextEdit()
        Me.RDEPuertoOPOS = New System.Windows.Forms.RadioButton()
        Me.RDEPuertoDriver = New System.Windows.Forms.RadioButton()
        Me.cbDriverE = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDEPuertoLPT = New System.Windows.Forms.RadioButton()
        Me.cbLPTE = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDEPuertoCOM = New System.Windows.Forms.RadioButton()
        Me.cbECF = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbEBitsP = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbEBDatos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbEParidad = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbEVel = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCOME = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.tbPrint4 = New DevExpress.XtraTab.XtraTabPage()
        Me.PnPrint4 = New DevExpress.XtraEditors.PanelControl()
        Me.lbNumPerPrint4 = New DevExpress.XtraEditors.LabelControl()
        Me.ckDIN4Print4 = New DevExpress.XtraEditors.CheckEdit()
        Me.btGrabarPrint4 = New DevExpress.XtraEditors.SimpleButton()
        Me.lbNomPrint4 = New DevExpress.XtraEditors.LabelControl()
        Me.BtPrint4Test = New DevExpress.XtraEditors.SimpleButton()
        Me.txNomPrint4 = New DevExpress.XtraEditors.TextEdit()
        Me.lbPrint4CharsetCC = New DevExpress.XtraEditors.LabelControl()
        Me.cbPrint4CC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint4Charset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txPrint4DLL = New DevExpress.XtraEditors.TextEdit()
        Me.RDPrint4PuertoX = New System.Windows.Forms.RadioButton()
        Me.txPrint4OPOS = New DevExpress.XtraEditors.TextEdit()
        Me.RDPrint4PuertoOPOS = New System.Windows.Forms.RadioButton()
        Me.RDPrint4PuertoDriver = New System.Windows.Forms.RadioButton()
        Me.cbDriverPrint4 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDPrint4PuertoLPT = New System.Windows.Forms.RadioButton()
        Me.cbLPTPrint4 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDPrint4PuertoCOM = New System.Windows.Forms.RadioButton()
        Me.cbPrint4CF = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint4BitsP = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint4BDatos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint4Paridad = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint4Vel = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCOMPrint4 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.tbPrint5 = New DevExpress.XtraTab.XtraTabPage()
        Me.PnPrint5 = New DevExpress.XtraEditors.PanelControl()
        Me.lbNumPerPrint5 = New DevExpress.XtraEditors.LabelControl()
        Me.ckDIN4Print5 = New DevExpress.XtraEditors.CheckEdit()
        Me.btGrabarPrint5 = New DevExpress.XtraEditors.SimpleButton()
        Me.lbNomPrint5 = New DevExpress.XtraEditors.LabelControl()
        Me.BtPrint5Test = New DevExpress.XtraEditors.SimpleButton()
        Me.txNomPrint5 = New DevExpress.XtraEditors.TextEdit()
        Me.lbPrint5CharsetCC = New DevExpress.XtraEditors.LabelControl()
        Me.cbPrint5CC = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint5Charset = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.txPrint5DLL = New DevExpress.XtraEditors.TextEdit()
        Me.RDPrint5PuertoX = New System.Windows.Forms.RadioButton()
        Me.txPrint5OPOS = New DevExpress.XtraEditors.TextEdit()
        Me.RDPrint5PuertoOPOS = New System.Windows.Forms.RadioButton()
        Me.RDPrint5PuertoDriver = New System.Windows.Forms.RadioButton()
        Me.cbDriverPrint5 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDPrint5PuertoLPT = New System.Windows.Forms.RadioButton()
        Me.cbLPTPrint5 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.RDPrint5PuertoCOM = New System.Windows.Forms.RadioButton()
        Me.cbPrint5CF = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint5BitsP = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint5BDatos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint5Paridad = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbPrint5Vel = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCOMPrint5 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.btSalir = New DevExpress.XtraEditors.SimpleButton()
        Me.cbSecuenciaCajon = New DevExpress.XtraEditors.ComboBoxEdit()
        CType(Me.tbPerifericos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbPerifericos.SuspendLayout()
        Me.TbTickets.SuspendLayout()
        CType(Me.PNTicketsM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PNTicketsM.SuspendLayout()
        CType(Me.cbSecuenciaLogo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PneTicket.SuspendLayout()
        CType(Me.txtPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPuerto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUsuario.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckeTicket.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckFiscal.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txTIP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckDIN4Tickets.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTCC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTCharset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txTDLL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txTOPOS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDriver.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbLPT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTCF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTBitsP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTBDatos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTParidad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTVel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCOM.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbConfigurar.SuspendLayout()
        CType(Me.PictureEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiPrint5KO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiPrint4KO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiEtKO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiPrint5OK.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiPrint4OK.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiScannerKeyboard.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarPrint5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarPrint4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiEtOk.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarV.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiCjKO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiViKO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiDocKO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiTkKO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiCjOk.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiViOk.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiDocOk.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiTkOk.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PbConf.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbDoc.SuspendLayout()
        CType(Me.PNDocM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PNDocM.SuspendLayout()
        CType(Me.txNomD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDriverDoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbVisor.SuspendLayout()
        CType(Me.PNVisorM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PNVisorM.SuspendLayout()
        CType(Me.cbVCC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomV.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVCharset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txVDLL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txVOPOS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDriverV.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbLPTV.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVCF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVBitsP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVBDatos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVParidad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVVel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCOMV.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbCajon.SuspendLayout()
        CType(Me.PNCajonM, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PNCajonM.SuspendLayout()
        CType(Me.txCIP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCCC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCCharset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txCDLL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txCOPOS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDriverC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbLPTC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCCF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCBitsP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCBDatos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCParidad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCVel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCOMC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbBalanza.SuspendLayout()
        CType(Me.pnBalanza, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnBalanza.SuspendLayout()
        CType(Me.cbModelo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBCC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBCharset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txBDLL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txBOPOS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDriverB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbLPTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBCF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBBitsP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBBDatos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBParidad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbBVel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCOMB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbEtiquetas.SuspendLayout()
        CType(Me.PNEtiquetas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PNEtiquetas.SuspendLayout()
        CType(Me.cbModeloE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckDIN4Etiq.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbECC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbECharset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txEDLL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txEOPOS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDriverE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbLPTE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbECF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEBitsP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEBDatos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEParidad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEVel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCOME.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbPrint4.SuspendLayout()
        CType(Me.PnPrint4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnPrint4.SuspendLayout()
        CType(Me.ckDIN4Print4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomPrint4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint4CC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint4Charset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txPrint4DLL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txPrint4OPOS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDriverPrint4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbLPTPrint4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint4CF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint4BitsP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint4BDatos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint4Paridad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint4Vel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCOMPrint4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbPrint5.SuspendLayout()
        CType(Me.PnPrint5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnPrint5.SuspendLayout()
        CType(Me.ckDIN4Print5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txNomPrint5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint5CC.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint5Charset.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txPrint5DLL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txPrint5OPOS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDriverPrint5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbLPTPrint5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint5CF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint5BitsP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint5BDatos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint5Paridad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrint5Vel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCOMPrint5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbSecuenciaCajon.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbPerifericos
        '
        Me.tbPerifericos.AppearancePage.Header.Options.UseTextOptions = True
        Me.tbPerifericos.AppearancePage.Header.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.tbPerifericos.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPerifericos.HeaderAutoFill = DevExpress.Utils.DefaultBoolean.[True]
        Me.tbPerifericos.HeaderLocation = DevExpress.XtraTab.TabHeaderLocation.Left
        Me.tbPerifericos.HeaderOrientation = DevExpress.XtraTab.TabOrientation.Horizontal
        Me.tbPerifericos.Location = New System.Drawing.Point(12, 12)
        Me.tbPerifericos.Name = "tbPerifericos"
        Me.tbPerifericos.SelectedTabPage = Me.TbTickets
        Me.tbPerifericos.Size = New System.Drawing.Size(689, 457)
        Me.tbPerifericos.TabIndex = 0
        Me.tbPerifericos.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tbConfigurar, Me.TbTickets, Me.TbDoc, Me.TbVisor, Me.TbCajon, Me.tbBalanza, Me.tbEtiquetas, Me.tbPrint4, Me.tbPrint5})
        Me.tbPerifericos.TabPageWidth = 125
        '
        'TbTickets
        '
        Me.TbTickets.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbTickets.Appearance.Header.Options.UseFont = True
        Me.TbTickets.Appearance.Header.Options.UseTextOptions = True
        Me.TbTickets.Appearance.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TbTickets.Controls.Add(Me.PNTicketsM)
        Me.TbTickets.Image = CType(resources.GetObject("TbTickets.Image"), System.Drawing.Image)
        Me.TbTickets.Name = "TbTickets"
        Me.TbTickets.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TbTickets.Size = New System.Drawing.Size(544, 450)
        Me.TbTickets.Text = "Tickets"
        '
        'PNTicketsM
        '
        Me.PNTicketsM.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PNTicketsM.Controls.Add(Me.cbSecuenciaLogo)
        Me.PNTicketsM.Controls.Add(Me.lbSecuenciaLogo)
        Me.PNTicketsM.Controls.Add(Me.PneTicket)
        Me.PNTicketsM.Controls.Add(Me.ckeTicket)
        Me.PNTicketsM.Controls.Add(Me.ckFiscal)
        Me.PNTicketsM.Controls.Add(Me.txTIP)
        Me.PNTicketsM.Controls.Add(Me.RDTPuertoIP)
        Me.PNTicketsM.Controls.Add(Me.lbNumPerT)
        Me.PNTicketsM.Controls.Add(Me.ckDIN4Tickets)
        Me.PNTicketsM.Controls.Add(Me.btGrabarT)
        Me.PNTicketsM.Controls.Add(Me.lbNombreT)
        Me.PNTicketsM.Controls.Add(Me.BtTTest)
        Me.PNTicketsM.Controls.Add(Me.txNomT)
        Me.PNTicketsM.Controls.Add(Me.lbTCharsetCC)
        Me.PNTicketsM.Controls.Add(Me.cbTCC)
        Me.PNTicketsM.Controls.Add(Me.cbTCharset)
        Me.PNTicketsM.Controls.Add(Me.txTDLL)
        Me.PNTicketsM.Controls.Add(Me.RDTPuertoX)
        Me.PNTicketsM.Controls.Add(Me.txTOPOS)
        Me.PNTicketsM.Controls.Add(Me.RDTPuertoOPOS)
        Me.PNTicketsM.Controls.Add(Me.RDTPuertoDriver)
        Me.PNTicketsM.Controls.Add(Me.cbDriver)
        Me.PNTicketsM.Controls.Add(Me.RDTPuertoLPT)
        Me.PNTicketsM.Controls.Add(Me.cbLPT)
        Me.PNTicketsM.Controls.Add(Me.RDTPuertoCOM)
        Me.PNTicketsM.Controls.Add(Me.cbTCF)
        Me.PNTicketsM.Controls.Add(Me.cbTBitsP)
        Me.PNTicketsM.Controls.Add(Me.cbTBDatos)
        Me.PNTicketsM.Controls.Add(Me.cbTParidad)
        Me.PNTicketsM.Controls.Add(Me.cbTVel)
        Me.PNTicketsM.Controls.Add(Me.cbCOM)
        Me.PNTicketsM.Location = New System.Drawing.Point(5, 3)
        Me.PNTicketsM.Name = "PNTicketsM"
        Me.PNTicketsM.Size = New System.Drawing.Size(531, 390)
        Me.PNTicketsM.TabIndex = 2
        '
        'cbSecuenciaLogo
        '
        Me.cbSecuenciaLogo.Location = New System.Drawing.Point(81, 312)
        Me.cbSecuenciaLogo.Name = "cbSecuenciaLogo"
        Me.cbSecuenciaLogo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSecuenciaLogo.Properties.Appearance.Options.UseFont = True
        Me.cbSecuenciaLogo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSecuenciaLogo.Size = New System.Drawing.Size(159, 21)
        Me.cbSecuenciaLogo.TabIndex = 50
        '
        'lbSecuenciaLogo
        '
        Me.lbSecuenciaLogo.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSecuenciaLogo.Appearance.Options.UseFont = True
        Me.lbSecuenciaLogo.Location = New System.Drawing.Point(9, 315)
        Me.lbSecuenciaLogo.Name = "lbSecuenciaLogo"
        Me.lbSecuenciaLogo.Size = New System.Drawing.Size(33, 14)
        Me.lbSecuenciaLogo.TabIndex = 49
        Me.lbSecuenciaLogo.Text = "[logo]"
        '
        'PneTicket
        '
        Me.PneTicket.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PneTicket.Controls.Add(Me.txtPwd)
        Me.PneTicket.Controls.Add(Me.lbServidorSMTP)
        Me.PneTicket.Controls.Add(Me.txtSMTP)
        Me.PneTicket.Controls.Add(Me.lbUsuario)
        Me.PneTicket.Controls.Add(Me.txtPuerto)
        Me.PneTicket.Controls.Add(Me.txtUsuario)
        Me.PneTicket.Location = New System.Drawing.Point(170, 232)
        Me.PneTicket.Name = "PneTicket"
        Me.PneTicket.Size = New System.Drawing.Size(358, 65)
        Me.PneTicket.TabIndex = 47
        '
        'txtPwd
        '
        Me.txtPwd.Location = New System.Drawing.Point(270, 35)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Properties.Appearance.Options.UseFont = True
        Me.txtPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(81, 21)
        Me.txtPwd.TabIndex = 42
        '
        'lbServidorSMTP
        '
        Me.lbServidorSMTP.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServidorSMTP.Appearance.Options.UseFont = True
        Me.lbServidorSMTP.Location = New System.Drawing.Point(5, 11)
        Me.lbServidorSMTP.Name = "lbServidorSMTP"
        Me.lbServidorSMTP.Size = New System.Drawing.Size(139, 14)
        Me.lbServidorSMTP.TabIndex = 46
        Me.lbServidorSMTP.Text = "[Servidor SMTP / Puerto]"
        '
        'txtSMTP
        '
        Me.txtSMTP.Location = New System.Drawing.Point(149, 8)
        Me.txtSMTP.Name = "txtSMTP"
        Me.txtSMTP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSMTP.Properties.Appearance.Options.UseFont = True
        Me.txtSMTP.Size = New System.Drawing.Size(114, 21)
        Me.txtSMTP.TabIndex = 39
        '
        'lbUsuario
        '
        Me.lbUsuario.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUsuario.Appearance.Options.UseFont = True
        Me.lbUsuario.Location = New System.Drawing.Point(5, 39)
        Me.lbUsuario.Name = "lbUsuario"
        Me.lbUsuario.Size = New System.Drawing.Size(119, 14)
        Me.lbUsuario.TabIndex = 45
        Me.lbUsuario.Text = "[Usuario/ Contraseña]"
        '
        'txtPuerto
        '
        Me.txtPuerto.Location = New System.Drawing.Point(269, 8)
        Me.txtPuerto.Name = "txtPuerto"
        Me.txtPuerto.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPuerto.Properties.Appearance.Options.UseFont = True
        Me.txtPuerto.Properties.Mask.EditMask = "d"
        Me.txtPuerto.Properties.Mask.IgnoreMaskBlank = False
        Me.txtPuerto.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtPuerto.Size = New System.Drawing.Size(82, 21)
        Me.txtPuerto.TabIndex = 40
        Me.txtPuerto.ToolTip = "587,465,475,25,2525"
        '
        'txtUsuario
        '
        Me.txtUsuario.Location = New System.Drawing.Point(149, 35)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuario.Properties.Appearance.Options.UseFont = True
        Me.txtUsuario.Size = New System.Drawing.Size(114, 21)
        Me.txtUsuario.TabIndex = 41
        '
        'ckeTicket
        '
        Me.ckeTicket.Location = New System.Drawing.Point(8, 230)
        Me.ckeTicket.Name = "ckeTicket"
        Me.ckeTicket.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckeTicket.Properties.Appearance.Options.UseFont = True
        Me.ckeTicket.Properties.Caption = "[Activar eTicket]"
        Me.ckeTicket.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckeTicket.Size = New System.Drawing.Size(143, 21)
        Me.ckeTicket.TabIndex = 38
        '
        'ckFiscal
        '
        Me.ckFiscal.Location = New System.Drawing.Point(247, 109)
        Me.ckFiscal.Name = "ckFiscal"
        Me.ckFiscal.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFiscal.Properties.Appearance.Options.UseFont = True
        Me.ckFiscal.Properties.Caption = "Fiscal"
        Me.ckFiscal.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFiscal.Size = New System.Drawing.Size(67, 21)
        Me.ckFiscal.TabIndex = 37
        '
        'txTIP
        '
        Me.txTIP.EditValue = "192.168.192.168"
        Me.txTIP.Location = New System.Drawing.Point(175, 196)
        Me.txTIP.Name = "txTIP"
        Me.txTIP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTIP.Properties.Appearance.Options.UseFont = True
        Me.txTIP.Size = New System.Drawing.Size(136, 21)
        Me.txTIP.TabIndex = 36
        '
        'RDTPuertoIP
        '
        Me.RDTPuertoIP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDTPuertoIP.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDTPuertoIP.Location = New System.Drawing.Point(6, 199)
        Me.RDTPuertoIP.Name = "RDTPuertoIP"
        Me.RDTPuertoIP.Size = New System.Drawing.Size(143, 22)
        Me.RDTPuertoIP.TabIndex = 35
        Me.RDTPuertoIP.TabStop = True
        Me.RDTPuertoIP.Text = "Epson TM-i Series"
        Me.RDTPuertoIP.UseVisualStyleBackColor = True
        '
        'lbNumPerT
        '
        Me.lbNumPerT.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumPerT.Appearance.Options.UseFont = True
        Me.lbNumPerT.Location = New System.Drawing.Point(16, 364)
        Me.lbNumPerT.Name = "lbNumPerT"
        Me.lbNumPerT.Size = New System.Drawing.Size(103, 14)
        Me.lbNumPerT.TabIndex = 34
        Me.lbNumPerT.Text = "[NumeroPeriferico]"
        '
        'ckDIN4Tickets
        '
        Me.ckDIN4Tickets.Location = New System.Drawing.Point(395, 311)
        Me.ckDIN4Tickets.Name = "ckDIN4Tickets"
        Me.ckDIN4Tickets.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDIN4Tickets.Properties.Appearance.Options.UseFont = True
        Me.ckDIN4Tickets.Properties.Caption = "Formato DIN4"
        Me.ckDIN4Tickets.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckDIN4Tickets.Size = New System.Drawing.Size(126, 21)
        Me.ckDIN4Tickets.TabIndex = 32
        '
        'btGrabarT
        '
        Me.btGrabarT.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabarT.Appearance.Options.UseFont = True
        Me.btGrabarT.Image = CType(resources.GetObject("btGrabarT.Image"), System.Drawing.Image)
        Me.btGrabarT.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btGrabarT.Location = New System.Drawing.Point(358, 350)
        Me.btGrabarT.Name = "btGrabarT"
        Me.btGrabarT.Size = New System.Drawing.Size(171, 31)
        Me.btGrabarT.TabIndex = 30
        Me.btGrabarT.Text = "[Grabar configuracion]"
        '
        'lbNombreT
        '
        Me.lbNombreT.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreT.Appearance.Options.UseFont = True
        Me.lbNombreT.Location = New System.Drawing.Point(9, 11)
        Me.lbNombreT.Name = "lbNombreT"
        Me.lbNombreT.Size = New System.Drawing.Size(53, 14)
        Me.lbNombreT.TabIndex = 5
        Me.lbNombreT.Text = "[Nombre]"
        '
        'BtTTest
        '
        Me.BtTTest.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtTTest.Appearance.Options.UseFont = True
        Me.BtTTest.Image = CType(resources.GetObject("BtTTest.Image"), System.Drawing.Image)
        Me.BtTTest.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.BtTTest.Location = New System.Drawing.Point(175, 350)
        Me.BtTTest.Name = "BtTTest"
        Me.BtTTest.Size = New System.Drawing.Size(171, 31)
        Me.BtTTest.TabIndex = 9
        Me.BtTTest.Text = "[Test de prueba]"
        '
        'txNomT
        '
        Me.txNomT.Location = New System.Drawing.Point(81, 6)
        Me.txNomT.Name = "txNomT"
        Me.txNomT.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomT.Properties.Appearance.Options.UseFont = True
        Me.txNomT.Size = New System.Drawing.Size(159, 21)
        Me.txNomT.TabIndex = 4
        '
        'lbTCharsetCC
        '
        Me.lbTCharsetCC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTCharsetCC.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbTCharsetCC.Appearance.Options.UseFont = True
        Me.lbTCharsetCC.Appearance.Options.UseTextOptions = True
        Me.lbTCharsetCC.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTCharsetCC.Location = New System.Drawing.Point(260, 9)
        Me.lbTCharsetCC.Name = "lbTCharsetCC"
        Me.lbTCharsetCC.Size = New System.Drawing.Size(161, 14)
        Me.lbTCharsetCC.TabIndex = 29
        Me.lbTCharsetCC.Text = "[Charset / Código de control]"
        '
        'cbTCC
        '
        Me.cbTCC.EditValue = "1"
        Me.cbTCC.Location = New System.Drawing.Point(481, 4)
        Me.cbTCC.Name = "cbTCC"
        Me.cbTCC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTCC.Properties.Appearance.Options.UseFont = True
        Me.cbTCC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTCC.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cbTCC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTCC.Size = New System.Drawing.Size(40, 21)
        Me.cbTCC.TabIndex = 28
        '
        'cbTCharset
        '
        Me.cbTCharset.EditValue = "1"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
        InitializeComponentPart6()
        InitializeComponentPart7()
    End Sub
End Class
