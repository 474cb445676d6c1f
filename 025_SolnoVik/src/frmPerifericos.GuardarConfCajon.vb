' Saves the settings of peripheral number 4 for the current store and till into TPVPerifericos,
' and the drawer sequence for the (#CDRAWER) macro into TPVPerifericosCodigosDeControl.
' GuardarConfCajon first reads any existing row. It then builds at most one INSERT or UPDATE,
' taken from the first connection radio button that is checked and has a non-empty value, and runs
' it. ValorNumericoSQL turns each form value into a SQL literal for that statement. The result is
' shown in a translated message box.
Imports System.Windows.Forms
Imports System.Globalization
Imports VgCommon.Data
Imports VgCommon.Companias
Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Graba la configuracion del cajon portamonedas
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GuardarConfCajon()
        Dim instruc As String = ""
        Dim DtPerifericos As DataTable
        Dim TipoMensaje As MessageBoxIcon
        Dim Msg As String
        ' Set only when the X connection points at an .EXE. The path is then stored as the drawer
        ' sequence, and the step after the main save must not overwrite it.
        Dim RutaEjecutable As Boolean = False
        Cursor = Cursors.WaitCursor

        ' Looks up the existing row for this store and till. Its presence alone decides between
        ' INSERT and UPDATE in every branch below.
        instruc = "SELECT * FROM TPVPerifericos " & _
            "WHERE NumeroDePeriferico=4" & _
            " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
            " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
        DtPerifericos = VGSQL.ExecuteSQL2DT(instruc, False, True)
        ' Reset so that an empty statement later means no branch matched. That case ends in the
        ' failure message.
        instruc = ""

        ' An empty name gets the translated default. It is written back into the text box, so the
        ' user sees the value that gets stored.
        If txNomC.Text = "" Then
            txNomC.Text = Aplicacion.CadenaTraducida("Generico", "Cajon")
        End If
        ' The branches are tested in this order, and the first checked option with a value wins.
        ' If the checked option has an empty value, nothing is saved.
        If (RDCPuertoCOM.Checked AndAlso Not cbCOMC.Text = "") Then
            ' A Nothing result from the lookup is treated like an empty table, so a failed read
            ' leads to an INSERT.
            If (DtPerifericos Is Nothing OrElse DtPerifericos.Rows.Count = 0) Then
                instruc = "INSERT INTO TPVPerifericos " & _
                 " (NumeroDeTienda," & _
                 "NumeroDeCaja," & _
                 "NumeroDePeriferico," & _
                 "NombrePeriferico," & _
                 "TipoPeriferico," & _
                 "TipoPuerto," & _
                 "NumeroDePuerto," & _
                 " Velocidad," & _
                 "Paridad," & _
                 "BitsDatos," & _
                 "BitsStop," & _
                 "FlowControl," & _
                 "Activo," & _
                 "IdCharset," & _
                 "IdCodigoDeControl," & _
                 "FechaUltimaModificacion)" & _
                " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",4,N'" & Replace(txNomC.Text, "'", "''") & "','C','S',"

                ' Mid from position 4 drops the first three characters, so a text like "COM3"
                ' stores port 3. Commas in the stop bits become dots: "1,5" becomes "1.5", which
                ' parses with the invariant culture and is emitted unquoted. Only the first three
                ' characters of the flow-control text are stored.
                instruc &= ValorNumericoSQL(Mid(cbCOMC.Text, 4)) & "," & ValorNumericoSQL(cbCVel.Text) & ",'" & Replace(cbCParidad.Text, "'", "''") & "'," & ValorNumericoSQL(cbCBDatos.Text) & "," & ValorNumericoSQL(Replace(cbCBitsP.Text, ",", ".")) & ",'" & Replace(Mid(cbCCF.Text, 1, 3), "'", "''") & "',"
                ' New rows are always created active (Activo = 1). The UPDATE branches never touch
                ' Activo or TipoPeriferico, so an existing row keeps those values. Style 103 in
                ' CONVERT reads the date text as day/month/year.
                instruc &= "1," & ValorNumericoSQL(cbCCharset.Text) & "," & ValorNumericoSQL(cbCCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else

                ' The serial UPDATE rewrites the port settings but leaves NombreWin as it was.
                ' Likewise, the driver, OPOS, X and IP branches leave NumeroDePuerto and the
                ' serial columns untouched.
                instruc = "UPDATE TPVPerifericos " & _
                 " SET " & _
                 "NombrePeriferico = N'" & Replace(txNomC.Text, "'", "''") & "'," & _
                 "TipoPuerto ='S'," & _
                 "NumeroDePuerto=" & ValorNumericoSQL(Mid(cbCOMC.Text, 4)) & "," & _
                 "Velocidad = " & ValorNumericoSQL(cbCVel.Text) & "," & _
                 "Paridad ='" & Replace(cbCParidad.Text, "'", "''") & "'," & _
                 "BitsDatos = " & ValorNumericoSQL(cbCBDatos.Text) & "," & _
                 "BitsStop = " & ValorNumericoSQL(Replace(cbCBitsP.Text, ",", ".")) & "," & _
                 "FlowControl = '" & Replace(Mid(cbCCF.Text, 1, 3), "'", "''") & "'," & _
                 "IdCharset = " & ValorNumericoSQL(cbCCharset.Text) & "," & _
                  "IdCodigoDeControl = " & ValorNumericoSQL(cbCCC.Text) & "," & _
                 "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)" & _
                 " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                 " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=4"

            End If

        ElseIf (RDCPuertoDriver.Checked AndAlso Not cbDriverC.Text = "") Then
            ' Driver connection: the chosen Windows driver name goes into NombreWin with
            ' TipoPuerto 'W'. There is no port number.
            If (DtPerifericos Is Nothing OrElse DtPerifericos.Rows.Count = 0) Then
                instruc = "INSERT INTO TPVPerifericos " & _
                 " (NumeroDeTienda," & _
                 "NumeroDeCaja," & _
                 "NumeroDePeriferico," & _
                 "NombrePeriferico," & _
                 "TipoPeriferico," & _
                 "TipoPuerto," & _
                 " NombreWin," & _
                 "Activo," & _
                 "IdCharset," & _
                 "IdCodigoDeControl," & _
                 "FechaUltimaModificacion)" & _
                 " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",4,N'" & Replace(txNomC.Text, "'", "''") & "','C','W',N'"
                ' The name is Unicode-quoted (N'...') with single quotes doubled, like the
                ' peripheral name.
                instruc &= Replace(cbDriverC.Text, "'", "''") & "',"
                instruc &= "1," & ValorNumericoSQL(cbCCharset.Text) & "," & ValorNumericoSQL(cbCCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else

                instruc = "UPDATE TPVPerifericos  " & _
                 " SET " & _
                 "NombrePeriferico = N'" & Replace(txNomC.Text, "'", "''") & "'," & _
                 "TipoPuerto ='W'," & _
                "NombreWin = N'" & Replace(cbDriverC.Text, "'", "''") & "'," & _
                "IdCharset = " & ValorNumericoSQL(cbCCharset.Text) & "," & _
                "IdCodigoDeControl = " & ValorNumericoSQL(cbCCC.Text) & "," & _
                "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)" & _
                 " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                 " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=4"

            End If

        ElseIf (RDCPuertoOPOS.Checked AndAlso Not txCOPOS.Text = "") Then
            ' OPOS connection: the same columns as the driver branch, but TipoPuerto is 'O' and
            ' NombreWin holds the text typed in txCOPOS.
            If (DtPerifericos Is Nothing OrElse DtPerifericos.Rows.Count = 0) Then
                instruc = "INSERT INTO TPVPerifericos " & _
                 " (NumeroDeTienda," & _
                 "NumeroDeCaja," & _
                 "NumeroDePeriferico," & _
                 "NombrePeriferico," & _
                 "TipoPeriferico," & _
                 "TipoPuerto," & _
                 " NombreWin," & _
                 "Activo," & _
                 "IdCharset," & _
                 "IdCodigoDeControl," & _
                 "FechaUltimaModificacion)" & _
                 " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",4,N'" & Replace(txNomC.Text, "'", "''") & "','C','O',N'"
                instruc &= Replace(txCOPOS.Text, "'", "''") & "',"
                instruc &= "1," & ValorNumericoSQL(cbCCharset.Text) & "," & ValorNumericoSQL(cbCCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else

                instruc = "UPDATE TPVPerifericos  " & _
                 " SET " & _
                 "NombrePeriferico = N'" & Replace(txNomC.Text, "'", "''") & "'," & _
                 "TipoPuerto ='O'," & _
                "NombreWin = N'" & Replace(txCOPOS.Text, "'", "''") & "'," & _
                "IdCharset = " & ValorNumericoSQL(cbCCharset.Text) & "," & _
                "IdCodigoDeControl = " & ValorNumericoSQL(cbCCC.Text) & "," & _
                "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)" & _
                 " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                 " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=4"

            End If

        ElseIf (RDCPuertoLPT.Checked AndAlso Not cbLPTC.Text = "") Then
            ' Parallel connection: TipoPuerto is 'P', and the port number is taken from the combo
            ' text after its first three characters.
            If (DtPerifericos Is Nothing OrElse DtPerifericos.Rows.Count = 0) Then
                instruc = "INSERT INTO TPVPerifericos " & _
                 " (NumeroDeTienda," & _
                 "NumeroDeCaja," & _
                 "NumeroDePeriferico," & _
                 "NombrePeriferico," & _
                 "TipoPeriferico," & _
                 "TipoPuerto," & _
                 " NumeroDePuerto," & _
                 "Activo," & _
                 "IdCharset," & _
                 "IdCodigoDeControl," & _
                 "FechaUltimaModificacion)" & _
                 " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",4,N'" & Replace(txNomC.Text, "'", "''") & "','C','P',"
                instruc &= ValorNumericoSQL(Mid(cbLPTC.Text, 4)) & ","
                instruc &= "1," & ValorNumericoSQL(cbCCharset.Text) & "," & ValorNumericoSQL(cbCCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else

                instruc = "UPDATE TPVPerifericos  " & _
                 " SET " & _
                 "NombrePeriferico = N'" & Replace(txNomC.Text, "'", "''") & "'," & _
                 "TipoPuerto ='P'," & _
                "NumeroDePuerto = " & ValorNumericoSQL(Mid(cbLPTC.Text, 4)) & "," & _
                "IdCharset = " & ValorNumericoSQL(cbCCharset.Text) & "," & _
                 "IdCodigoDeControl = " & ValorNumericoSQL(cbCCC.Text) & "," & _
                "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)" & _
                 " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                 " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=4"

            End If
        ElseIf (RDCPuertoX.Checked AndAlso txCDLL.Text <> "") Then
            ' X connection: TipoPuerto is 'X', and the text of txCDLL is stored in NombreWin.
            If (DtPerifericos Is Nothing OrElse DtPerifericos.Rows.Count = 0) Then
                instruc = "INSERT INTO TPVPerifericos " & _
                 " (NumeroDeTienda," & _
                 "NumeroDeCaja," & _
                 "NumeroDePeriferico," & _
                 "NombrePeriferico," & _
                 "TipoPeriferico," & _
                 "TipoPuerto," & _
                 " NombreWin," & _
                 "Activo," & _
                 "IdCharset," & _
                 "IdCodigoDeControl," & _
                 "FechaUltimaModificacion)" & _
                 " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",4,N'" & Replace(txNomC.Text, "'", "''") & "','C','X',N'"
                instruc &= Replace(txCDLL.Text, "'", "''") & "',"
                instruc &= "1," & ValorNumericoSQL(cbCCharset.Text) & "," & ValorNumericoSQL(cbCCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                instruc = "UPDATE TPVPerifericos  " & _
                 " SET " & _
                 "NombrePeriferico = N'" & Replace(txNomC.Text, "'", "''") & "'," & _
                 "TipoPuerto ='X'," & _
                "NombreWin = N'" & Replace(txCDLL.Text, "'", "''") & "'," & _
                "IdCharset = " & ValorNumericoSQL(cbCCharset.Text) & "," & _
                "IdCodigoDeControl = " & ValorNumericoSQL(cbCCC.Text) & "," & _
                "FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)" & _
                 " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                 " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=4"

            End If
            ' InStr with CompareMethod.Text ignores case, so ".exe" anywhere in the text matches.
            ' Such a path is written as the sequence of the (#CDRAWER) control code chosen in
            ' cbCCC. This write runs before, and apart from, the main statement.
            If InStr(1, txCDLL.Text, ".EXE", CompareMethod.Text) > 0 Then
                VGSQL.ExecuteSQLScalar("UPDATE TPVPerifericosCodigosDeControl SET ValorHexPeriferico='" & Replace(txCDLL.Text, "'", "''") & "' WHERE IdCodigoDeControl=" & ValorNumericoSQL(cbCCC.Text) & " AND Macro='(#CDRAWER)'", True)
                RutaEjecutable = True
            End If
        ElseIf (RDCPuertoIP.Checked AndAlso txCIP.Text <> "") Then
            ' IP connection: TipoPuerto is 'I', and the text of txCIP is stored in NombreWin.
            If (DtPerifericos Is Nothing OrElse DtPerifericos.Rows.Count = 0) Then
                instruc = "INSERT INTO TPVPerifericos " & _
                 " (NumeroDeTienda," & _
                 "NumeroDeCaja," & _
                 "NumeroDePeriferico," & _
                 "NombrePeriferico," & _
                 "TipoPeriferico," & _
                 "TipoPuerto," & _
                 " NombreWin," & _
                 "Activo," & _
                 "IdCharset," & _
                 "IdCodigoDeControl," & _
                 "FechaUltimaModificacion)" & _
                 " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",4,N'" & Replace(txNomC.Text, "'", "''") & "','C','I',N'"
                instruc &= Replace(txCIP.Text, "'", "''") & "',"
                instruc &= "1," & ValorNumericoSQL(cbCCharset.Text) & "," & ValorNumericoSQL(cbCCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                instruc = "UPDATE TPVPerifericos  " & _
                 " SET " & _
                 "NombrePeriferico = N'" & Replace(txNomC.Text, "'", "''") & "'," & _
                 "TipoPuerto ='I'," & _
                "NombreWin = N'" & Replace(txCIP.Text, "'", "''") & "'," & _
                "IdCharset = " & ValorNumericoSQL(cbCCharset.Text) & "," & _
                "IdCodigoDeControl = " & ValorNumericoSQL(cbCCC.Text) & "," & _
                "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)" & _
                 " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
                 " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=4"

            End If
        End If

        ' An empty statement means no option was both checked and filled in. Nothing is written,
        ' and the error message is shown.
        If instruc <> "" Then
            VGSQL.ExecuteSQL(instruc, False, True)

            ' An empty sequence falls back to the first list entry. This needs cbSecuenciaCajon to
            ' hold at least one item.
            If Me.cbSecuenciaCajon.Text = "" Then Me.cbSecuenciaCajon.SelectedIndex = 0
            ' Skipped when the .EXE path was stored. Otherwise the combo text would replace it in
            ' the same (#CDRAWER) row.
            If Not RutaEjecutable Then
                instruc = "UPDATE TPVPerifericosCodigosDeControl SET ValorHexPeriferico='" & Replace(cbSecuenciaCajon.Text, "'", "''") & "',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103) WHERE IdCodigoDeControl=" & ValorNumericoSQL(cbCCC.Text) & " AND Macro='(#CDRAWER)'"
                VGSQL.ExecuteSQL(instruc, False, True)
            End If
            Cursor = Cursors.Default
            Msg = Aplicacion.CadenaTraducida("Generico", "GrabacionOK")
            TipoMensaje = MessageBoxIcon.None
        Else
            Msg = Aplicacion.CadenaTraducida("Generico", "GrabacionKO")
            TipoMensaje = MessageBoxIcon.Error
        End If
        ' Reached on both outcomes, so the wait cursor is cleared before the modal message box
        ' appears.
        Cursor = Cursors.Default
        MessageBox.Show(Msg, Me.Text, MessageBoxButtons.OK, TipoMensaje)
    End Sub

    ''' <summary>
    ''' Produces a SQL literal from form text. Text that parses as a decimal with the invariant
    ''' culture is returned exactly as given, whitespace and sign included. Anything else is wrapped
    ''' in single quotes with inner quotes doubled. Examples: " 9600" stays " 9600", "1,5" becomes
    ''' "'1,5'", and an empty string becomes "''".
    ''' </summary>
    Private Shared Function ValorNumericoSQL(ByVal valor As String) As String
        Dim numero As Decimal
        ' Only surrounding spaces, a leading sign and a decimal point are allowed. Thousands
        ' separators, exponents and currency symbols cause the quoted form.
        If Decimal.TryParse(valor, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, numero) Then
            Return valor
        End If
        Return "'" & Replace(valor, "'", "''") & "'"
    End Function
End Class
