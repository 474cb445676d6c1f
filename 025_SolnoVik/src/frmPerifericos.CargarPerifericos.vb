' Fills the peripheral configuration form from the TpvPerifericos rows for the current store and
' till, taken from Aplicacion.intNumeroDeTienda and Aplicacion.intNumeroDeCaja. CargarPerifericos
' walks each row once and opens active OPOS devices through DispositivosOPOS. It then routes the
' row by NumeroDePeriferico to one of eight groups of controls, and each group first checks for
' its expected TipoPeriferico letter. Within a group, TipoPuerto chooses the port radio button, a
' ConfiguracionPantalla routine runs, and only the fields for that port kind are filled. Slots 1
' and 4 also query Empresa or TpvPerifericosCodigosDeControl, using the control code the row has
' just written into the form.
Imports SolnoVik.General
Imports DevExpress.XtraEditors.TextEdit
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Copies every configured peripheral into the form; it only sets controls and saves nothing.
    ''' Controls for a slot with no matching row keep their current values, so an empty result
    ''' leaves the whole form unchanged. If two rows share a NumeroDePeriferico and both pass the
    ''' type check, the later row in table order overwrites the earlier one, because every
    ''' assignment here is plain.
    ''' </summary>
    Private Sub CargarPerifericos()
        ' Store and till numbers are concatenated as numbers: store 2 and till 5 give "...WHERE
        ' NumeroDeTienda=2 AND NumeroDeCaja=5". All columns are loaded because each slot below
        ' reads a different subset of them.
        Dim strsql As String = "SELECT * FROM TpvPerifericos WHERE NumeroDeTienda=" & _
            Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
        Dim dtsPerif As DataTable = VGSQL.ExecuteSQL2DT(strsql, False, True)

        Dim i As Integer
        ' Rows are handled in table order. On an empty result Count - 1 is -1, so the body never
        ' runs.
        For i = 0 To dtsPerif.Rows.Count - 1
            ' The till's active OPOS devices are opened as the till opens them at its start, so the
            ' test prints find them in DispositivosOPOS.
            If dtsPerif.Rows(i)("TipoPuerto") = "O" AndAlso dtsPerif.Rows(i)("Activo") Then DispositivosOPOS.InicializaDispositivoOPOS(dtsPerif.Rows(i)("NombreWin"), dtsPerif.Rows(i)("TipoPeriferico"))
            ' Slots 1 to 8 map to fixed control groups, and any other NumeroDePeriferico is
            ' ignored. Each slot first checks TipoPeriferico, upper-cased so that a lower-case
            ' letter still matches. A row whose type is wrong for its slot is skipped with no
            ' message.
            Select Case dtsPerif.Rows(i)("NumeroDePeriferico")
                Case 1
                    ' Slot 1 accepts two types, "I" and "F"; each other slot accepts exactly one
                    ' letter.
                    If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "I" OrElse _
                    dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "F" Then
                        txNomT.Text = dtsPerif.Rows(i)("NombrePeriferico")
                        ' Activo is converted to Boolean for the checkbox. The same column is the
                        ' one that decided OPOS initialization above.
                        ckActivarT.Checked = dtsPerif.Rows(i)("Activo")
                        ' Both configuration buttons follow the active flag just set, so an
                        ' inactive device shows its settings but both buttons are disabled.
                        btConfTickets.Enabled = ckActivarT.Checked
                        btConfAvTk.Enabled = ckActivarT.Checked
                        ' Charset and control code are set before the port branch, so they appear
                        ' for every port kind, including a TipoPuerto that matches no branch.
                        cbTCharset.Text = dtsPerif.Rows(i)("IdCharset")
                        cbTCC.Text = dtsPerif.Rows(i)("IdCodigoDeControl")
                        ' TipoPuerto decides which port radio button is checked. A code with no
                        ' branch here checks no radio button and fills no port fields, while the
                        ' name, active flag, charset and control code above stay set.
                        Select Case dtsPerif.Rows(i)("TipoPuerto")
                            Case "S"
                                RDTPuertoCOM.Checked = True
                                ' ConfiguracionPantalla runs after the radio button is checked and
                                ' before the port fields are filled. Every branch of every slot
                                ' keeps that order.
                                ConfiguracionPantalla()
                                ' The port number is appended to the prefix, so a NumeroDePuerto
                                ' of 3 is shown as COM3.
                                cbCOM.Text = "COM" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                                cbTVel.Text = _
                                dtsPerif.Rows(i)("Velocidad")
                                cbTParidad.Text = _
                                dtsPerif.Rows(i)("Paridad")
                                cbTBDatos.Text = _
                                dtsPerif.Rows(i)("BitsDatos")
                                cbTBitsP.Text = _
                                dtsPerif.Rows(i)("BitsStop")
                                ' FlowControl is stored as a three-letter code and expanded to the
                                ' combo text, for example "XON" becomes "XON/XOFF". Any other
                                ' stored value leaves cbTCF with its previous text.
                                Select Case dtsPerif.Rows(i) _
                                 ("FlowControl")
                                    Case "DSR"
                                        cbTCF.Text = "DSR/DTR"
                                    ' The stored code for no flow control is the three letters
                                    ' "Non", not "None".
                                    Case "Non"
                                        cbTCF.Text = "None"
                                    Case "XON"
                                        cbTCF.Text = "XON/XOFF"
                                    Case "CTS"
                                        cbTCF.Text = "CTS/RTS"
                                End Select
                            Case "P"
                                RDTPuertoLPT.Checked = True
                                ConfiguracionPantalla()
                                ' LPT ports follow the same rule: a NumeroDePuerto of 1 is shown
                                ' as LPT1.
                                cbLPT.Text = "LPT" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                            Case "W"
                                RDTPuertoDriver.Checked = True
                                ConfiguracionPantalla()
                                cbDriver.Text = dtsPerif. _
                                  Rows(i)("NombreWin")
                            ' A TipoPuerto of "F" is shown under the same OPOS radio button as
                            ' "O". ckFiscal depends on TipoPeriferico, not on TipoPuerto, and this
                            ' code only ever sets it to True, never clears it.
                            Case "O", "F"
                                RDTPuertoOPOS.Checked = True
                                If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "F" Then
                                    ckFiscal.Checked = True
                                End If
                                ConfiguracionPantalla()
                                txTOPOS.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                            Case "X"
                                RDTPuertoX.Checked = True
                                ConfiguracionPantalla()
                                txTDLL.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                            Case "I"
                                RDTPuertoIP.Checked = True
                                ConfiguracionPantalla()
                                txTIP.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                        End Select
                        ' The e-ticket checkbox and panel come from the application-wide
                        ' Aplicacion.bActivareTicket, not from the row. They are refreshed only
                        ' when a valid slot-1 row exists.
                        ckeTicket.Checked = Aplicacion.bActivareTicket
                        PneTicket.Enabled = Aplicacion.bActivareTicket
                        ' Each CASE turns a NULL column into an empty string, so the text boxes
                        ' below never receive DBNull. Only Rows(0) is read, so Empresa must hold
                        ' at least one row, and any further rows are ignored. The columns go to
                        ' the text boxes by position: SMSRemite to txtSMTP and SMSSufijo to
                        ' txtPuerto.
                        Dim dtsAux As DataTable = _
                            VGSQL.ExecuteSQL2DT("SELECT CASE WHEN SMSUsuario IS NULL THEN '' ELSE SMSUsuario " +
                            "END as SMSUsuario, CASE WHEN SMSRemite IS NULL THEN '' ELSE " +
                            "SMSRemite END as SMSRemite, CASE WHEN SMSSufijo IS NULL THEN '' " +
                            "ELSE SMSSufijo END as SMSSufijo,CASE WHEN SMSContraseña IS NULL " +
                            "THEN '' ELSE SMSContraseña END as SMSContraseña FROM Empresa", False, True)
                        Me.txtUsuario.Text = dtsAux.Rows(0)("SMSUsuario")
                        Me.txtSMTP.Text = dtsAux.Rows(0)("SMSRemite")
                        Me.txtPuerto.Text = dtsAux.Rows(0)("SMSSufijo")
                        Me.txtPwd.Text = dtsAux.Rows(0)("SMSContraseña")
                        ' The logo sequence is looked up for the control code written to cbTCC at
                        ' the start of this slot, so this query must stay after that assignment.
                        ' Single quotes in the code are doubled before it goes into the literal,
                        ' so a value A'B is sent as 'A''B'. It runs for every port kind once the
                        ' slot matches.
                        Me.cbSecuenciaLogo.Text = VGSQL.ExecuteSQLScalar("SELECT " + _
                            "ValorHexPeriferico FROM TpvPerifericosCodigosDeControl WHERE " + _
                            "IdCodigoDeControl='" & Replace(Me.cbTCC.Text, "'", "''") & "' AND Macro='(#LOGO)'", True)
                    End If
                ' Slot 2 reads no charset or control code, and only a TipoPuerto of "W" is mapped.
                ' For any other port kind the slot shows just the name, the active flag and the
                ' button state. No ConfiguracionPantalla routine is called for this slot.
                Case 2
                    If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "I" Then
                        txNomD.Text = dtsPerif.Rows(i)("NombrePeriferico")
                        ckActivarD.Checked = dtsPerif.Rows(i)("Activo")
                        btConfDoc.Enabled = ckActivarD.Checked
                        btConfAvDoc.Enabled = ckActivarD.Checked
                        Select Case dtsPerif.Rows(i)("TipoPuerto")
                            Case "W"
                                RDDPuertoDriver.Checked = True
                                cbDriverDoc.Text = dtsPerif. _
                                 Rows(i)("NombreWin")
                        End Select
                    End If
                Case 3
                    ' Slot 3 expects type "V" and calls ConfiguracionPantallaVisor in every
                    ' branch. Unlike slot 1 it has no IP branch, and "F" is not shown as OPOS.
                    If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "V" Then
                        txNomV.Text = dtsPerif.Rows(i)("NombrePeriferico")
                        ckActivarV.Checked = dtsPerif.Rows(i)("Activo")
                        btConfVisor.Enabled = ckActivarV.Checked
                        btConfAvVisor.Enabled = ckActivarV.Checked
                        cbVCharset.Text = dtsPerif.Rows(i)("IdCharset")
                        cbVCC.Text = dtsPerif.Rows(i)("IdCodigoDeControl")
                        Select Case dtsPerif.Rows(i)("TipoPuerto")
                            Case "S"
                                RDVPuertoCOM.Checked = True
                                ConfiguracionPantallaVisor()
                                ' The serial settings fill the V-prefixed combos using the same
                                ' COM prefix rule as slot 1.
                                cbCOMV.Text = "COM" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                                cbVVel.Text = _
                                dtsPerif.Rows(i)("Velocidad")
                                cbVParidad.Text = _
                                dtsPerif.Rows(i)("Paridad")
                                cbVBDatos.Text = _
                                dtsPerif.Rows(i)("BitsDatos")
                                cbVBitsP.Text = _
                                dtsPerif.Rows(i)("BitsStop")
                                ' The same four-code expansion as slot 1 applies; an unknown code
                                ' leaves cbVCF unchanged.
                                Select Case dtsPerif.Rows(i) _
                                 ("FlowControl")
                                    Case "DSR"
                                        cbVCF.Text = "DSR/DTR"
                                    Case "Non"
                                        cbVCF.Text = "None"
                                    Case "XON"
                                        cbVCF.Text = "XON/XOFF"
                                    Case "CTS"
                                        cbVCF.Text = "CTS/RTS"
                                End Select
                            Case "P"
                                RDVPuertoLPT.Checked = True
                                ConfiguracionPantallaVisor()
                                cbLPTV.Text = "LPT" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                            Case "W"
                                RDVPuertoDriver.Checked = True
                                ConfiguracionPantallaVisor()
                                cbDriverV.Text = dtsPerif. _
                                  Rows(i)("NombreWin")
                            ' Only "O" selects the OPOS radio button here, and NombreWin goes to
                            ' txVOPOS.
                            Case "O"
                                RDVPuertoOPOS.Checked = True
                                ConfiguracionPantallaVisor()
                                txVOPOS.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                            Case "X"
                                RDVPuertoX.Checked = True
                                ConfiguracionPantallaVisor()
                                txVDLL.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                        End Select
                    End If
                Case 4
                    ' Slot 4 expects type "C" and calls ConfiguracionPantallaCajon in every
                    ' branch. It is the only slot besides slot 1 with an IP branch.
                    If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "C" Then
                        txNomC.Text = dtsPerif.Rows(i)("NombrePeriferico")
                        ckActivarC.Checked = dtsPerif.Rows(i)("Activo")
                        btConfCajon.Enabled = ckActivarC.Checked
                        btConfAvCajon.Enabled = ckActivarC.Checked
                        cbCCharset.Text = dtsPerif.Rows(i)("IdCharset")
                        cbCCC.Text = dtsPerif.Rows(i)("IdCodigoDeControl")
                        Select Case dtsPerif.Rows(i)("TipoPuerto")
                            Case "S"
                                RDCPuertoCOM.Checked = True
                                ConfiguracionPantallaCajon()
                                cbCOMC.Text = "COM" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                                cbCVel.Text = _
                                dtsPerif.Rows(i)("Velocidad")
                                cbCParidad.Text = _
                                dtsPerif.Rows(i)("Paridad")
                                cbCBDatos.Text = _
                                dtsPerif.Rows(i)("BitsDatos")
                                cbCBitsP.Text = _
                                dtsPerif.Rows(i)("BitsStop")
                                ' The flow-control expansion matches the other slots; an unknown
                                ' code leaves cbCCF unchanged.
                                Select Case dtsPerif.Rows(i) _
                                 ("FlowControl")
                                    Case "DSR"
                                        cbCCF.Text = "DSR/DTR"
                                    Case "Non"
                                        cbCCF.Text = "None"
                                    Case "XON"
                                        cbCCF.Text = "XON/XOFF"
                                    Case "CTS"
                                        cbCCF.Text = "CTS/RTS"
                                End Select
                            Case "P"
                                RDCPuertoLPT.Checked = True
                                ConfiguracionPantallaCajon()
                                cbLPTC.Text = "LPT" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                            Case "W"
                                RDCPuertoDriver.Checked = True
                                ConfiguracionPantallaCajon()
                                cbDriverC.Text = dtsPerif. _
                                  Rows(i)("NombreWin")
                            Case "O"
                                RDCPuertoOPOS.Checked = True
                                ConfiguracionPantallaCajon()
                                txCOPOS.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                            Case "X"
                                RDCPuertoX.Checked = True
                                ConfiguracionPantallaCajon()
                                txCDLL.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                            ' In the IP branch NombreWin is shown in txCIP, as slot 1 does with
                            ' txTIP.
                            Case "I"
                                RDCPuertoIP.Checked = True
                                ConfiguracionPantallaCajon()
                                txCIP.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                        End Select
                        ' As with the slot-1 logo lookup, this runs after the port branch and for
                        ' every port kind. It uses the macro '(#CDRAWER)' with the code already
                        ' written to cbCCC, with single quotes doubled.
                        Me.cbSecuenciaCajon.Text = VGSQL.ExecuteSQLScalar("SELECT " + _
                                "ValorHexPeriferico FROM TpvPerifericosCodigosDeControl WHERE " + _
                                "IdCodigoDeControl='" & Replace(Me.cbCCC.Text, "'", "''") & "' AND Macro='(#CDRAWER)'", True)
                    End If
                Case 5
                    ' Slot 5 expects type "B". Only btConfAvBalanza follows the active flag; this
                    ' slot enables no other button.
                    If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "B" Then
                        txNomB.Text = dtsPerif.Rows(i)("NombrePeriferico")
                        ckActivarB.Checked = dtsPerif.Rows(i)("Activo")
                        btConfAvBalanza.Enabled = ckActivarB.Checked
                        cbBCharset.Text = dtsPerif.Rows(i)("IdCharset")
                        cbBCC.Text = dtsPerif.Rows(i)("IdCodigoDeControl")
                        Select Case dtsPerif.Rows(i)("TipoPuerto")
                            Case "S"
                                RDBPuertoCOM.Checked = True
                                ConfiguracionPantallaBalanza()
                                cbCOMB.Text = "COM" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                                cbBVel.Text = _
                                dtsPerif.Rows(i)("Velocidad")
                                cbBParidad.Text = _
                                dtsPerif.Rows(i)("Paridad")
                                cbBBDatos.Text = _
                                dtsPerif.Rows(i)("BitsDatos")
                                cbBBitsP.Text = _
                                dtsPerif.Rows(i)("BitsStop")
                                Select Case dtsPerif.Rows(i) _
                                 ("FlowControl")
                                    Case "DSR"
                                        cbBCF.Text = "DSR/DTR"
                                    Case "Non"
                                        cbBCF.Text = "None"
                                    Case "XON"
                                        cbBCF.Text = "XON/XOFF"
                                    Case "CTS"
                                        cbBCF.Text = "CTS/RTS"
                                End Select
                                ' For serial, parallel and driver ports, NombreWin goes to
                                ' cbModelo and cbDriverB is cleared, so the driver combo never
                                ' shows a stored value in this slot. The O and X branches put
                                ' NombreWin into text boxes instead and leave cbModelo and
                                ' cbDriverB as they were.
                                cbModelo.Text = dtsPerif.Rows(i)("NombreWin")
                                cbDriverB.Text = ""
                            Case "P"
                                RDBPuertoLPT.Checked = True
                                ' As for serial, the LPT branch gives the port number to cbLPTB
                                ' and NombreWin to cbModelo.
                                ConfiguracionPantallaBalanza()
                                cbLPTB.Text = "LPT" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                                cbModelo.Text = dtsPerif.Rows(i)("NombreWin")
                                cbDriverB.Text = ""
                            Case "W"
                                RDBPuertoDriver.Checked = True
                                ConfiguracionPantallaBalanza()
                                cbDriverB.Text = ""
                                cbModelo.Text = dtsPerif.Rows(i)("NombreWin")
                                cbDriverB.Text = ""
                            Case "O"
                                RDBPuertoOPOS.Checked = True
                                ConfiguracionPantallaBalanza()
                                txBOPOS.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                            Case "X"
                                ' The X branch puts NombreWin in txBDLL, the same pattern the
                                ' other slots use for X.
                                RDBPuertoX.Checked = True
                                ConfiguracionPantallaBalanza()
                                txBDLL.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                        End Select
                    End If
                Case 6
                    ' Slot 6 expects type "I", the same letter as slots 2, 7 and 8, so only the
                    ' slot number decides which group an "I" row fills.
                    If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "I" Then
                        txNomE.Text = dtsPerif.Rows(i)("NombrePeriferico")
                        ckActivarE.Checked = dtsPerif.Rows(i)("Activo")
                        btConfEtiq.Enabled = ckActivarE.Checked
                        btConfAvEt.Enabled = ckActivarE.Checked
                        cbECharset.Text = dtsPerif.Rows(i)("IdCharset")
                        cbECC.Text = dtsPerif.Rows(i)("IdCodigoDeControl")
                        Select Case dtsPerif.Rows(i)("TipoPuerto")
                            Case "S"
                                RDEPuertoCOM.Checked = True
                                ' ConfiguracionPantallaEtiq is used in every branch of this slot,
                                ' in the same position as the other slots' routines.
                                ConfiguracionPantallaEtiq()
                                cbCOME.Text = "COM" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                                cbEVel.Text = _
                                dtsPerif.Rows(i)("Velocidad")
                                cbEParidad.Text = _
                                dtsPerif.Rows(i)("Paridad")
                                cbEBDatos.Text = _
                                dtsPerif.Rows(i)("BitsDatos")
                                cbEBitsP.Text = _
                                dtsPerif.Rows(i)("BitsStop")
                                ' The flow-control codes expand as elsewhere; an unknown code
                                ' leaves cbECF unchanged.
                                Select Case dtsPerif.Rows(i) _
                                 ("FlowControl")
                                    Case "DSR"
                                        cbECF.Text = "DSR/DTR"
                                    Case "Non"
                                        cbECF.Text = "None"
                                    Case "XON"
                                        cbECF.Text = "XON/XOFF"
                                    Case "CTS"
                                        cbECF.Text = "CTS/RTS"
                                End Select
                            Case "P"
                                RDEPuertoLPT.Checked = True
                                ConfiguracionPantallaEtiq()
                                cbLPTE.Text = "LPT" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                            Case "W"
                                RDEPuertoDriver.Checked = True
                                ConfiguracionPantallaEtiq()
                                cbDriverE.Text = dtsPerif. _
                                  Rows(i)("NombreWin")
                            Case "O"
                                RDEPuertoOPOS.Checked = True
                                ConfiguracionPantallaEtiq()
                                txEOPOS.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                            Case "X"
                                RDEPuertoX.Checked = True
                                ConfiguracionPantallaEtiq()
                                txEDLL.Text = dtsPerif. _
                                Rows(i)("NombreWin")
                        End Select
                    End If
                Case 7
                    ' Slot 7 mirrors slot 6 with the Print4 controls. Its branches call
                    ' ConfiguracionPantalla, the routine slot 1 also uses, rather than a routine
                    ' of their own.
                    If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "I" Then
                        txNomPrint4.Text = dtsPerif.Rows(i)("NombrePeriferico")
                        ckActivarPrint4.Checked = dtsPerif.Rows(i)("Activo")
                        btConfPrint4.Enabled = ckActivarPrint4.Checked
                        btConfAvPrint4.Enabled = ckActivarPrint4.Checked
                        cbPrint4Charset.Text = dtsPerif.Rows(i)("IdCharset")
                        cbPrint4CC.Text = dtsPerif.Rows(i)("IdCodigoDeControl")
                        Select Case dtsPerif.Rows(i)("TipoPuerto")
                            Case "S"
                                RDPrint4PuertoCOM.Checked = True
                                ConfiguracionPantalla()
                                cbCOMPrint4.Text = "COM" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                                cbPrint4Vel.Text = _
                                dtsPerif.Rows(i)("Velocidad")
                                cbPrint4Paridad.Text = _
                                dtsPerif.Rows(i)("Paridad")
                                cbPrint4BDatos.Text = _
                                dtsPerif.Rows(i)("BitsDatos")
                                cbPrint4BitsP.Text = _
                                dtsPerif.Rows(i)("BitsStop")
                                ' The flow-control codes expand as elsewhere; an unknown code
                                ' leaves cbPrint4CF unchanged.
                                Select Case dtsPerif.Rows(i)("FlowControl")
                                    Case "DSR"
                                        cbPrint4CF.Text = "DSR/DTR"
                                    Case "Non"
                                        cbPrint4CF.Text = "None"
                                    Case "XON"
                                        cbPrint4CF.Text = "XON/XOFF"
                                    Case "CTS"
                                        cbPrint4CF.Text = "CTS/RTS"
                                End Select
                            Case "P"
                                RDPrint4PuertoLPT.Checked = True
                                ConfiguracionPantalla()
                                ' Prefix and number give, for example, LPT2 for a NumeroDePuerto
                                ' of 2.
                                cbLPTPrint4.Text = "LPT" & dtsPerif.Rows(i)("NumeroDePuerto")
                            Case "W"
                                RDPrint4PuertoDriver.Checked = True
                                ConfiguracionPantalla()
                                cbDriverPrint4.Text = dtsPerif.Rows(i)("NombreWin")
                            Case "O"
                                RDPrint4PuertoOPOS.Checked = True
                                ConfiguracionPantalla()
                                txPrint4OPOS.Text = dtsPerif.Rows(i)("NombreWin")
                            Case "X"
                                RDPrint4PuertoX.Checked = True
                                ConfiguracionPantalla()
                                txPrint4DLL.Text = dtsPerif.Rows(i)("NombreWin")
                        End Select
                    End If
                Case 8
                    ' Slot 8 repeats slot 7 for the Print5 controls, with the same type check,
                    ' port branches and ConfiguracionPantalla calls. It is the last slot handled;
                    ' higher numbers fall through the outer Select Case.
                    If dtsPerif.Rows(i)("TipoPeriferico").ToString.ToUpper = "I" Then
                        txNomPrint5.Text = dtsPerif.Rows(i)("NombrePeriferico")
                        ckActivarPrint5.Checked = dtsPerif.Rows(i)("Activo")
                        btConfPrint5.Enabled = ckActivarPrint5.Checked
                        btConfAvPrint5.Enabled = ckActivarPrint5.Checked
                        cbPrint5Charset.Text = dtsPerif.Rows(i)("IdCharset")
                        cbPrint5CC.Text = dtsPerif.Rows(i)("IdCodigoDeControl")
                        Select Case dtsPerif.Rows(i)("TipoPuerto")
                            Case "S"
                                RDPrint5PuertoCOM.Checked = True
                                ConfiguracionPantalla()
                                cbCOMPrint5.Text = "COM" & _
                                dtsPerif.Rows(i)("NumeroDePuerto")
                                cbPrint5Vel.Text = _
                                dtsPerif.Rows(i)("Velocidad")
                                cbPrint5Paridad.Text = _
                                dtsPerif.Rows(i)("Paridad")
                                cbPrint5BDatos.Text = _
                                dtsPerif.Rows(i)("BitsDatos")
                                cbPrint5BitsP.Text = _
                                dtsPerif.Rows(i)("BitsStop")
                                ' The flow-control codes expand as elsewhere; an unknown code
                                ' leaves cbPrint5CF unchanged.
                                Select Case dtsPerif.Rows(i)("FlowControl")
                                    Case "DSR"
                                        cbPrint5CF.Text = "DSR/DTR"
                                    Case "Non"
                                        cbPrint5CF.Text = "None"
                                    Case "XON"
                                        cbPrint5CF.Text = "XON/XOFF"
                                    Case "CTS"
                                        cbPrint5CF.Text = "CTS/RTS"
                                End Select
                            Case "P"
                                RDPrint5PuertoLPT.Checked = True
                                ConfiguracionPantalla()
                                cbLPTPrint5.Text = "LPT" & dtsPerif.Rows(i)("NumeroDePuerto")
                            Case "W"
                                RDPrint5PuertoDriver.Checked = True
                                ConfiguracionPantalla()
                                cbDriverPrint5.Text = dtsPerif.Rows(i)("NombreWin")
                            Case "O"
                                RDPrint5PuertoOPOS.Checked = True
                                ConfiguracionPantalla()
                                txPrint5OPOS.Text = dtsPerif.Rows(i)("NombreWin")
                            Case "X"
                                RDPrint5PuertoX.Checked = True
                                ConfiguracionPantalla()
                                ' NombreWin goes to txPrint5DLL for the X port kind, matching the
                                ' Print4 handling in slot 7.
                                txPrint5DLL.Text = dtsPerif.Rows(i)("NombreWin")
                        End Select
                    End If
            End Select
        Next
    End Sub

End Class
