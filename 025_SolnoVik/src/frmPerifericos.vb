' A peripheral setup form for a point-of-sale station, covering the ticket printer, document
' printer, label printer, customer display, cash drawer, scale and auxiliary printers 4 and 5.
' Each device has a group of port-type radios (COM, driver, OPOS, X, LPT and, for some, IP), and
' every radio in a group calls that group's own ConfiguracionPantalla routine. A link label for
' each device makes that device's hidden tab visible and opens it. Each save button stores that
' device's settings and then returns to the first tab. On touch-screen installs, clicking a text
' field opens CargarTouchScreen and the returned value replaces the field's text.
Imports CynoRex.Win.Helpers.Aplicacion
Imports DevExpress.XtraEditors
Imports System.Deployment.Application
Imports System.Net.Mail
Imports CynoRex.Helpers
Imports Microsoft.PointOfService


Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The form is laid out first and then filled with saved peripheral data, so CargarPerifericos
    ''' can rely on the controls PreparaLayout sets up.
    ''' </summary>
    Private Sub frmPerifericos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A single Try covers both steps, so if PreparaLayout throws, CargarPerifericos is skipped
        ' and the form opens without loaded data.
        Try
            PreparaLayout()
            CargarPerifericos()
        Catch ex As Exception
            ' Only the exception message is shown and the form still opens. Nothing here closes it
            ' or logs the stack.
            MsgBox(ex.Message)
        End Try
    End Sub

#Region "Impresora Tickets"
    ''' <summary>
    ''' Every ticket-printer radio (COM, driver, OPOS, X, IP, LPT) calls the same routine. The
    ''' result therefore depends on which radios are checked after the change, not on which control
    ''' raised the event, and the routine may run more than once for a single switch.
    ''' </summary>
    Private Sub RDTPuertoCOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDTPuertoCOM.CheckedChanged
        ConfiguracionPantalla()
    End Sub

    Private Sub RDTPuertoDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDTPuertoDriver.CheckedChanged
        ConfiguracionPantalla()
    End Sub

    Private Sub RDTPuertoOPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDTPuertoOPOS.CheckedChanged
        ConfiguracionPantalla()
    End Sub

    Private Sub RDTPuertoX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDTPuertoX.CheckedChanged
        ConfiguracionPantalla()
    End Sub

    ''' <summary>
    ''' The IP radio appears only in the ticket-printer and cash-drawer groups. The label, display,
    ''' scale and auxiliary printer groups shown here have no IP handler.
    ''' </summary>
    Private Sub RDTPuertoIP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDTPuertoIP.CheckedChanged
        ConfiguracionPantalla()
    End Sub

    Private Sub RDTPuertoLPT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDTPuertoLPT.CheckedChanged
        ConfiguracionPantalla()
    End Sub
#End Region

#Region "Impresora Etiquetas"
    ''' <summary>
    ''' Label-printer radios call ConfiguracionPantallaEtiq, so a change here affects only that
    ''' group's routine and not the ticket printer's.
    ''' </summary>
    Private Sub RDEPuertoCOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDEPuertoCOM.CheckedChanged
        ConfiguracionPantallaEtiq()
    End Sub

    Private Sub RDEPuertoDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDEPuertoDriver.CheckedChanged
        ConfiguracionPantallaEtiq()
    End Sub

    Private Sub RDEPuertoOPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDEPuertoOPOS.CheckedChanged
        ConfiguracionPantallaEtiq()
    End Sub

    Private Sub RDEPuertoX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDEPuertoX.CheckedChanged
        ConfiguracionPantallaEtiq()
    End Sub

    Private Sub RDEPuertoLPT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDEPuertoLPT.CheckedChanged
        ConfiguracionPantallaEtiq()
    End Sub
#End Region

#Region "Visor Cliente"
    ''' <summary>
    ''' Customer-display radios call ConfiguracionPantallaVisor. This group has COM, driver, OPOS, X
    ''' and LPT, with no IP option.
    ''' </summary>
    Private Sub RDVPuertoCOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDVPuertoCOM.CheckedChanged
        ConfiguracionPantallaVisor()
    End Sub

    Private Sub RDVPuertoDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDVPuertoDriver.CheckedChanged
        ConfiguracionPantallaVisor()
    End Sub

    Private Sub RDVPuertoOPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDVPuertoOPOS.CheckedChanged
        ConfiguracionPantallaVisor()
    End Sub

    Private Sub RDVPuertoX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDVPuertoX.CheckedChanged
        ConfiguracionPantallaVisor()
    End Sub

    Private Sub RDVPuertoLPT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDVPuertoLPT.CheckedChanged
        ConfiguracionPantallaVisor()
    End Sub
#End Region

#Region "Cajon"
    ''' <summary>
    ''' Cash-drawer radios call ConfiguracionPantallaCajon. Like the ticket printer, this group also
    ''' handles an IP radio.
    ''' </summary>
    Private Sub RDCPuertoCOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDCPuertoCOM.CheckedChanged
        ConfiguracionPantallaCajon()
    End Sub

    Private Sub RDCPuertoDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDCPuertoDriver.CheckedChanged
        ConfiguracionPantallaCajon()
    End Sub

    Private Sub RDCPuertoOPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDCPuertoOPOS.CheckedChanged
        ConfiguracionPantallaCajon()
    End Sub

    Private Sub RDCPuertoX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDCPuertoX.CheckedChanged
        ConfiguracionPantallaCajon()
    End Sub

    Private Sub RDCPuertoIP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDCPuertoIP.CheckedChanged
        ConfiguracionPantallaCajon()
    End Sub

    Private Sub RDCPuertoLPT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDCPuertoLPT.CheckedChanged
        ConfiguracionPantallaCajon()
    End Sub
#End Region

#Region "Balanza"
    ''' <summary>
    ''' The handler names use the RDb prefix but are wired through Handles to the RDB controls. The
    ''' Handles clause, not the method name, decides which control fires each one.
    ''' </summary>
    Private Sub RDbPuertoCOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBPuertoCOM.CheckedChanged
        ConfiguracionPantallaBalanza()
    End Sub

    Private Sub RDbPuertoDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBPuertoDriver.CheckedChanged
        ConfiguracionPantallaBalanza()
    End Sub

    Private Sub RDbPuertoOPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBPuertoOPOS.CheckedChanged
        ConfiguracionPantallaBalanza()
    End Sub

    Private Sub RDbPuertoX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBPuertoX.CheckedChanged
        ConfiguracionPantallaBalanza()
    End Sub

    Private Sub RDbPuertoLPT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBPuertoLPT.CheckedChanged
        ConfiguracionPantallaBalanza()
    End Sub
#End Region

#Region "Impresora Auxiliar 4"
    ''' <summary>
    ''' Auxiliary printer 4 has its own radio set and routine, separate from the ticket printer.
    ''' Changes here go only to ConfiguracionPantallaPrint4.
    ''' </summary>
    Private Sub RDPrint4PuertoCOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint4PuertoCOM.CheckedChanged
        ConfiguracionPantallaPrint4()
    End Sub

    Private Sub RDPrint4PuertoDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint4PuertoDriver.CheckedChanged
        ConfiguracionPantallaPrint4()
    End Sub

    Private Sub RDPrint4PuertoOPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint4PuertoOPOS.CheckedChanged
        ConfiguracionPantallaPrint4()
    End Sub

    Private Sub RDPrint4PuertoX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint4PuertoX.CheckedChanged
        ConfiguracionPantallaPrint4()
    End Sub

    Private Sub RDPrint4PuertoLPT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint4PuertoLPT.CheckedChanged
        ConfiguracionPantallaPrint4()
    End Sub

#End Region

#Region "Impresora Auxiliar 5"
    ''' <summary>
    ''' Auxiliary printer 5 mirrors printer 4 but calls ConfiguracionPantallaPrint5, so each
    ''' auxiliary printer keeps its own screen state.
    ''' </summary>
    Private Sub RDPrint5PuertoCOM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint5PuertoCOM.CheckedChanged
        ConfiguracionPantallaPrint5()
    End Sub

    Private Sub RDPrint5PuertoDriver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint5PuertoDriver.CheckedChanged
        ConfiguracionPantallaPrint5()
    End Sub

    Private Sub RDPrint5PuertoOPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint5PuertoOPOS.CheckedChanged
        ConfiguracionPantallaPrint5()
    End Sub

    Private Sub RDPrint5PuertoX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint5PuertoX.CheckedChanged
        ConfiguracionPantallaPrint5()
    End Sub

    Private Sub RDPrint5PuertoLPT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDPrint5PuertoLPT.CheckedChanged
        ConfiguracionPantallaPrint5()
    End Sub

#End Region

    ''' <summary>
    ''' This runs on every tab change but acts only when the newly selected page is the
    ''' configuration page.
    ''' </summary>
    Private Sub tbPerifericos_SelectedPageChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles tbPerifericos.SelectedPageChanged
        ' The match is on the page's Name string, so renaming that tab page without updating this
        ' literal would silently stop ConfigurarPantallaInicial from running.
        If e.Page.Name = "tbConfigurar" Then
            ConfigurarPantallaInicial()
        End If
    End Sub

    ''' <summary>
    ''' The advanced-settings links reveal a device tab and open it. The tab is made visible first
    ''' so it can appear in the strip before it is selected.
    ''' </summary>
    Private Sub btConfAvTk_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConfAvTk.LinkClicked
        ' Nothing in this form sets PageVisible back to False, so once revealed, a device tab
        ' stays in the tab strip.
        TbTickets.PageVisible = True
        tbPerifericos.SelectedTabPage = TbTickets
    End Sub

    Private Sub btConfAvDoc_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConfAvDoc.LinkClicked
        TbDoc.PageVisible = True
        tbPerifericos.SelectedTabPage = TbDoc
    End Sub

    Private Sub btConfAvVisor_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConfAvVisor.LinkClicked
        TbVisor.PageVisible = True
        tbPerifericos.SelectedTabPage = TbVisor
    End Sub

    Private Sub btConfAvCajon_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConfAvCajon.LinkClicked
        TbCajon.PageVisible = True
        tbPerifericos.SelectedTabPage = TbCajon
    End Sub

    Private Sub btConfAvBalanza_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConfAvBalanza.LinkClicked
        tbBalanza.PageVisible = True
        tbPerifericos.SelectedTabPage = tbBalanza
    End Sub

    Private Sub btConfAvEt_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConfAvEt.LinkClicked
        tbEtiquetas.PageVisible = True
        tbPerifericos.SelectedTabPage = tbEtiquetas
    End Sub

    Private Sub btConfAvPrint4_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConfAvPrint4.LinkClicked
        tbPrint4.PageVisible = True
        tbPerifericos.SelectedTabPage = tbPrint4
    End Sub

    Private Sub btConfAvPrint5_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btConfAvPrint5.LinkClicked
        tbPrint5.PageVisible = True
        tbPerifericos.SelectedTabPage = tbPrint5
    End Sub

    ''' <summary>
    ''' Each save button writes only its own device's settings and then jumps back to the first tab
    ''' page.
    ''' </summary>
    Private Sub btGrabarT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrabarT.Click
        ' The save runs before the tab switch. Unlike the Load handler, there is no Try here, so
        ' if GuardarConfTickets throws, the exception leaves the handler and the tab does not
        ' change.
        GuardarConfTickets()
        ' The return uses an index rather than a page reference, so reordering the tab pages
        ' changes where every save button lands.
        tbPerifericos.SelectedTabPageIndex = 0
    End Sub

    Private Sub btGrabarD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrabarD.Click
        GuardarConfDoc()
        tbPerifericos.SelectedTabPageIndex = 0
    End Sub

    Private Sub btGrabarV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrabarV.Click
        GuardarConfVisor()
        tbPerifericos.SelectedTabPageIndex = 0
    End Sub

    Private Sub btGrabarC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrabarC.Click
        GuardarConfCajon()
        tbPerifericos.SelectedTabPageIndex = 0
    End Sub

    Private Sub btGrabarB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrabarB.Click
        GuardarConfBalanza()
        tbPerifericos.SelectedTabPageIndex = 0
    End Sub

    Private Sub btGrabarE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrabarE.Click
        GuardarConfEtiquetas()
        tbPerifericos.SelectedTabPageIndex = 0
    End Sub

    Private Sub btGrabarPrint4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrabarPrint4.Click
        GuardarConfPrint4()
        tbPerifericos.SelectedTabPageIndex = 0
    End Sub

    Private Sub btGrabarPrint5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGrabarPrint5.Click
        GuardarConfPrint5()
        tbPerifericos.SelectedTabPageIndex = 0
    End Sub

#Region "CargarTouchScreen"

    ''' <summary>
    ''' These handlers only do something when Aplicacion.EsPantallaTactil is true. On other installs
    ''' a click does nothing extra and the field is typed into normally.
    ''' </summary>
    Private Sub txNomT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txNomT.Click
        ' The name fields get a caption translated through CadenaTraducida("Generico", "Nombre").
        ' The current text is passed in and the field is overwritten with whatever
        ' CargarTouchScreen returns.
        If Aplicacion.EsPantallaTactil Then txNomT.Text = CargarTouchScreen(Aplicacion.CadenaTraducida("Generico", "Nombre"), txNomT.Text)
    End Sub
    Private Sub txTOPOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txTOPOS.Click
        ' The OPOS and DLL fields use the literal captions "OPOS" and "DLL", which are not
        ' translated, unlike the name fields.
        If Aplicacion.EsPantallaTactil Then txTOPOS.Text = CargarTouchScreen("OPOS", txTOPOS.Text)
    End Sub
    Private Sub txTDLL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txTDLL.Click
        If Aplicacion.EsPantallaTactil Then txTDLL.Text = CargarTouchScreen("DLL", txTDLL.Text)
    End Sub
    Private Sub txNomD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txNomD.Click
        ' The document-printer name field has a touch handler, but no OPOS or DLL field handler
        ' exists for that device in this region.
        If Aplicacion.EsPantallaTactil Then txNomD.Text = CargarTouchScreen(Aplicacion.CadenaTraducida("Generico", "Nombre"), txNomD.Text)
    End Sub
    Private Sub txNomV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txNomV.Click
        If Aplicacion.EsPantallaTactil Then txNomV.Text = CargarTouchScreen(Aplicacion.CadenaTraducida("Generico", "Nombre"), txNomV.Text)
    End Sub
    Private Sub txVOPOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txVOPOS.Click
        If Aplicacion.EsPantallaTactil Then txVOPOS.Text = CargarTouchScreen("OPOS", txVOPOS.Text)
    End Sub
    Private Sub txVDLL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txVDLL.Click
        If Aplicacion.EsPantallaTactil Then txVDLL.Text = CargarTouchScreen("DLL", txVDLL.Text)
    End Sub
    Private Sub txNomC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txNomC.Click
        If Aplicacion.EsPantallaTactil Then txNomC.Text = CargarTouchScreen(Aplicacion.CadenaTraducida("Generico", "Nombre"), txNomC.Text)
    End Sub
    Private Sub txCOPOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txCOPOS.Click
        If Aplicacion.EsPantallaTactil Then txCOPOS.Text = CargarTouchScreen("OPOS", txCOPOS.Text)
    End Sub
    Private Sub txCDLL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txCDLL.Click
        If Aplicacion.EsPantallaTactil Then txCDLL.Text = CargarTouchScreen("DLL", txCDLL.Text)
    End Sub
    Private Sub txNomB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txNomB.Click
        If Aplicacion.EsPantallaTactil Then txNomB.Text = CargarTouchScreen(Aplicacion.CadenaTraducida("Generico", "Nombre"), txNomB.Text)
    End Sub
    Private Sub txBOPOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txBOPOS.Click
        If Aplicacion.EsPantallaTactil Then txBOPOS.Text = CargarTouchScreen("OPOS", txBOPOS.Text)
    End Sub
    Private Sub txBDLL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txBDLL.Click
        If Aplicacion.EsPantallaTactil Then txBDLL.Text = CargarTouchScreen("DLL", txBDLL.Text)
    End Sub
    Private Sub txNomE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txNomE.Click
        If Aplicacion.EsPantallaTactil Then txNomE.Text = CargarTouchScreen(Aplicacion.CadenaTraducida("Generico", "Nombre"), txNomE.Text)
    End Sub
    Private Sub txEOPOS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txEOPOS.Click
        If Aplicacion.EsPantallaTactil Then txEOPOS.Text = CargarTouchScreen("OPOS", txEOPOS.Text)
    End Sub
    Private Sub txEDLL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txEDLL.Click
        ' The touch-entry pattern runs through the ticket, document, display, drawer, scale and
        ' label fields. Each handler writes back only to the control it handles, so adding a field
        ' needs its own handler with a matching Handles clause.
        If Aplicacion.EsPantallaTactil Then txEDLL.Text = CargarTouchScreen("DLL", txEDLL.Text)
    End Sub

#End Region
End Class
