' Runs a one-off test for each kind of point-of-sale peripheral configured on the form: ticket
' printer, document printer, customer display, cash drawer, label printer and a fourth printer.
' Every test method follows the same path. It fetches an empty table with the TpvPerifericos
' schema, builds one row from the controls of the selected port option, and appends that row to
' the table. It then passes the table to a shared Base routine: BaseGenerarImpresion,
' BaseGenerarMensajeVisor, BaseGenerarAperturaCajon or BaseGenerarImpresionEtiquetas. No state is
' shared between the methods except the form's own controls and the lbPB label.
Imports DevExpress.XtraEditors
Imports CynoRex.Helpers.VGPrinterRaw
Imports CynoRex.Win.Helpers.VGConfigCtls
Imports CynoRex.Helpers.VGUtilidades
Imports CynoRex.Helpers

Partial Public Class frmPerifericos
    Inherits XtraForm

#Region "TABPRUEBAS"
    ''' <summary>
    ''' The radio-button branches are tested in a fixed order: COM, driver, OPOS, LPT, DLL, IP. Only
    ''' the first one that is checked and has non-empty text fills the row. If none qualifies,
    ''' hayPer stays False, nothing is shown or sent, and only the cursor is restored. Otherwise
    ''' lbPB shows the port type plus either the serial port number (type "S") or NombreWin (any
    ''' other type). The row is then added and sent with the inverse of the DIN4 ticket checkbox.
    ''' </summary>
    Private Sub RealizarPruebaTickets()

        ' The wait cursor is reset at the end of the method whether or not a peripheral row was
        ' produced.
        Me.Cursor = Cursors.WaitCursor

        Dim hayPer As Boolean = False
        Dim FR As System.Data.DataRow
        ' The condition 1<>1 is never true, so the query returns no rows but gives a table with
        ' the TpvPerifericos columns, which NewRow needs to shape the row.
        Dim dt = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvPerifericos WHERE 1<>1", False, True)
        ' Nueva fila
        FR = dt.NewRow
        ' Each branch requires both the radio button and a non-empty port text, so a checked
        ' option with a blank field falls through to the next ElseIf.
        If RDTPuertoCOM.Checked AndAlso cbCOM.Text <> "" Then

            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "S"
            FR("NombreWin") = ""
            ' Mid is 1-based and takes everything from the fourth character on: "COM3" gives "3"
            ' and "COM12" gives "12". This relies on the combo text starting with a
            ' three-character prefix.
            FR("NumeroDePuerto") = Mid(cbCOM.Text, 4)

            FR("Velocidad") = cbTVel.Text
            FR("Paridad") = cbTParidad.Text
            FR("BitsDatos") = cbTBDatos.Text
            ' The decimal comma is replaced so that a stop-bits value typed as "1,5" is stored as
            ' "1.5".
            FR("BitsStop") = Replace(cbTBitsP.Text, ",", ".")
            ' Only the first three characters of the flow-control text are kept. Text shorter than
            ' that is stored whole.
            FR("FlowControl") = Mid(cbTCF.Text, 1, 3)
            FR("Activo") = 1
            FR("IdCharset") = cbTCharset.Text
            FR("IdCodigoDeControl") = cbTCC.Text
            hayPer = True
        ElseIf RDTPuertoDriver.Checked AndAlso cbDriver.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "W"
            FR("NombreWin") = cbDriver.Text
            FR("Activo") = 1
            FR("IdCharset") = cbTCharset.Text
            FR("IdCodigoDeControl") = cbTCC.Text
            hayPer = True
        ElseIf RDTPuertoOPOS.Checked AndAlso txTOPOS.Text <> "" Then
            ' The fiscal checkbox only matters for the OPOS option. It marks the peripheral as "F"
            ' instead of the "I" that every other ticket branch uses.
            If ckFiscal.Checked Then
                FR("TipoPeriferico") = "F"
            Else
                FR("TipoPeriferico") = "I"
            End If
            FR("TipoPuerto") = "O"
            FR("NombreWin") = txTOPOS.Text
            FR("Activo") = 1
            FR("IdCharset") = cbTCharset.Text
            FR("IdCodigoDeControl") = cbTCC.Text
            hayPer = True
        ElseIf RDTPuertoLPT.Checked AndAlso cbLPT.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "P"
            ' Unlike the COM branch, the LPT combo text is stored in NumeroDePuerto as is, with no
            ' prefix stripped.
            FR("NumeroDePuerto") = cbLPT.Text
            FR("Activo") = 1
            FR("IdCharset") = cbTCharset.Text
            FR("IdCodigoDeControl") = cbTCC.Text
            hayPer = True
        ElseIf RDTPuertoX.Checked AndAlso txTDLL.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "X"
            ' The DLL name is upper-cased before it is stored in NombreWin.
            FR("NombreWin") = txTDLL.Text.ToUpper
            FR("Activo") = 1
            FR("IdCharset") = cbTCharset.Text
            FR("IdCodigoDeControl") = cbTCC.Text
            hayPer = True
        ElseIf RDTPuertoIP.Checked AndAlso txTIP.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "I"
            FR("NombreWin") = txTIP.Text.ToUpper
            FR("Activo") = 1
            FR("IdCharset") = cbTCharset.Text
            FR("IdCodigoDeControl") = cbTCC.Text
            hayPer = True
        End If
        ' Imprimir
        If hayPer Then

            ' Informar
            lbPB.Text = FR("TipoPuerto") & " - " & IIf(FR("TipoPuerto") = "S", FR("NumeroDePuerto"), FR("NombreWin"))
            ' DB
            dt.Rows.Add(FR)
            ' Imprimir
            BaseGenerarImpresion(Not ckDIN4Tickets.Checked, dt)

        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Tests the document printer, which offers only the Windows driver option. IdCharset and
    ''' IdCodigoDeControl are fixed at 1 instead of being read from combos. The first argument to
    ''' BaseGenerarImpresion is always False, because no DIN4 checkbox is consulted here.
    ''' </summary>
    Private Sub RealizarPruebaDocumentos()

        Me.Cursor = Cursors.WaitCursor

        Dim hayPer As Boolean = False
        Dim FR As System.Data.DataRow
        Dim dt = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvPerifericos WHERE 1<>1", False, True)
        ' Nueva fila
        FR = dt.NewRow
        ' When the driver radio is unchecked or the driver name is blank, no row is built and no
        ' print is attempted.
        If RDDPuertoDriver.Checked AndAlso cbDriverDoc.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "W"
            FR("NombreWin") = cbDriverDoc.Text
            FR("Activo") = 1
            ' A constant charset and control-code id of 1 are used for every document test.
            FR("IdCharset") = 1
            FR("IdCodigoDeControl") = 1
            hayPer = True
        End If
        ' Imprimir
        If hayPer Then

            ' Informar
            lbPB.Text = FR("TipoPuerto") & " - " & IIf(FR("TipoPuerto") = "S", FR("NumeroDePuerto"), FR("NombreWin"))
            ' DB
            dt.Rows.Add(FR)
            ' Imprimir
            BaseGenerarImpresion(False, dt)

        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Tests the customer display. It has five port options in the same order as the tickets (COM,
    ''' driver, OPOS, LPT, DLL) but no IP option. Every branch writes peripheral type "V". Unlike
    ''' the printer tests, it does not update lbPB before passing the one-row table to
    ''' BaseGenerarMensajeVisor.
    ''' </summary>
    Private Sub RealizarPruebaVisor()

        Me.Cursor = Cursors.WaitCursor

        Dim hayPer As Boolean = False
        Dim FR As System.Data.DataRow
        Dim dt = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvPerifericos WHERE 1<>1", False, True)
        ' Nueva fila
        FR = dt.NewRow
        If RDVPuertoCOM.Checked AndAlso cbCOMV.Text <> "" Then
            FR("TipoPeriferico") = "V"
            FR("TipoPuerto") = "S"
            FR("NombreWin") = ""
            ' The display's COM port number is extracted by the same fourth-character rule, for
            ' example "COM2" gives "2".
            FR("NumeroDePuerto") = Mid(cbCOMV.Text, 4)

            FR("Velocidad") = cbVVel.Text
            FR("Paridad") = cbVParidad.Text
            FR("BitsDatos") = cbVBDatos.Text
            FR("BitsStop") = Replace(cbVBitsP.Text, ",", ".")
            FR("FlowControl") = Mid(cbVCF.Text, 1, 3)
            FR("Activo") = 1
            FR("IdCharset") = cbVCharset.Text
            FR("IdCodigoDeControl") = cbVCC.Text
            hayPer = True
        ElseIf RDVPuertoDriver.Checked AndAlso cbDriverV.Text <> "" Then
            FR("TipoPeriferico") = "V"
            FR("TipoPuerto") = "W"
            FR("NombreWin") = cbDriverV.Text
            FR("Activo") = 1
            FR("IdCharset") = cbVCharset.Text
            FR("IdCodigoDeControl") = cbVCC.Text
            hayPer = True
        ElseIf RDVPuertoOPOS.Checked AndAlso txVOPOS.Text <> "" Then
            FR("TipoPeriferico") = "V"
            FR("TipoPuerto") = "O"
            FR("NombreWin") = txVOPOS.Text
            FR("Activo") = 1
            FR("IdCharset") = cbVCharset.Text
            FR("IdCodigoDeControl") = cbVCC.Text
            hayPer = True
        ElseIf RDVPuertoLPT.Checked AndAlso cbLPTV.Text <> "" Then
            FR("TipoPeriferico") = "V"
            FR("TipoPuerto") = "P"
            ' The LPT text goes into NumeroDePuerto unchanged, as in the other tests.
            FR("NumeroDePuerto") = cbLPTV.Text
            FR("Activo") = 1
            FR("IdCharset") = cbVCharset.Text
            FR("IdCodigoDeControl") = cbVCC.Text
            hayPer = True
        ElseIf RDVPuertoX.Checked AndAlso txVDLL.Text <> "" Then
            FR("TipoPeriferico") = "V"
            FR("TipoPuerto") = "X"
            FR("NombreWin") = txVDLL.Text.ToUpper
            FR("Activo") = 1
            FR("IdCharset") = cbVCharset.Text
            FR("IdCodigoDeControl") = cbVCC.Text
            hayPer = True
        End If
        ' Imprimir
        If hayPer Then

            ' DB
            dt.Rows.Add(FR)
            ' Imprimir
            BaseGenerarMensajeVisor(dt)

        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Tests the cash drawer. It has six port options, including IP, checked in the same order as
    ''' the tickets. Every branch writes peripheral type "C". No label is updated, and the filled
    ''' row is passed to BaseGenerarAperturaCajon.
    ''' </summary>
    Private Sub RealizarPruebaCajon()

        Me.Cursor = Cursors.WaitCursor

        Dim hayPer As Boolean = False
        Dim FR As System.Data.DataRow
        Dim dt = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvPerifericos WHERE 1<>1", False, True)
        ' Nueva fila
        FR = dt.NewRow
        If RDCPuertoCOM.Checked AndAlso cbCOMC.Text <> "" Then
            FR("TipoPeriferico") = "C"
            FR("TipoPuerto") = "S"
            FR("NombreWin") = ""
            ' Mid from the fourth character turns "COM1" into "1" for the drawer's serial port.
            FR("NumeroDePuerto") = Mid(cbCOMC.Text, 4)

            FR("Velocidad") = cbCVel.Text
            FR("Paridad") = cbCParidad.Text
            FR("BitsDatos") = cbCBDatos.Text
            FR("BitsStop") = Replace(cbCBitsP.Text, ",", ".")
            FR("FlowControl") = Mid(cbCCF.Text, 1, 3)
            FR("Activo") = 1
            FR("IdCharset") = cbCCharset.Text
            FR("IdCodigoDeControl") = cbCCC.Text
            hayPer = True
        ElseIf RDCPuertoDriver.Checked AndAlso cbDriverC.Text <> "" Then
            FR("TipoPeriferico") = "C"
            FR("TipoPuerto") = "W"
            FR("NombreWin") = cbDriverC.Text
            FR("Activo") = 1
            FR("IdCharset") = cbCCharset.Text
            FR("IdCodigoDeControl") = cbCCC.Text
            hayPer = True
        ElseIf RDCPuertoOPOS.Checked AndAlso txCOPOS.Text <> "" Then
            FR("TipoPeriferico") = "C"
            FR("TipoPuerto") = "O"
            FR("NombreWin") = txCOPOS.Text
            FR("Activo") = 1
            FR("IdCharset") = cbCCharset.Text
            FR("IdCodigoDeControl") = cbCCC.Text
            hayPer = True
        ElseIf RDCPuertoLPT.Checked AndAlso cbLPTC.Text <> "" Then
            FR("TipoPeriferico") = "C"
            FR("TipoPuerto") = "P"
            FR("NumeroDePuerto") = cbLPTC.Text
            FR("Activo") = 1
            FR("IdCharset") = cbCCharset.Text
            FR("IdCodigoDeControl") = cbCCC.Text
            hayPer = True
        ElseIf RDCPuertoX.Checked AndAlso txCDLL.Text <> "" Then
            FR("TipoPeriferico") = "C"
            FR("TipoPuerto") = "X"
            FR("NombreWin") = txCDLL.Text.ToUpper
            FR("Activo") = 1
            FR("IdCharset") = cbCCharset.Text
            FR("IdCodigoDeControl") = cbCCC.Text
            hayPer = True
        ElseIf RDCPuertoIP.Checked AndAlso txCIP.Text <> "" Then
            FR("TipoPeriferico") = "C"
            FR("TipoPuerto") = "I"
            ' The drawer's IP text is stored upper-cased in NombreWin with port type "I", the same
            ' way the ticket test does it.
            FR("NombreWin") = txCIP.Text.ToUpper
            FR("Activo") = 1
            FR("IdCharset") = cbCCharset.Text
            FR("IdCodigoDeControl") = cbCCC.Text
            hayPer = True
        End If
        ' Imprimir
        If hayPer Then

            ' DB
            dt.Rows.Add(FR)
            ' Imprimir
            BaseGenerarAperturaCajon(dt)

        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Tests the label printer with the same five options as the display (no IP). Every branch
    ''' writes peripheral type "I" and there is no fiscal choice. lbPB is updated, and the table
    ''' goes to BaseGenerarImpresionEtiquetas with the inverse of the DIN4 label checkbox.
    ''' </summary>
    Private Sub RealizarPruebaEtiquetas()

        Me.Cursor = Cursors.WaitCursor

        Dim hayPer As Boolean = False
        Dim FR As System.Data.DataRow
        Dim dt = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvPerifericos WHERE 1<>1", False, True)
        ' Nueva fila
        FR = dt.NewRow
        If RDEPuertoCOM.Checked AndAlso cbCOME.Text <> "" Then

            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "S"
            FR("NombreWin") = ""
            FR("NumeroDePuerto") = Mid(cbCOME.Text, 4)

            FR("Velocidad") = cbEVel.Text
            FR("Paridad") = cbEParidad.Text
            FR("BitsDatos") = cbEBDatos.Text
            ' The same comma-to-dot rule applies: "1,5" stop bits are stored as "1.5".
            FR("BitsStop") = Replace(cbEBitsP.Text, ",", ".")
            FR("FlowControl") = Mid(cbECF.Text, 1, 3)
            FR("Activo") = 1
            FR("IdCharset") = cbECharset.Text
            FR("IdCodigoDeControl") = cbECC.Text
            hayPer = True
        ElseIf RDEPuertoDriver.Checked AndAlso cbDriverE.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "W"
            FR("NombreWin") = cbDriverE.Text
            FR("Activo") = 1
            FR("IdCharset") = cbECharset.Text
            FR("IdCodigoDeControl") = cbECC.Text
            hayPer = True
        ElseIf RDEPuertoOPOS.Checked AndAlso txEOPOS.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "O"
            FR("NombreWin") = txEOPOS.Text
            FR("Activo") = 1
            FR("IdCharset") = cbECharset.Text
            FR("IdCodigoDeControl") = cbECC.Text
            hayPer = True
        ElseIf RDEPuertoLPT.Checked AndAlso cbLPTE.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "P"
            FR("NumeroDePuerto") = cbLPTE.Text
            FR("Activo") = 1
            FR("IdCharset") = cbECharset.Text
            FR("IdCodigoDeControl") = cbECC.Text
            hayPer = True
        ElseIf RDEPuertoX.Checked AndAlso txEDLL.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "X"
            FR("NombreWin") = txEDLL.Text.ToUpper
            FR("Activo") = 1
            FR("IdCharset") = cbECharset.Text
            FR("IdCodigoDeControl") = cbECC.Text
            hayPer = True
        End If
        ' Imprimir
        If hayPer Then

            ' Informar
            lbPB.Text = FR("TipoPuerto") & " - " & IIf(FR("TipoPuerto") = "S", FR("NumeroDePuerto"), FR("NombreWin"))
            ' DB
            dt.Rows.Add(FR)
            ' Imprimir
            BaseGenerarImpresionEtiquetas(Not ckDIN4Etiq.Checked, dt)

        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Tests the fourth printer with the same five options as the label test, also without IP or a
    ''' fiscal choice. The row is shown in lbPB and sent through BaseGenerarImpresion, the routine
    ''' the ticket test uses, with the inverse of the DIN4 Print4 checkbox.
    ''' </summary>
    Private Sub RealizarPruebaPrint4()

        Me.Cursor = Cursors.WaitCursor

        Dim hayPer As Boolean = False
        Dim FR As System.Data.DataRow
        Dim dt = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvPerifericos WHERE 1<>1", False, True)
        ' Nueva fila
        FR = dt.NewRow
        If RDPrint4PuertoCOM.Checked AndAlso cbCOMPrint4.Text <> "" Then

            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "S"
            FR("NombreWin") = ""
            ' The serial port number comes from the fourth character on, so "COM4" gives "4".
            FR("NumeroDePuerto") = Mid(cbCOMPrint4.Text, 4)

            FR("Velocidad") = cbPrint4Vel.Text
            FR("Paridad") = cbPrint4Paridad.Text
            FR("BitsDatos") = cbPrint4BDatos.Text
            FR("BitsStop") = Replace(cbPrint4BitsP.Text, ",", ".")
            FR("FlowControl") = Mid(cbPrint4CF.Text, 1, 3)
            FR("Activo") = 1
            FR("IdCharset") = cbPrint4Charset.Text
            FR("IdCodigoDeControl") = cbPrint4CC.Text
            hayPer = True
        ElseIf RDPrint4PuertoDriver.Checked AndAlso cbDriverPrint4.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "W"
            FR("NombreWin") = cbDriverPrint4.Text
            FR("Activo") = 1
            FR("IdCharset") = cbPrint4Charset.Text
            FR("IdCodigoDeControl") = cbPrint4CC.Text
            hayPer = True
        ElseIf RDPrint4PuertoOPOS.Checked AndAlso txPrint4OPOS.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "O"
            FR("NombreWin") = txPrint4OPOS.Text
            FR("Activo") = 1
            FR("IdCharset") = cbPrint4Charset.Text
            FR("IdCodigoDeControl") = cbPrint4CC.Text
            hayPer = True
        ElseIf RDPrint4PuertoLPT.Checked AndAlso cbLPTPrint4.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "P"
            FR("NumeroDePuerto") = cbLPTPrint4.Text
            FR("Activo") = 1
            FR("IdCharset") = cbPrint4Charset.Text
            FR("IdCodigoDeControl") = cbPrint4CC.Text
            hayPer = True
        ElseIf RDPrint4PuertoX.Checked AndAlso txPrint4DLL.Text <> "" Then
            FR("TipoPeriferico") = "I"
            FR("TipoPuerto") = "X"
            ' As in the other DLL branches, NombreWin receives the upper-cased DLL name.
            FR("NombreWin") = txPrint4DLL.Text.ToUpper
            FR("Activo") = 1
            FR("IdCharset") = cbPrint4Charset.Text
            FR("IdCodigoDeControl") = cbPrint4CC.Text
            hayPer = True
        End If
        ' Imprimir
        If hayPer Then

            ' Informar
            lbPB.Text = FR("TipoPuerto") & " - " & IIf(FR("TipoPuerto") = "S", FR("NumeroDePuerto"), FR("NombreWin"))
            ' DB
            dt.Rows.Add(FR)
            ' Imprimir
            BaseGenerarImpresion(Not ckDIN4Print4.Checked, dt)

        End If

        ' The cursor is restored on every normal exit, including when no option qualified.
        Me.Cursor = Cursors.Default
    End Sub
#End Region

End Class
