' Sets which connection-settings controls on the peripherals form can be edited, according to
' which port radio button is checked. There is one method per device group: Balanza, Cajon, Visor,
' the T-prefixed group, Etiq and Print4. Each method first enables the group's charset and CC
' combos, then runs one independent If block per radio that enables the controls for that
' connection type and disables the rest. Only Enabled is changed, so values already typed or
' selected in a control that gets disabled are kept. The methods share nothing but the form's
' controls, so they can be called in any order and as often as needed.
Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm


#Region " Configuración Pantalla Perifericos "

    ''' <summary>
    ''' Each If block below writes Enabled on all eleven connection controls of the Balanza group,
    ''' so with exactly one radio checked the result depends only on that radio, not on the previous
    ''' state. The blocks are separate Ifs rather than ElseIf. If no radio is checked, only the two
    ''' combos below change. If several were checked, the last matching block in source order would
    ''' decide each shared control.
    ''' </summary>
    Private Sub ConfiguracionPantallaBalanza()
        ' cbBCharset and cbBCC are set before any port test and are never disabled here, so they
        ' stay editable for every connection type.
        Me.cbBCharset.Enabled = True
        Me.cbBCC.Enabled = True

        ' COM is the only case that opens the six serial combos (cbCOMB, cbBVel, cbBParidad,
        ' cbBBDatos, cbBBitsP, cbBCF); every other block turns all six off.
        If Me.RDBPuertoCOM.Checked = True Then
            Me.cbCOMB.Enabled = True
            Me.cbBVel.Enabled = True
            Me.cbBParidad.Enabled = True
            Me.cbBBDatos.Enabled = True
            Me.cbBBitsP.Enabled = True
            Me.cbBCF.Enabled = True
            ' cbModelo is enabled for the COM, LPT and Driver cases and disabled for the OPOS and
            ' X cases; no other method touches it.
            Me.cbModelo.Enabled = True
            Me.cbLPTB.Enabled = False
            Me.cbDriverB.Enabled = False
            Me.txBOPOS.Enabled = False
            Me.txBDLL.Enabled = False
        End If

        ' Example: with RDBPuertoLPT checked, the method ends with cbBCharset, cbBCC, cbLPTB and
        ' cbModelo enabled, and the other nine connection controls (the six serial combos,
        ' cbDriverB, txBOPOS and txBDLL) disabled.
        If Me.RDBPuertoLPT.Checked = True Then
            Me.cbLPTB.Enabled = True
            Me.cbModelo.Enabled = True
            Me.cbDriverB.Enabled = False
            Me.txBOPOS.Enabled = False
            Me.txBDLL.Enabled = False
            Me.cbCOMB.Enabled = False
            Me.cbBVel.Enabled = False
            Me.cbBParidad.Enabled = False
            Me.cbBBDatos.Enabled = False
            Me.cbBBitsP.Enabled = False
            Me.cbBCF.Enabled = False
        End If

        ' The Driver case mirrors LPT: cbDriverB and cbModelo are the only connection controls
        ' left enabled.
        If Me.RDBPuertoDriver.Checked = True Then
            Me.cbDriverB.Enabled = True
            Me.cbModelo.Enabled = True
            Me.cbLPTB.Enabled = False
            Me.txBOPOS.Enabled = False
            Me.txBDLL.Enabled = False
            Me.cbCOMB.Enabled = False
            Me.cbBVel.Enabled = False
            Me.cbBParidad.Enabled = False
            Me.cbBBDatos.Enabled = False
            Me.cbBBitsP.Enabled = False
            Me.cbBCF.Enabled = False
        End If

        ' OPOS leaves only the txBOPOS text box usable and, unlike the three combo-based cases
        ' above, also switches cbModelo off.
        If Me.RDBPuertoOPOS.Checked = True Then
            Me.txBOPOS.Enabled = True
            Me.cbLPTB.Enabled = False
            Me.cbDriverB.Enabled = False
            Me.txBDLL.Enabled = False
            Me.cbCOMB.Enabled = False
            Me.cbBVel.Enabled = False
            Me.cbBParidad.Enabled = False
            Me.cbBBDatos.Enabled = False
            Me.cbBBitsP.Enabled = False
            Me.cbBCF.Enabled = False
            Me.cbModelo.Enabled = False
        End If

        ' X pairs with the txBDLL text box; as with OPOS, cbModelo is disabled here.
        If Me.RDBPuertoX.Checked = True Then
            Me.txBDLL.Enabled = True
            Me.cbModelo.Enabled = False
            Me.cbLPTB.Enabled = False
            Me.cbDriverB.Enabled = False
            Me.txBOPOS.Enabled = False
            Me.cbCOMB.Enabled = False
            Me.cbBVel.Enabled = False
            Me.cbBParidad.Enabled = False
            Me.cbBBDatos.Enabled = False
            Me.cbBBitsP.Enabled = False
            Me.cbBCF.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the Cajon group, which has six radios and eleven connection controls,
    ''' including txCIP. Each block sets all eleven, so one checked radio fully decides what is
    ''' editable. This group has no model combo.
    ''' </summary>
    Private Sub ConfiguracionPantallaCajon()
        ' cbCCharset and cbCCC stay enabled for all six connection types.
        Me.cbCCharset.Enabled = True
        Me.cbCCC.Enabled = True

        ' Only this block enables the six serial combos. Every block except the IP one also
        ' switches txCIP off.
        If Me.RDCPuertoCOM.Checked = True Then
            Me.cbCOMC.Enabled = True
            Me.cbCVel.Enabled = True
            Me.cbCParidad.Enabled = True
            Me.cbCBDatos.Enabled = True
            Me.cbCBitsP.Enabled = True
            Me.cbCCF.Enabled = True
            Me.cbLPTC.Enabled = False
            Me.cbDriverC.Enabled = False
            Me.txCOPOS.Enabled = False
            Me.txCDLL.Enabled = False
            Me.txCIP.Enabled = False
        End If

        ' Example: with RDCPuertoLPT checked, cbLPTC and the two combos above end up enabled, and
        ' the remaining ten connection controls are disabled.
        If Me.RDCPuertoLPT.Checked = True Then
            Me.cbLPTC.Enabled = True
            Me.cbDriverC.Enabled = False
            Me.txCOPOS.Enabled = False
            Me.txCDLL.Enabled = False
            Me.cbCOMC.Enabled = False
            Me.cbCVel.Enabled = False
            Me.cbCParidad.Enabled = False
            Me.cbCBDatos.Enabled = False
            Me.cbCBitsP.Enabled = False
            Me.cbCCF.Enabled = False
            Me.txCIP.Enabled = False
        End If

        ' Driver keeps only cbDriverC enabled among the connection controls.
        If Me.RDCPuertoDriver.Checked = True Then
            Me.cbDriverC.Enabled = True
            Me.cbLPTC.Enabled = False
            Me.txCOPOS.Enabled = False
            Me.txCDLL.Enabled = False
            Me.cbCOMC.Enabled = False
            Me.cbCVel.Enabled = False
            Me.cbCParidad.Enabled = False
            Me.cbCBDatos.Enabled = False
            Me.cbCBitsP.Enabled = False
            Me.cbCCF.Enabled = False
            Me.txCIP.Enabled = False
        End If

        ' OPOS keeps only txCOPOS enabled among the connection controls.
        If Me.RDCPuertoOPOS.Checked = True Then
            Me.txCOPOS.Enabled = True
            Me.cbLPTC.Enabled = False
            Me.cbDriverC.Enabled = False
            Me.txCDLL.Enabled = False
            Me.cbCOMC.Enabled = False
            Me.cbCVel.Enabled = False
            Me.cbCParidad.Enabled = False
            Me.cbCBDatos.Enabled = False
            Me.cbCBitsP.Enabled = False
            Me.cbCCF.Enabled = False
            Me.txCIP.Enabled = False
        End If

        ' X keeps only txCDLL enabled among the connection controls.
        If Me.RDCPuertoX.Checked = True Then
            Me.txCDLL.Enabled = True
            Me.cbLPTC.Enabled = False
            Me.cbDriverC.Enabled = False
            Me.txCOPOS.Enabled = False
            Me.cbCOMC.Enabled = False
            Me.cbCVel.Enabled = False
            Me.cbCParidad.Enabled = False
            Me.cbCBDatos.Enabled = False
            Me.cbCBitsP.Enabled = False
            Me.cbCCF.Enabled = False
            Me.txCIP.Enabled = False
        End If

        ' The IP case leaves txCIP as the only editable connection control. Because this block
        ' runs last, it would override earlier blocks if more than one radio were checked.
        If Me.RDCPuertoIP.Checked = True Then
            Me.txCIP.Enabled = True
            Me.cbLPTC.Enabled = False
            Me.cbDriverC.Enabled = False
            Me.txCOPOS.Enabled = False
            Me.cbCOMC.Enabled = False
            Me.cbCVel.Enabled = False
            Me.cbCParidad.Enabled = False
            Me.cbCBDatos.Enabled = False
            Me.cbCBitsP.Enabled = False
            Me.cbCCF.Enabled = False
            Me.txCDLL.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The Visor group follows the Balanza pattern with five radios and ten connection controls,
    ''' but has neither a model combo nor an IP box. Every block writes all ten.
    ''' </summary>
    Private Sub ConfiguracionPantallaVisor()
        ' cbVCharset and cbVCC are enabled whatever connection type is chosen.
        Me.cbVCharset.Enabled = True
        Me.cbVCC.Enabled = True

        ' The serial combos for this group (cbCOMV through cbVCF) are enabled only in this block.
        If Me.RDVPuertoCOM.Checked = True Then
            Me.cbCOMV.Enabled = True
            Me.cbVVel.Enabled = True
            Me.cbVParidad.Enabled = True
            Me.cbVBDatos.Enabled = True
            Me.cbVBitsP.Enabled = True
            Me.cbVCF.Enabled = True
            Me.cbLPTV.Enabled = False
            Me.cbDriverV.Enabled = False
            Me.txVOPOS.Enabled = False
            Me.txVDLL.Enabled = False
        End If

        ' Example: with RDVPuertoLPT checked, cbLPTV, cbVCharset and cbVCC end up enabled, and the
        ' other nine connection controls are disabled.
        If Me.RDVPuertoLPT.Checked = True Then
            Me.cbLPTV.Enabled = True
            Me.cbDriverV.Enabled = False
            Me.txVOPOS.Enabled = False
            Me.txVDLL.Enabled = False
            Me.cbCOMV.Enabled = False
            Me.cbVVel.Enabled = False
            Me.cbVParidad.Enabled = False
            Me.cbVBDatos.Enabled = False
            Me.cbVBitsP.Enabled = False
            Me.cbVCF.Enabled = False
        End If

        ' Driver leaves only cbDriverV editable among the connection controls.
        If Me.RDVPuertoDriver.Checked = True Then
            Me.cbDriverV.Enabled = True
            Me.cbLPTV.Enabled = False
            Me.txVOPOS.Enabled = False
            Me.txVDLL.Enabled = False
            Me.cbCOMV.Enabled = False
            Me.cbVVel.Enabled = False
            Me.cbVParidad.Enabled = False
            Me.cbVBDatos.Enabled = False
            Me.cbVBitsP.Enabled = False
            Me.cbVCF.Enabled = False
        End If

        ' OPOS leaves only txVOPOS editable among the connection controls.
        If Me.RDVPuertoOPOS.Checked = True Then
            Me.txVOPOS.Enabled = True
            Me.cbLPTV.Enabled = False
            Me.cbDriverV.Enabled = False
            Me.txVDLL.Enabled = False
            Me.cbCOMV.Enabled = False
            Me.cbVVel.Enabled = False
            Me.cbVParidad.Enabled = False
            Me.cbVBDatos.Enabled = False
            Me.cbVBitsP.Enabled = False
            Me.cbVCF.Enabled = False
        End If

        ' X leaves only txVDLL editable among the connection controls.
        If Me.RDVPuertoX.Checked = True Then
            Me.txVDLL.Enabled = True
            Me.cbLPTV.Enabled = False
            Me.cbDriverV.Enabled = False
            Me.txVOPOS.Enabled = False
            Me.cbCOMV.Enabled = False
            Me.cbVVel.Enabled = False
            Me.cbVParidad.Enabled = False
            Me.cbVBDatos.Enabled = False
            Me.cbVBitsP.Enabled = False
            Me.cbVCF.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handles the T-prefixed group, whose port controls (cbCOM, cbLPT, cbDriver) carry no group
    ''' suffix. It has six radios, including IP, and twelve connection controls, with ckFiscal as
    ''' the extra one. Each block writes all twelve.
    ''' </summary>
    Private Sub ConfiguracionPantalla()
        ' cbTCharset and cbTCC stay enabled for every connection type.
        Me.cbTCharset.Enabled = True
        Me.cbTCC.Enabled = True

        ' COM enables the six serial combos and forces ckFiscal off, along with the LPT, Driver,
        ' OPOS, DLL and IP inputs.
        If Me.RDTPuertoCOM.Checked = True Then
            Me.cbCOM.Enabled = True
            Me.cbTVel.Enabled = True
            Me.cbTParidad.Enabled = True
            Me.cbTBDatos.Enabled = True
            Me.cbTBitsP.Enabled = True
            Me.cbTCF.Enabled = True
            Me.cbLPT.Enabled = False
            Me.cbDriver.Enabled = False
            Me.txTOPOS.Enabled = False
            Me.ckFiscal.Enabled = False
            Me.txTDLL.Enabled = False
            Me.txTIP.Enabled = False
        End If

        ' Example: with RDTPuertoLPT checked, cbLPT plus the two combos above end up enabled, and
        ' the other eleven connection controls, ckFiscal among them, are disabled.
        If Me.RDTPuertoLPT.Checked = True Then
            Me.cbLPT.Enabled = True
            Me.cbDriver.Enabled = False
            Me.txTOPOS.Enabled = False
            Me.ckFiscal.Enabled = False
            Me.txTDLL.Enabled = False
            Me.cbCOM.Enabled = False
            Me.cbTVel.Enabled = False
            Me.cbTParidad.Enabled = False
            Me.cbTBDatos.Enabled = False
            Me.cbTBitsP.Enabled = False
            Me.cbTCF.Enabled = False
            Me.txTIP.Enabled = False
        End If

        ' Driver keeps only cbDriver enabled among the connection controls.
        If Me.RDTPuertoDriver.Checked = True Then
            Me.cbDriver.Enabled = True
            Me.cbLPT.Enabled = False
            Me.txTOPOS.Enabled = False
            Me.ckFiscal.Enabled = False
            Me.txTDLL.Enabled = False
            Me.cbCOM.Enabled = False
            Me.cbTVel.Enabled = False
            Me.cbTParidad.Enabled = False
            Me.cbTBDatos.Enabled = False
            Me.cbTBitsP.Enabled = False
            Me.cbTCF.Enabled = False
            Me.txTIP.Enabled = False
        End If

        ' ckFiscal is enabled only in this OPOS case, together with txTOPOS. Every other block
        ' disables it, so choosing another radio greys it out but leaves its checked state as it
        ' was.
        If Me.RDTPuertoOPOS.Checked = True Then
            Me.txTOPOS.Enabled = True
            Me.ckFiscal.Enabled = True
            Me.cbLPT.Enabled = False
            Me.cbDriver.Enabled = False
            Me.txTDLL.Enabled = False
            Me.cbCOM.Enabled = False
            Me.cbTVel.Enabled = False
            Me.cbTParidad.Enabled = False
            Me.cbTBDatos.Enabled = False
            Me.cbTBitsP.Enabled = False
            Me.cbTCF.Enabled = False
            Me.txTIP.Enabled = False
        End If

        ' X leaves txTDLL as the only editable connection control.
        If Me.RDTPuertoX.Checked = True Then
            Me.txTDLL.Enabled = True
            Me.cbLPT.Enabled = False
            Me.cbDriver.Enabled = False
            Me.txTOPOS.Enabled = False
            Me.ckFiscal.Enabled = False
            Me.cbCOM.Enabled = False
            Me.cbTVel.Enabled = False
            Me.cbTParidad.Enabled = False
            Me.cbTBDatos.Enabled = False
            Me.cbTBitsP.Enabled = False
            Me.cbTCF.Enabled = False
            Me.txTIP.Enabled = False

        End If

        ' IP leaves only txTIP enabled. As the last block, it would win for every control it
        ' touches if several radios were checked.
        If Me.RDTPuertoIP.Checked = True Then
            Me.txTIP.Enabled = True
            Me.cbLPT.Enabled = False
            Me.cbDriver.Enabled = False
            Me.txTOPOS.Enabled = False
            Me.ckFiscal.Enabled = False
            Me.cbCOM.Enabled = False
            Me.cbTVel.Enabled = False
            Me.cbTParidad.Enabled = False
            Me.cbTBDatos.Enabled = False
            Me.cbTBitsP.Enabled = False
            Me.cbTCF.Enabled = False
            Me.txTDLL.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The Etiq group uses the same five-radio, ten-control layout as Visor, without a model,
    ''' fiscal or IP control.
    ''' </summary>
    Private Sub ConfiguracionPantallaEtiq()
        ' cbECharset and cbECC are enabled for every connection type.
        Me.cbECharset.Enabled = True
        Me.cbECC.Enabled = True

        ' Only COM enables the six serial combos cbCOME through cbECF.
        If Me.RDEPuertoCOM.Checked = True Then
            Me.cbCOME.Enabled = True
            Me.cbEVel.Enabled = True
            Me.cbEParidad.Enabled = True
            Me.cbEBDatos.Enabled = True
            Me.cbEBitsP.Enabled = True
            Me.cbECF.Enabled = True
            Me.cbLPTE.Enabled = False
            Me.cbDriverE.Enabled = False
            Me.txEOPOS.Enabled = False
            Me.txEDLL.Enabled = False

        End If

        ' Example: with RDEPuertoLPT checked, cbLPTE, cbECharset and cbECC end up enabled, and the
        ' remaining nine connection controls are disabled.
        If Me.RDEPuertoLPT.Checked = True Then
            Me.cbLPTE.Enabled = True
            Me.cbDriverE.Enabled = False
            Me.txEOPOS.Enabled = False
            Me.txEDLL.Enabled = False
            Me.cbCOME.Enabled = False
            Me.cbEVel.Enabled = False
            Me.cbEParidad.Enabled = False
            Me.cbEBDatos.Enabled = False
            Me.cbEBitsP.Enabled = False
            Me.cbECF.Enabled = False
        End If

        ' Driver keeps only cbDriverE enabled among the connection controls.
        If Me.RDEPuertoDriver.Checked = True Then
            Me.cbDriverE.Enabled = True
            Me.cbLPTE.Enabled = False
            Me.txEOPOS.Enabled = False
            Me.txEDLL.Enabled = False
            Me.cbCOME.Enabled = False
            Me.cbEVel.Enabled = False
            Me.cbEParidad.Enabled = False
            Me.cbEBDatos.Enabled = False
            Me.cbEBitsP.Enabled = False
            Me.cbECF.Enabled = False
        End If

        ' OPOS keeps only txEOPOS enabled among the connection controls.
        If Me.RDEPuertoOPOS.Checked = True Then
            Me.txEOPOS.Enabled = True
            Me.cbLPTE.Enabled = False
            Me.cbDriverE.Enabled = False
            Me.txEDLL.Enabled = False
            Me.cbCOME.Enabled = False
            Me.cbEVel.Enabled = False
            Me.cbEParidad.Enabled = False
            Me.cbEBDatos.Enabled = False
            Me.cbEBitsP.Enabled = False
            Me.cbECF.Enabled = False
        End If

        ' X keeps only txEDLL enabled among the connection controls.
        If Me.RDEPuertoX.Checked = True Then
            Me.txEDLL.Enabled = True
            Me.cbLPTE.Enabled = False
            Me.cbDriverE.Enabled = False
            Me.txEOPOS.Enabled = False
            Me.cbCOME.Enabled = False
            Me.cbEVel.Enabled = False
            Me.cbEParidad.Enabled = False
            Me.cbEBDatos.Enabled = False
            Me.cbEBitsP.Enabled = False
            Me.cbECF.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The Print4 group repeats the five-radio, ten-control layout, and each block writes all ten
    ''' controls.
    ''' </summary>
    Private Sub ConfiguracionPantallaPrint4()
        ' cbPrint4Charset and cbPrint4CC remain editable whatever port is chosen.
        Me.cbPrint4Charset.Enabled = True
        Me.cbPrint4CC.Enabled = True

        ' COM is the only case that enables the six Print4 serial combos.
        If Me.RDPrint4PuertoCOM.Checked = True Then
            Me.cbCOMPrint4.Enabled = True
            Me.cbPrint4Vel.Enabled = True
            Me.cbPrint4Paridad.Enabled = True
            Me.cbPrint4BDatos.Enabled = True
            Me.cbPrint4BitsP.Enabled = True
            Me.cbPrint4CF.Enabled = True
            Me.cbLPTPrint4.Enabled = False
            Me.cbDriverPrint4.Enabled = False
            Me.txPrint4OPOS.Enabled = False
            Me.txPrint4DLL.Enabled = False
        End If

        ' Example: with RDPrint4PuertoLPT checked, cbLPTPrint4 plus the two combos above are
        ' enabled, and the other nine connection controls are disabled.
        If Me.RDPrint4PuertoLPT.Checked = True Then
            Me.cbLPTPrint4.Enabled = True
            Me.cbDriverPrint4.Enabled = False
            Me.txPrint4OPOS.Enabled = False
            Me.txPrint4DLL.Enabled = False
            Me.cbCOMPrint4.Enabled = False
            Me.cbPrint4Vel.Enabled = False
            Me.cbPrint4Paridad.Enabled = False
            Me.cbPrint4BDatos.Enabled = False
            Me.cbPrint4BitsP.Enabled = False
            Me.cbPrint4CF.Enabled = False
        End If

        ' Driver keeps only cbDriverPrint4 enabled among the connection controls.
        If Me.RDPrint4PuertoDriver.Checked = True Then
            Me.cbDriverPrint4.Enabled = True
            Me.cbLPTPrint4.Enabled = False
            Me.txPrint4OPOS.Enabled = False
            Me.txPrint4DLL.Enabled = False
            Me.cbCOMPrint4.Enabled = False
            Me.cbPrint4Vel.Enabled = False
            Me.cbPrint4Paridad.Enabled = False
            Me.cbPrint4BDatos.Enabled = False
            Me.cbPrint4BitsP.Enabled = False
            Me.cbPrint4CF.Enabled = False
        End If

        ' OPOS keeps only txPrint4OPOS enabled among the connection controls.
        If Me.RDPrint4PuertoOPOS.Checked = True Then
            Me.txPrint4OPOS.Enabled = True
            Me.cbLPTPrint4.Enabled = False
            Me.cbDriverPrint4.Enabled = False
            Me.txPrint4DLL.Enabled = False
            Me.cbCOMPrint4.Enabled = False
            Me.cbPrint4Vel.Enabled = False
            Me.cbPrint4Paridad.Enabled = False
            Me.cbPrint4BDatos.Enabled = False
            Me.cbPrint4BitsP.Enabled = False
            Me.cbPrint4CF.Enabled = False
        End If

        ' X keeps only txPrint4DLL enabled; with no IP option in this group, this is the last
        ' block and wins if several radios were checked.
        If Me.RDPrint4PuertoX.Checked = True Then
            Me.txPrint4DLL.Enabled = True
            Me.cbLPTPrint4.Enabled = False
            Me.cbDriverPrint4.Enabled = False
            Me.txPrint4OPOS.Enabled = False
            Me.cbCOMPrint4.Enabled = False
            Me.cbPrint4Vel.Enabled = False
            Me.cbPrint4Paridad.Enabled = False
            Me.cbPrint4BDatos.Enabled = False
            Me.cbPrint4BitsP.Enabled = False
            Me.cbPrint4CF.Enabled = False
        End If
    End Sub

#End Region

End Class
