' Saves the receipt-printer settings from the peripherals form by building SQL text and passing it
' to ExecuteSQL, with ExecuteSQL2DT used only for one lookup. A lookup of the existing peripheral
' row decides whether each port branch builds an UPDATE or an INSERT. The peripheral row is
' written first. The layout-file and logo rows are written next, and only when a branch produced a
' statement. The eTicket flags, and optionally the SMS fields, are written last on every path.
' Store and till come from intNumeroDeTienda and intNumeroDeCaja, and every statement that targets
' a till filters on both.
Imports System.Data.SqlServerCe
Imports System.Globalization
Imports SolnoVik.Aplicacion
Imports SolnoVik.VGSQL
Imports CynoRex.Helpers
Imports SolnoVik.Idiomas
Imports SolnoVik.globals


Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Saves peripheral 1 (the receipt printer) for the current store and till. It updates the row
    ''' if one exists, otherwise inserts it. Then it stores the layout file, the logo sequence, the
    ''' e-ticket flag and, with SydeRel, the SMS settings. Only the first checked port type with a
    ''' non-empty field is saved.
    ''' </summary>
    Private Sub GuardarConfTickets()

        ' strSQL also acts as the "something to save" flag. It is emptied again before the
        ' branches, and only a branch that matched leaves it non-empty for the check further down.
        Dim strSQL As String = ""
        ' Reusable array of SQL fragments joined by String.Concat. Integer elements such as the
        ' store number become their text form when the array is built.
        Dim strTicket As String()
        Dim dtaTK As DataTable
        Dim strTexto As String
        Dim ic As MessageBoxIcon

        ' The wait cursor is reset in the success block and again at the end, so the failure path
        ' also restores it.
        Me.Cursor = Cursors.WaitCursor

        ' The row's contents are never read. The query only tells whether peripheral 1 already
        ' exists for this till.
        strSQL = "SELECT * FROM TPvPerifericos WHERE NumeroDePeriferico=1 AND NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
        ' A Nothing result is treated like an empty table, so either case leads to an INSERT.
        dtaTK = ExecuteSQL2DT(strSQL, False, True)

        strSQL = ""
        ' The translated default name is written back into the text box, so both the saved row and
        ' the form show it.
        If txNomT.Text = "" Then txNomT.Text = CadenaTraducida("Generico", "Tickets")
        ' Mid from position 4 drops a three-letter prefix: "COM3" gives "3" and "COM12" gives
        ' "12".
        If RDTPuertoCOM.Checked = True AndAlso cbCOM.Text <> "" Then
            If Not dtaTK Is Nothing AndAlso dtaTK.Rows.Count <> 0 Then
                ' Text values double single quotes and use the N prefix so Unicode names survive.
                strSQL = "UPDATE TPVPerifericos  SET NombrePeriferico = N'" & Replace(txNomT.Text, "'", "''") & "',TipoPuerto ='S',NumeroDePuerto=" & ValorNumericoSQL(Mid(cbCOM.Text, 4)) & ","
                strSQL &= "Velocidad = " & ValorNumericoSQL(cbTVel.Text) & ",Paridad ='" & Replace(cbTParidad.Text, "'", "''") & "',BitsDatos = " & ValorNumericoSQL(cbTBDatos.Text) & ","
                ' The comma is swapped for a period, so "1,5" stop bits reach ValorNumericoSQL as
                ' "1.5". FlowControl keeps only the first three characters of the combo text.
                strSQL &= "BitsStop = " & ValorNumericoSQL(Replace(cbTBitsP.Text, ",", ".")) & ",FlowControl = '" & Replace(Mid(cbTCF.Text, 1, 3), "'", "''") & "',IdCharset = " & ValorNumericoSQL(cbTCharset.Text) & ","
                strSQL &= "IdCodigoDeControl = " & ValorNumericoSQL(cbTCC.Text) & ","
                ' The dd/MM/yyyy format and CONVERT style 103 both read day before month. Changing
                ' one without the other would swap day and month or fail on days above 12.
                strSQL &= "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                ' The UPDATE leaves TipoPeriferico and Activo as they were. Only the INSERT sets
                ' them, to 'I' and 1.
                strSQL &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=1"
            Else
                strSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,NumeroDePuerto,"
                strSQL &= " Velocidad,Paridad,BitsDatos,BitsStop,FlowControl,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                ' The fragments must follow the column list in order: store, till, peripheral 1,
                ' name, 'I', 'S', port, speed, parity, data bits, stop bits, flow control, Activo,
                ' charset, control code, date.
                strTicket = {strSQL, " VALUES(", intNumeroDeTienda, ",", intNumeroDeCaja, _
                    ",1,N'", Replace(txNomT.Text, "'", "''"), "','I','S',", ValorNumericoSQL(Mid(cbCOM.Text, 4)), ",", ValorNumericoSQL(cbTVel.Text), ",'", _
                    Replace(cbTParidad.Text, "'", "''"), "',", ValorNumericoSQL(cbTBDatos.Text), ",", _
                    ValorNumericoSQL(Replace(cbTBitsP.Text, ",", ".")), ",'", Replace(Mid(cbTCF.Text, 1, 3), "'", "''"), "',", "1,", _
                    ValorNumericoSQL(cbTCharset.Text), ",", ValorNumericoSQL(cbTCC.Text), ",CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), "',103))"}
                strSQL = String.Concat(strTicket)
            End If
        ElseIf RDTPuertoDriver.Checked = True AndAlso cbDriver.Text <> "" Then
            If Not dtaTK Is Nothing AndAlso dtaTK.Rows.Count <> 0 Then
                ' The driver branch stores the Windows printer name in NombreWin with port type
                ' 'W'. Serial fields such as Velocidad are left untouched on update.
                strSQL = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomT.Text, "'", "''") & "',TipoPuerto ='W',NombreWin = N'" & Replace(cbDriver.Text, "'", "''") & "',"
                strSQL &= "IdCharset = " & ValorNumericoSQL(cbTCharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbTCC.Text)
                strSQL &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strSQL &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=1"
            Else
                strSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strSQL &= " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                strTicket = {strSQL, " VALUES(", intNumeroDeTienda, ",", intNumeroDeCaja, ",1,N'", _
                        Replace(txNomT.Text, "'", "''"), "','I','W',N'", Replace(cbDriver.Text, "'", "''"), "',", "1,", ValorNumericoSQL(cbTCharset.Text), ",", _
                        ValorNumericoSQL(cbTCC.Text), ",CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), "',103))"}
                strSQL = String.Concat(strTicket)
            End If
        ElseIf RDTPuertoOPOS.Checked = True AndAlso txTOPOS.Text <> "" Then
            If Not dtaTK Is Nothing AndAlso dtaTK.Rows.Count <> 0 Then
                ' OPOS is the only branch whose UPDATE also rewrites TipoPeriferico, choosing 'F'
                ' or 'I' from ckFiscal.
                strSQL = "UPDATE TPVPerifericos  SET NombrePeriferico = N'" & Replace(txNomT.Text, "'", "''") & "',TipoPuerto ='O',NombreWin = N'" & Replace(txTOPOS.Text, "'", "''") & "',"
                strSQL &= "IdCharset = " & ValorNumericoSQL(cbTCharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbTCC.Text) & ","
                If ckFiscal.Checked = True Then
                    strSQL &= "TipoPeriferico='F',"
                Else
                    strSQL &= "TipoPeriferico='I',"
                End If
                strSQL &= "FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strSQL &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=1"
            Else
                strSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strSQL &= " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                ' The INSERT is built in pieces because the TipoPeriferico value, inserted after
                ' the name, depends on ckFiscal.
                strTicket = {strSQL, " VALUES(", intNumeroDeTienda, ",", intNumeroDeCaja, ",1,N'", _
                        Replace(txNomT.Text, "'", "''"), "',"}
                strSQL = String.Concat(strTicket)
                If ckFiscal.Checked = True Then
                    strSQL &= "'F',"
                Else
                    strSQL &= "'I',"
                End If
                ' The OPOS device name goes into NombreWin with port type 'O'.
                strSQL &= "'O',N'" & Replace(txTOPOS.Text, "'", "''") & "',"
                strTicket = {strSQL, "1,", ValorNumericoSQL(cbTCharset.Text), ",", ValorNumericoSQL(cbTCC.Text), ",CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), "',103))"}
                strSQL = String.Concat(strTicket)
            End If

            'Guardamos si utiliza tipo de impresora fiscal
            ExecuteSQL(strSQL, False, True)
            ' TipoImpresoraFiscal is written only in the OPOS branch. The other port types leave
            ' the stored value unchanged.
            If ckFiscal.Checked = True Then
                strTicket = {"UPDATE TPVParametrosAlternativos SET Valor=1,FechaUltimaModificacion =CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), _
                "',103) WHERE NumeroDeTienda=", intNumeroDeTienda, " AND NumeroDeCaja=", intNumeroDeCaja, " AND Seccion='Ticket' AND Clave='TipoImpresoraFiscal'"}
                ' strSQL is left holding this TipoImpresoraFiscal update. It is therefore
                ' non-empty at the check below, and that update is the statement executed there.
                strSQL = String.Concat(strTicket)
            Else
                strTicket = {"UPDATE TPVParametrosAlternativos SET Valor=0,FechaUltimaModificacion =CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), _
                "',103) WHERE NumeroDeTienda=", intNumeroDeTienda, " AND NumeroDeCaja=", intNumeroDeCaja, " AND Seccion='Ticket' AND Clave='TipoImpresoraFiscal'"}
                strSQL = String.Concat(strTicket)
            End If
            ExecuteSQL(strSQL, False, True)

        ElseIf RDTPuertoLPT.Checked = True AndAlso cbLPT.Text <> "" Then
            If Not dtaTK Is Nothing AndAlso dtaTK.Rows.Count <> 0 Then
                ' Parallel ports keep only the number, so "LPT1" is stored as 1, with port type
                ' 'P'.
                strSQL = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomT.Text, "'", "''") & "',TipoPuerto ='P',NumeroDePuerto = " & ValorNumericoSQL(Mid(cbLPT.Text, 4)) & ","
                strSQL &= "IdCharset = " & ValorNumericoSQL(cbTCharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbTCC.Text)
                strSQL &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strSQL &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=1"
            Else
                strSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strSQL &= " NumeroDePuerto,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                strTicket = {strSQL, " VALUES(", intNumeroDeTienda, ",", intNumeroDeCaja, ",1,N'", _
                        Replace(txNomT.Text, "'", "''"), "','I','P',", _
                        ValorNumericoSQL(Mid(cbLPT.Text, 4)), ",", "1,", ValorNumericoSQL(cbTCharset.Text), ",", _
                        ValorNumericoSQL(cbTCC.Text), ",CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), "',103))"}
                strSQL = String.Concat(strTicket)
            End If
        ElseIf RDTPuertoX.Checked = True AndAlso txTDLL.Text <> "" Then
            If Not dtaTK Is Nothing AndAlso dtaTK.Rows.Count <> 0 Then
                ' Port type 'X' stores the text of txTDLL in NombreWin.
                strSQL = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomT.Text, "'", "''") & "',TipoPuerto ='X',NombreWin = N'" & Replace(txTDLL.Text, "'", "''") & "',"
                strSQL &= "IdCharset = " & ValorNumericoSQL(cbTCharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbTCC.Text)
                strSQL &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strSQL &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=1"
            Else
                strSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strSQL &= " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                strTicket = {strSQL, " VALUES(", intNumeroDeTienda, ",", intNumeroDeCaja, ",1,N'", _
                        Replace(txNomT.Text, "'", "''"), "','I','X',N'", Replace(txTDLL.Text, "'", "''"), "',", _
                        "1,", ValorNumericoSQL(cbTCharset.Text), ",", ValorNumericoSQL(cbTCC.Text), ",CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), "',103))"}
                strSQL = String.Concat(strTicket)
            End If
        ElseIf RDTPuertoIP.Checked = True AndAlso txTIP.Text <> "" Then
            If Not dtaTK Is Nothing AndAlso dtaTK.Rows.Count <> 0 Then
                ' The IP branch keeps the address text in NombreWin with TipoPuerto 'I'. The
                ' INSERT's second 'I' is TipoPeriferico, a different column.
                strSQL = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomT.Text, "'", "''") & "',TipoPuerto ='I',NombreWin = N'" & Replace(txTIP.Text, "'", "''") & "',"
                strSQL &= "IdCharset = " & ValorNumericoSQL(cbTCharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbTCC.Text)
                strSQL &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strSQL &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=1"
            Else
                strSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strSQL &= " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                strTicket = {strSQL, " VALUES(", intNumeroDeTienda, ",", intNumeroDeCaja, ",1,N'", _
                                            Replace(txNomT.Text, "'", "''"), "','I','I',N'", Replace(txTIP.Text, "'", "''"), "',", _
                                            "1,", ValorNumericoSQL(cbTCharset.Text), ",", ValorNumericoSQL(cbTCC.Text), ",CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), "',103))"}
                strSQL = String.Concat(strTicket)
            End If
        End If

        ' Empty means no port type was checked with its field filled, so nothing is written to the
        ' peripheral or layout tables.
        If strSQL <> "" Then
            ExecuteSQL(strSQL, False, True)

            ' The chosen layout file goes to two places. One row is for this store and till in
            ' TPVParametrosAlternativos. The other is in TPVParametros, whose WHERE has no store
            ' or till filter and so matches every row with that section and key.
            If ckDIN4Tickets.Checked = True Then
                strTicket = {"UPDATE TPVParametrosAlternativos SET Valor='Ticket.rpt',FechaUltimaModificacion =CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), _
                "',103) WHERE NumeroDeTienda=", intNumeroDeTienda, " AND NumeroDeCaja=", intNumeroDeCaja, " AND Seccion='Ticket' AND Clave='FicheroDocumento'"}
                strSQL = String.Concat(strTicket)
                ExecuteSQL(strSQL, False, True)
                ' The global TPVParametros row is updated after the till-specific one. Both get
                ' the same file name.
                strSQL = "UPDATE TPVParametros SET Valor='Ticket.rpt',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103) WHERE Seccion='Ticket' AND Clave='FicheroDocumento'"
                ExecuteSQL(strSQL, False, True)
            Else
                'Guardamos si utiliza fichero de diseño
                strTicket = {"UPDATE TPVParametrosAlternativos SET Valor='Ticket.dti',FechaUltimaModificacion = CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), _
                "',103) WHERE NumeroDeTienda=", intNumeroDeTienda, " AND NumeroDeCaja=", intNumeroDeCaja, " AND Seccion='Ticket' AND Clave='FicheroDocumento'"}
                strSQL = String.Concat(strTicket)
                ExecuteSQL(strSQL, False, True)
                strSQL = "UPDATE TPVParametros SET Valor='Ticket.dti',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103) WHERE Seccion='Ticket' AND Clave='FicheroDocumento'"
                ExecuteSQL(strSQL, False, True)
            End If

            ' An empty logo sequence falls back to the first entry of the combo before it is
            ' saved.
            If cbSecuenciaLogo.Text = "" Then cbSecuenciaLogo.SelectedIndex = 0
            ' The logo row is keyed by the control-code set chosen in cbTCC, not by till. Every
            ' peripheral that uses the same IdCodigoDeControl shares this sequence.
            strTicket = {"UPDATE TPVPerifericosCodigosDeControl SET ValorHexPeriferico='", Replace(cbSecuenciaLogo.Text, "'", "''"), "',FechaUltimaModificacion =CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), _
                "',103) WHERE IdCodigoDeControl=", ValorNumericoSQL(cbTCC.Text), " AND Macro='(#LOGO)'"}
            strSQL = String.Concat(strTicket)
            ExecuteSQL(strSQL, False, True)
            Me.Cursor = Cursors.Default

            strTexto = CadenaTraducida("Generico", "GrabacionOK")
            ic = MessageBoxIcon.None
        Else
            ' This path runs when no branch built a statement. The eTicket updates below still
            ' run.
            strTexto = CadenaTraducida("Generico", "GrabacionKO")
            ic = MessageBoxIcon.Error
        End If

        'Guardamos si deseamos que cada objetivo e el ticket tenga configurado si imprime o no el ticket
        strTicket = {"UPDATE TPVParametrosAlternativos SET Valor=", IIf(ckeTicket.Checked = True, 1, 0), ",FechaUltimaModificacion =CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), _
                "',103) WHERE NumeroDeTienda=", intNumeroDeTienda, " AND NumeroDeCaja=", intNumeroDeCaja, " AND Clave='eTicket'"}
        strSQL = String.Concat(strTicket)
        ExecuteSQL(strSQL, False, True)

        'Guardamos si deseamos que cada objetivo e el ticket tenga configurado si imprime o no el ticket
        strTicket = {"UPDATE TPVParametros SET Valor=", IIf(ckeTicket.Checked = True, 1, 0), ",FechaUltimaModificacion =CONVERT(Datetime,'", Format(Now, "dd/MM/yyyy HH:mm:ss"), _
                "',103) WHERE Clave='eTicket'"}
        strSQL = String.Concat(strTicket)
        ExecuteSQL(strSQL, False, True)

        'Guardamos la config de SMS de entrada en campos de la empresa
        If ckeTicket.Checked = True AndAlso blnSydeRel Then
            ' This UPDATE has no WHERE clause, so every row in Empresa receives these values.
            strSQL = "UPDATE Empresa SET SMSUsuario=N'" & Replace(txtUsuario.Text, "'", "''") & "',"
            ' txtSMTP feeds SMSRemite and txtPuerto feeds SMSSufijo, so the control names do not
            ' match the columns they fill.
            strSQL &= "SMSRemite=N'" & Replace(txtSMTP.Text, "'", "''") & "',"
            strSQL &= "SMSSufijo=N'" & Replace(txtPuerto.Text, "'", "''") & "',"
            strSQL &= "SMSContraseña=N'" & Replace(txtPwd.Text, "'", "''") & "'"
            ExecuteSQL(strSQL, False, True)
        End If
        ' This reset is the only one on the failure path, and it repeats the earlier reset on the
        ' success path.
        Me.Cursor = Cursors.Default

    End Sub


End Class
