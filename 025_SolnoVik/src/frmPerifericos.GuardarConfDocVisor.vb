' Saves the settings of two till peripherals into the TPVPerifericos table, keyed by
' intNumeroDeTienda, intNumeroDeCaja and NumeroDePeriferico: 2 for the document (comprobante)
' device and 3 for the customer display. Each save method first selects the existing row. It then
' builds one INSERT when no row is found, or one UPDATE otherwise, from the editors of the checked
' connection option. The statement runs through VGSQL.ExecuteSQL and a translated message reports
' the outcome; when no statement could be built, nothing is written and the failure message is
' shown.
Imports CynoRex.Win
Imports CynoRex.Helpers
Imports CynoRex.Win.Controls
Imports CynoRex.Win.Helpers

Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Operaciones Auxiliares "

    ''' <summary>
    ''' Saves peripheral 2 only for the Windows driver option. With any other option, or an empty
    ''' driver name, Sql stays empty and the user gets the failure message with no write.
    ''' </summary>
    Private Sub GuardarConfDoc()
        Dim Sql As String = ""
        Dim Ds As Data.DataTable
        Dim Msj As String
        Dim Ico As MessageBoxIcon
        ' The wait cursor is reset at the end on both the success and the failure path.
        Me.Cursor = Cursors.WaitCursor

        ' Peripheral number 2 together with the current shop and till identifies the single row
        ' this method edits.
        Sql = "SELECT * FROM TPVPerifericos WHERE NumeroDePeriferico=2 AND NumeroDeTienda=" & _
            intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
        ' The returned table is used only to choose between INSERT and UPDATE; a Nothing result
        ' counts the same as an empty table.
        Ds = VGSQL.ExecuteSQL2DT(Sql, False, True)
        ' Cleared so the check near the end can tell whether a write statement was built.
        Sql = ""

        ' An empty name is replaced by the translated default and written back to the text box, so
        ' the user sees the name that gets stored.
        If txNomD.Text = "" Then txNomD.Text = CadenaTraducida("Generico", "Documentos")
        ' The driver combo is read through its TextEdit base type, so the typed or selected text
        ' is what gets saved.
        If RDDPuertoDriver.Checked AndAlso CType(cbDriverDoc, DevExpress.XtraEditors.TextEdit).Text <> "" Then
            If Ds Is Nothing OrElse Ds.Rows.Count = 0 Then
                '"TipoPeriferico", 2 es Comprobante
                'es puerto Windows el tipo 'W', tiene driver especifico.
                Sql = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                Sql &= " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"

                ' Every text value has its single quotes doubled before it goes inside an N'...'
                ' literal, e.g. a name O'Neil is sent as O''Neil.
                Sql &= " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",2,N'" & _
                    Replace(txNomD.Text, "'", "''") & "','I','W',N'" & Replace(DirectCast(cbDriverDoc, DevExpress.XtraEditors.TextEdit).Text, "'", "''") & "',"
                ' New rows are stored active (Activo = 1). The timestamp is formatted day first,
                ' and CONVERT style 103 reads it in day/month/year order so the day is not taken
                ' as the month.
                Sql &= "1," & NumeroSQL(CType(cbTCharset, DevExpress.XtraEditors.TextEdit).Text) & "," & NumeroSQL(CType(cbTCC, DevExpress.XtraEditors.TextEdit).Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"

            Else
                ' The update rewrites the name, port type, driver, charset, control code and date.
                ' Activo and TipoPeriferico keep their stored values.
                Sql = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomD.Text, "'", "''") & "',TipoPuerto ='W',NombreWin = N'" & _
                    Replace(DirectCast(cbDriverDoc, DevExpress.XtraEditors.TextEdit).Text, "'", "''") & "'"
                ' Charset and control code ids come from cbTCharset and cbTCC and pass through
                ' NumeroSQL before being placed unquoted in the statement.
                Sql &= ",IdCharset = " & NumeroSQL(CType(cbTCharset, DevExpress.XtraEditors.TextEdit).Text) & ",IdCodigoDeControl = " & NumeroSQL(CType(cbTCC, DevExpress.XtraEditors.TextEdit).Text)

                Sql &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"

                ' Only the row for this shop, till and peripheral 2 is updated.
                Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=2"
            End If

        End If

        ' A non-empty Sql means the driver option was checked and had a value.
        If Sql <> "" Then
            VGSQL.ExecuteSQL(Sql, False, True)
            Me.Cursor = Cursors.Default
            Msj = CadenaTraducida("Generico", "GrabacionOK")
            Ico = MessageBoxIcon.None
            ' After a save, the document device is shown as active on the form.
            ckActivarD.Checked = True
        Else
            ' Reached when the driver option is not checked or its text is empty.
            Msj = CadenaTraducida("Generico", "GrabacionKO")
            Ico = MessageBoxIcon.Hand
        End If
        Me.Cursor = Cursors.Default
        MessageBox.Show(Msj, Me.Text, MessageBoxButtons.OK, Ico)

    End Sub

    ''' <summary>
    ''' Saves peripheral 3, the display, with one branch per connection option, tested in order:
    ''' COM, Windows driver, OPOS, LPT and DLL. The first option that is checked and has a non-empty
    ''' value builds the statement. Each branch writes TipoPeriferico 'V' and its own TipoPuerto
    ''' code ('S', 'W', 'O', 'P' or 'X'). Unlike GuardarConfDoc, this method does not touch
    ''' ckActivarD.
    ''' </summary>
    Private Sub GuardarConfVisor()
        Dim Sql As String = ""
        Dim Ds As Data.DataTable
        Dim Msj As String
        Dim Ico As MessageBoxIcon
        Me.Cursor = Cursors.WaitCursor

        ' Same existence lookup as for the document device, but for peripheral 3.
        Sql = "SELECT * FROM TPVPerifericos WHERE NumeroDePeriferico=3 AND NumeroDeTienda=" & _
            intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
        Ds = VGSQL.ExecuteSQL2DT(Sql, False, True)
        Sql = ""

        ' As for the document device, the translated default name is put in the text box before it
        ' is stored.
        If txNomV.Text = "" Then txNomV.Text = CadenaTraducida("Generico", "Visor")

        ' Serial port is the only branch that writes line settings (speed, parity, data bits, stop
        ' bits, flow control).
        If RDVPuertoCOM.Checked AndAlso CType(cbCOMV, DevExpress.XtraEditors.TextEdit).Text <> "" Then
            If Ds Is Nothing OrElse Ds.Rows.Count = 0 Then
                '"TipoPeriferico", 3 es Visorr
                Sql = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,NumeroDePuerto,"
                Sql &= " Velocidad,Paridad,BitsDatos,BitsStop,FlowControl,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"

                Sql &= " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",3,N'" & Replace(txNomV.Text, "'", "''") & "','V','S',"
                ' Mid from the fourth character drops a three-letter prefix, so an entry like
                ' COM12 stores port 12. In stop bits a comma becomes a period, so 1,5 is written
                ' as 1.5. Flow control keeps only its first three characters.
                Sql &= NumeroSQL(Mid(CType(cbCOMV, DevExpress.XtraEditors.TextEdit).Text, 4)) & "," & _
                    NumeroSQL(CType(cbVVel, DevExpress.XtraEditors.TextEdit).Text) & ",'" & _
                    Replace(CType(cbVParidad, DevExpress.XtraEditors.TextEdit).Text, "'", "''") & "'," & _
                    NumeroSQL(CType(cbVBDatos, DevExpress.XtraEditors.TextEdit).Text) & "," & _
                    NumeroSQL(Replace(CType(cbVBitsP, DevExpress.XtraEditors.TextEdit).Text, ",", ".")) & ",'" & _
                    Replace(Mid(CType(cbVCF, DevExpress.XtraEditors.TextEdit).Text, 1, 3), "'", "''") & "',"
                ' Every display branch takes its charset and control code ids from cbVCharset and
                ' cbVCC.
                Sql &= "1," & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & "," & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"


            Else

                ' This update rewrites the serial fields but leaves NombreWin as stored, so a row
                ' switched from a driver option to COM keeps its old driver name.
                Sql = "UPDATE TPVPerifericos  SET NombrePeriferico = N'" & Replace(txNomV.Text, "'", "''") & "',TipoPuerto ='S',NumeroDePuerto=" & _
                    NumeroSQL(Mid(CType(cbCOMV, DevExpress.XtraEditors.TextEdit).Text, 4)) & ","
                Sql &= "Velocidad = " & NumeroSQL(CType(cbVVel, DevExpress.XtraEditors.TextEdit).Text) & ",Paridad ='" & _
                    Replace(CType(cbVParidad, DevExpress.XtraEditors.TextEdit).Text, "'", "''") & "',BitsDatos = " & _
                    NumeroSQL(CType(cbVBDatos, DevExpress.XtraEditors.TextEdit).Text) & ","
                ' Parity and flow control go in as quoted text, while stop bits go in as a number
                ' after the comma-to-period swap.
                Sql &= "BitsStop = " & NumeroSQL(Replace(CType(cbVBitsP, DevExpress.XtraEditors.TextEdit).Text, ",", ".")) & ",FlowControl = '" & _
                    Replace(Mid(CType(cbVCF, DevExpress.XtraEditors.TextEdit).Text, 1, 3), "'", "''") & "',IdCharset = " & _
                    NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & ","
                Sql &= "IdCodigoDeControl = " & NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text)
                Sql &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=3"
            End If

        ElseIf RDVPuertoDriver.Checked AndAlso CType(cbDriverV, DevExpress.XtraEditors.TextEdit).Text <> "" Then
            ' Windows driver stores the driver name in NombreWin with TipoPuerto 'W' and no serial
            ' settings.
            If Ds Is Nothing OrElse Ds.Rows.Count = 0 Then
                '"TipoPeriferico", 3 es Visor
                'es puerto Windows el tipo 'W', tiene driver especifico.
                Sql = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                Sql &= " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"

                ' The charset and control code parts that follow match the other non-serial
                ' branches.
                Sql &= " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",3,N'" & Replace(txNomV.Text, "'", "''") & "','V','W',N'" & _
                    Replace(CType(cbDriverV, DevExpress.XtraEditors.TextEdit).Text, "'", "''") & "',"
                Sql &= "1," & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & "," & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"


            Else
                Sql = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomV.Text, "'", "''") & "',TipoPuerto ='W',NombreWin =N'" & _
                    Replace(CType(cbDriverV, DevExpress.XtraEditors.TextEdit).Text, "'", "''") & "',"
                Sql &= "IdCharset = " & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & ",IdCodigoDeControl = " & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text)
                Sql &= ",FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=3"
            End If
        ElseIf RDVPuertoOPOS.Checked AndAlso txVOPOS.Text <> "" Then
            ' OPOS also stores its device name, from txVOPOS, in NombreWin; only TipoPuerto 'O'
            ' tells it apart from a Windows driver.
            If Ds Is Nothing OrElse Ds.Rows.Count = 0 Then
                '"TipoPeriferico", 3 es Visorr
                Sql = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                Sql &= " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"

                Sql &= " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",3,N'" & Replace(txNomV.Text, "'", "''") & "','V','O',N'" & _
                    Replace(txVOPOS.Text, "'", "''") & "',"
                Sql &= "1," & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & "," & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"


            Else
                Sql = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomV.Text, "'", "''") & "',TipoPuerto ='O',NombreWin =N'" & _
                    Replace(txVOPOS.Text, "'", "''") & "',"
                Sql &= "IdCharset = " & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & ",IdCodigoDeControl = " & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text)
                Sql &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=3"
            End If

        ElseIf RDVPuertoLPT.Checked AndAlso CType(cbLPTV, DevExpress.XtraEditors.TextEdit).Text <> "" Then
            ' Parallel port stores only the port number, taken from cbLPTV after its first three
            ' characters, e.g. LPT1 gives 1.
            If Ds Is Nothing OrElse Ds.Rows.Count = 0 Then
                '"TipoPeriferico", 3 es Visor
                Sql = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                Sql &= " NumeroDePuerto,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"

                Sql &= " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",3,N'" & Replace(txNomV.Text, "'", "''") & "','V','P'," & _
                        NumeroSQL(Mid(CType(cbLPTV, DevExpress.XtraEditors.TextEdit).Text, 4)) & "," 'en el puerto paralelo LPT

                Sql &= "1," & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & "," & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"

            Else
                ' Like every update here, this sets TipoPuerto and only this option's columns.
                ' Columns of other options, Activo and TipoPeriferico keep their stored values.
                Sql = "UPDATE TPVPerifericos   SET NombrePeriferico =N'" & Replace(txNomV.Text, "'", "''") & "',TipoPuerto ='P',NumeroDePuerto = " & _
                        NumeroSQL(Mid(CType(cbLPTV, DevExpress.XtraEditors.TextEdit).Text, 4)) & ","
                Sql &= "IdCharset = " & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & ",IdCodigoDeControl = " & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text)
                Sql &= ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=3"
            End If
        ElseIf RDVPuertoX.Checked AndAlso txVDLL.Text <> "" Then
            ' The DLL option stores the txVDLL text in NombreWin with TipoPuerto 'X'.
            If Ds Is Nothing OrElse Ds.Rows.Count = 0 Then
                '"TipoPeriferico", 3 es Visorr
                Sql = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                Sql &= " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"

                Sql &= " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",3,N'" & Replace(txNomV.Text, "'", "''") & "','V','X',N'" & _
                    Replace(txVDLL.Text, "'", "''") & "',"
                Sql &= "1," & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & "," & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text) & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"


            Else
                Sql = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomV.Text, "'", "''") & "',TipoPuerto ='X',NombreWin = N'" & _
                    Replace(txVDLL.Text, "'", "''") & "',"
                Sql &= "IdCharset = " & NumeroSQL(CType(cbVCharset, DevExpress.XtraEditors.TextEdit).Text) & ",IdCodigoDeControl = " & _
                    NumeroSQL(CType(cbVCC, DevExpress.XtraEditors.TextEdit).Text)
                Sql &= ",FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=3"
            End If
        End If

        ' An empty Sql means no option was both checked and filled in, so the failure message is
        ' shown and nothing is written.
        If Sql <> "" Then
            VGSQL.ExecuteSQL(Sql, False, True)
            Me.Cursor = Cursors.Default
            Msj = CadenaTraducida("Generico", "GrabacionOK")
            Ico = MessageBoxIcon.None
        Else
            ' The Hand icon marks the failure case, while success uses no icon.
            Msj = CadenaTraducida("Generico", "GrabacionKO")
            Ico = MessageBoxIcon.Hand
        End If
        ' Restores the cursor on both paths before the modal message box opens.
        Me.Cursor = Cursors.Default
        MessageBox.Show(Msj, Me.Text, MessageBoxButtons.OK, Ico)

    End Sub



#End Region

End Class
