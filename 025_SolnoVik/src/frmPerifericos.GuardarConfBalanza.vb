' Saves the scale settings chosen on this form into TPVPerifericos for the current store and till,
' then reports success or failure in a message box. GuardarConfBalanza first reads any existing
' row with periferico number 5 for that store and till; a missing or empty result leads to an
' INSERT, otherwise to an UPDATE of that row. The checked port option decides which controls feed
' the statement and which TipoPuerto letter is written. Numeric and free values pass through
' NumeroSQL, which gives a bare number, NULL or a quoted Unicode string, while names and paths
' have single quotes doubled inline.
Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Guardar Configuracion Balanza "

    ''' <summary>
    ''' Builds one SQL statement from the form and runs it only at the end. If no option is checked,
    ''' or the checked option's required text is blank, the statement stays empty, so nothing is
    ''' written and the failure message appears. The wait cursor is set first and restored before
    ''' the message box in both outcomes.
    ''' </summary>
    Private Sub GuardarConfBalanza()
        Dim sSQL As String = ""
        Dim DtBalanza As DataTable

        Me.Cursor = Cursors.WaitCursor
        ' The lookup uses the same store, till and periferico number as the WHERE clause of every
        ' UPDATE below, so an UPDATE always targets the row found here.
        sSQL = "SELECT * FROM TPVPerifericos WHERE NumeroDePeriferico=5 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
        DtBalanza = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        sSQL = ""


        ' A blank name is replaced by the translated default before any statement is built, so
        ' NombrePeriferico is never written empty.
        If Me.txNomB.Text = "" Then Me.txNomB.Text = Aplicacion.CadenaTraducida("Generico", "Balanza")

        ' Options are tried in the order COM, driver, OPOS, LPT, X. The driver option is the only
        ' one saved without checking a text value.
        If Me.RDBPuertoCOM.Checked AndAlso Me.cbCOMB.Text <> "" Then
            'GUARDAMOS PUERTO COM 
            If DtBalanza Is Nothing OrElse DtBalanza.Rows.Count = 0 Then
                ' Mid(...,4) drops the first three characters of the port text, so "COM3" gives 3
                ' and "COM12" gives 12. BitsStop has commas turned into points first: "1,5"
                ' becomes "1.5", which NumeroSQL returns bare instead of as N'1,5'. FlowControl
                ' keeps only the first three characters of its combo text.
                sSQL = "INSERT INTO TPVPerifericos " & _
                       " (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,NumeroDePuerto," & _
                        " Velocidad,Paridad,BitsDatos,BitsStop,FlowControl,Activo,IdCharset,IdCodigoDeControl,NombreWin,FechaUltimaModificacion)" & _
                       " VALUES(" & Aplicacion.intNumeroDeTienda & "," & _
                                  Aplicacion.intNumeroDeCaja & ",5,N'" & _
                                  Replace(Me.txNomB.Text, "'", "''") & "','B','S'," & _
                                  NumeroSQL(Mid(Me.cbCOMB.Text, 4)) & "," & NumeroSQL(Me.cbBVel.Text) & ",'" & _
                                  Replace(Me.cbBParidad.Text, "'", "''") & "'," & _
                                  NumeroSQL(Me.cbBBDatos.Text) & "," & _
                                  NumeroSQL(Replace(Me.cbBBitsP.Text, ",", ".")) & ",'" & _
                                  Replace(Mid(Me.cbBCF.Text, 1, 3), "'", "''") & "'," & _
                                  "1," & NumeroSQL(Me.cbBCharset.Text) & "," & _
                                  NumeroSQL(Me.cbBCC.Text) & ",'" & _
                                  Replace(Me.cbModelo.Text, "'", "''") & "',CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                ' Sets the same serial columns as the INSERT, but not TipoPeriferico or Activo,
                ' which keep their stored values.
                sSQL = "UPDATE TPVPerifericos " & _
                       " SET NombrePeriferico = N'" & Replace(Me.txNomB.Text, "'", "''") & "',TipoPuerto ='S',NumeroDePuerto=" & NumeroSQL(Mid(Me.cbCOMB.Text, 4)) & "," & _
                       "Velocidad = " & NumeroSQL(Me.cbBVel.Text) & ",Paridad ='" & Replace(Me.cbBParidad.Text, "'", "''") & "',BitsDatos = " & NumeroSQL(Me.cbBBDatos.Text) & "," & _
                       "BitsStop = " & NumeroSQL(Replace(Me.cbBBitsP.Text, ",", ".")) & ",FlowControl = '" & Replace(Mid(Me.cbBCF.Text, 1, 3), "'", "''") & "',IdCharset = " & NumeroSQL(Me.cbBCharset.Text) & "," & _
                       "IdCodigoDeControl = " & NumeroSQL(Me.cbBCC.Text) & ",NombreWin = '" & Replace(Me.cbModelo.Text, "'", "''") & "'"
                ' The timestamp text is built day first to match CONVERT style 103, which SQL
                ' Server reads as day/month/year.
                sSQL &= ",FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=5"
            End If

        ElseIf Me.RDBPuertoDriver.Checked Then
            If DtBalanza Is Nothing OrElse DtBalanza.Rows.Count = 0 Then
                ' Driver, OPOS and X rows share this column list. NombreWin holds the model name
                ' here, the OPOS text in the OPOS branch and the DLL text in the X branch. Port
                ' number and serial columns are not written.
                sSQL = "INSERT INTO TPVPerifericos " & _
                       " (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto," & _
                        " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)" & _
                       " VALUES(" & Aplicacion.intNumeroDeTienda & "," & _
                                  Aplicacion.intNumeroDeCaja & ",5,N'" & _
                                  Replace(Me.txNomB.Text, "'", "''") & "','B','W',N'" & _
                                  Replace(Me.cbModelo.Text, "'", "''") & "'," & _
                                  "1," & NumeroSQL(Me.cbBCharset.Text) & "," & _
                                  NumeroSQL(Me.cbBCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                ' Columns such as NumeroDePuerto or Velocidad are not touched, so values saved
                ' earlier under another port type stay in the row.
                sSQL = "UPDATE TPVPerifericos " & _
                        "  SET NombrePeriferico = N'" & Replace(Me.txNomB.Text, "'", "''") & "',TipoPuerto ='W',NombreWin =N'" & Replace(Me.cbModelo.Text, "'", "''") & "'," & _
                        "IdCharset = " & NumeroSQL(Me.cbBCharset.Text) & ",IdCodigoDeControl = " & NumeroSQL(Me.cbBCC.Text)

                sSQL &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=5"
            End If
        ElseIf Me.RDBPuertoOPOS.Checked AndAlso Me.txBOPOS.Text <> "" Then
            'GUARDAMOS NUMERO RUTA DEL FICHERO DLL DEL BALANZA CONCRETA 
            If DtBalanza Is Nothing OrElse DtBalanza.Rows.Count = 0 Then
                sSQL = "INSERT INTO TPVPerifericos " & _
                       " (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto," & _
                        " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)" & _
                       " VALUES(" & Aplicacion.intNumeroDeTienda & "," & _
                                  Aplicacion.intNumeroDeCaja & ",5,N'" & _
                                  Replace(Me.txNomB.Text, "'", "''") & "','B','O',N'" & _
                                  Replace(Me.txBOPOS.Text, "'", "''") & "'," & _
                                  "1," & NumeroSQL(Me.cbBCharset.Text) & "," & _
                                  NumeroSQL(Me.cbBCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"

            Else
                ' NombreWin is rebuilt from the OPOS text box, so switching to this option
                ' replaces the model name or path stored before.
                sSQL = "UPDATE TPVPerifericos " & _
                       "  SET NombrePeriferico = N'" & Replace(Me.txNomB.Text, "'", "''") & "',TipoPuerto ='O',NombreWin = N'" & Replace(Me.txBOPOS.Text, "'", "''") & "'," & _
                       "IdCharset = " & NumeroSQL(Me.cbBCharset.Text) & ",IdCodigoDeControl = " & NumeroSQL(Me.cbBCC.Text)

                sSQL &= ",FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=5"
            End If

        ElseIf Me.RDBPuertoLPT.Checked AndAlso Me.cbLPTB.Text <> "" Then
            'GUARDAMOS PUERTO LPT 
            If DtBalanza Is Nothing OrElse DtBalanza.Rows.Count = 0 Then
                ' Mid(...,4) keeps the printer-port text from its fourth character on before it
                ' goes through NumeroSQL.
                sSQL = "INSERT INTO TPVPerifericos " & _
                       " (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto," & _
                        " NumeroDePuerto,Activo,IdCharset,IdCodigoDeControl,NombreWin,FechaUltimaModificacion)" & _
                       " VALUES(" & Aplicacion.intNumeroDeTienda & "," & _
                                  Aplicacion.intNumeroDeCaja & ",5,N'" & _
                                  Replace(Me.txNomB.Text, "'", "''") & "','B','P'," & _
                                  NumeroSQL(Mid(Me.cbLPTB.Text, 4)) & "," & _
                                  "1," & NumeroSQL(Me.cbBCharset.Text) & "," & _
                                  NumeroSQL(Me.cbBCC.Text) & ",'" & _
                                  Replace(Me.cbModelo.Text, "'", "''") & "',CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"

            Else
                ' Only name, port type, port number, charset and control code change here.
                ' NombreWin keeps whatever was stored before, although the LPT INSERT writes the
                ' model name into it.
                sSQL = "UPDATE TPVPerifericos " & _
                       "  SET NombrePeriferico = N'" & Replace(Me.txNomB.Text, "'", "''") & "',TipoPuerto ='P',NumeroDePuerto = " & NumeroSQL(Mid(Me.cbLPTB.Text, 4)) & "," & _
                       "IdCharset = " & NumeroSQL(Me.cbBCharset.Text) & ",IdCodigoDeControl = " & NumeroSQL(Me.cbBCC.Text)

                sSQL &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=5"
            End If

        ElseIf Me.RDBPuertoX.Checked AndAlso Me.txBDLL.Text <> "" Then
            'GUARDAMOS NUMERO RUTA DEL FICHERO DLL DEL BALANZA CONCRETA 

            If DtBalanza Is Nothing OrElse DtBalanza.Rows.Count = 0 Then
                sSQL = "INSERT INTO TPVPerifericos " & _
                       " (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto," & _
                        " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)" & _
                       " VALUES(" & Aplicacion.intNumeroDeTienda & "," & _
                                  Aplicacion.intNumeroDeCaja & ",5,N'" & _
                                  Replace(Me.txNomB.Text, "'", "''") & "','B','X',N'" & _
                                  Replace(Me.txBDLL.Text, "'", "''") & "'," & _
                                  "1," & NumeroSQL(Me.cbBCharset.Text) & "," & _
                                  NumeroSQL(Me.cbBCC.Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"

            Else
                sSQL = "UPDATE TPVPerifericos " & _
                       "  SET NombrePeriferico = N'" & Replace(Me.txNomB.Text, "'", "''") & "',TipoPuerto ='X',NombreWin = N'" & Replace(Me.txBDLL.Text, "'", "''") & "'," & _
                       "IdCharset = " & NumeroSQL(Me.cbBCharset.Text) & ",IdCodigoDeControl = " & NumeroSQL(Me.cbBCC.Text)

                sSQL &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=5"
            End If


            ' InStr with CompareMethod.Text matches regardless of case, so a path containing
            ' "balanza.exe" also qualifies. This extra UPDATE runs at once, before the main
            ' statement is executed further down. It uses the same control code id that the
            ' periferico row stores.
            If InStr(1, Me.txBDLL.Text, ".EXE", CompareMethod.Text) > 0 Then
                VGSQL.ExecuteSQLScalar("UPDATE TPVPerifericosCodigosDeControl SET ValorHexPeriferico='" & Replace(Me.txBDLL.Text, "'", "''") & "' WHERE IdCodigoDeControl=" & NumeroSQL(Me.cbBCC.Text) & " AND Macro='(#CDRAWER)'", True)
            End If
        End If

        Dim sMensaje As String
        Dim nTipo As MessageBoxIcon

        ' An empty sSQL means no option branch produced a statement.
        If sSQL <> "" Then
            VGSQL.ExecuteSQL(sSQL, False, True)
            Me.Cursor = Cursors.Default : sMensaje = Aplicacion.CadenaTraducida("Generico", "GrabacionOK") : nTipo = MessageBoxIcon.None
        Else
            sMensaje = Aplicacion.CadenaTraducida("Generico", "GrabacionKO") : nTipo = MessageBoxIcon.Error
        End If

        Me.Cursor = Cursors.Default
        MessageBox.Show(sMensaje, Me.Text, MessageBoxButtons.OK, nTipo)
    End Sub

    ''' <summary>
    ''' Builds a SQL literal from combo or text values. Blank input comes back as NULL. Text that
    ''' parses with the invariant culture, allowing only a leading sign and a decimal point, goes
    ''' back bare: "9600" stays 9600 and "-1.5" stays -1.5. Anything else becomes a quoted Unicode
    ''' string with quotes doubled. For example, "1,5" gives N'1,5' and "O'K" gives N'O''K'.
    ''' </summary>
    Private Function NumeroSQL(ByVal sValor As String) As String
        Dim dValor As Decimal
        ' Whitespace-only text also counts as blank, so "  " yields NULL.
        If String.IsNullOrWhiteSpace(sValor) Then Return "NULL"
        ' Leading or trailing whitespace, thousands separators and exponents are not allowed, so "
        ' 9600" or "1,000" fall through to the quoted form. On success the original text is
        ' returned rather than dValor, so "007" reaches SQL as 007.
        If Decimal.TryParse(sValor, System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, dValor) Then
            Return sValor
        End If
        Return "N'" & Replace(sValor, "'", "''") & "'"
    End Function

#End Region

End Class
