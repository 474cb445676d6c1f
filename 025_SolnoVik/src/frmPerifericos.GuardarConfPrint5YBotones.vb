' Saves the settings of peripheral number 8 for the current store and till, and drives the test
' and auto-configure buttons of the ticket, label, document and display tabs. GuardarConfPrint5
' reads any existing TPvPerifericos row, builds one INSERT or UPDATE from the checked port option,
' then writes the kitchen document file name into both parameter tables. Each test button runs a
' print test and then sets a matching pair of OK/KO pictures from the answer. The auto-configure
' buttons share the PbConf progress bar and lbPB label, and they retry or loop over candidate
' ports until a test is accepted.
#Region "Imports"

Imports System.Data.SqlServerCe

Imports CynoRex.Win.Helpers
Imports CynoRex.Helpers
Imports CynoRex.Win.Controls

Imports System.Drawing.Printing
Imports System.Management
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
#End Region 'Imports

Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Private procedures and functions"

    ''' <summary>
    ''' Builds at most one SQL statement for peripheral 8 and runs it, then shows a success or error
    ''' message. The port options are checked in the order COM, Driver, OPOS, LPT, X, and the first
    ''' one that is checked and has non-empty input wins. If none qualifies, no statement is built
    ''' and the user gets the GrabacionKO error.
    ''' </summary>
    Private Sub GuardarConfPrint5()
        Dim strQuery As String = ""

        Dim msg As String
        Dim MsgIcon As MessageBoxIcon

        Me.Cursor = Cursors.WaitCursor

        strQuery = "SELECT * FROM TPvPerifericos WHERE NumeroDePeriferico=8 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
        Dim rdoPrint5 As DataTable = VGSQL.ExecuteSQL2DT(strQuery, False, True)
        ' The variable held the SELECT text, so it is cleared here; the later strQuery <> "" test
        ' then means only that a port branch built a statement.
        strQuery = ""
        ' An empty name falls back to the checkbox caption, so NombrePeriferico is never saved as
        ' an empty string.
        If txNomPrint5.Text = "" Then
            txNomPrint5.Text = ckActivarPrint5.Text
        End If
        If RDPrint5PuertoCOM.Checked AndAlso cbCOMPrint5.Text <> "" Then
            ' A null or empty result means no row exists yet, so this inserts one with Activo=1.
            ' Otherwise the code updates by store, till and peripheral 8, and that update reaches
            ' every matching row.
            If rdoPrint5 Is Nothing OrElse rdoPrint5.Rows.Count = 0 Then
                strQuery = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,NumeroDePuerto,"
                strQuery = strQuery + " Velocidad,Paridad,BitsDatos,BitsStop,FlowControl,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                ' Doubling single quotes keeps free text inside the N'...' literal; for example
                ' O'Neil becomes O''Neil.
                strQuery = strQuery & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",8,N'" & Replace(txNomPrint5.Text, "'", "''") & "','I','S',"
                ' Mid(...,4) keeps everything from the fourth character, so "COM3" gives 3. A
                ' decimal comma in the stop bits becomes a dot, so "1,5" is sent as 1.5. Only the
                ' first three characters of the flow-control text are stored. The speed, data
                ' bits, charset and control-code texts are put in unquoted, so they must hold
                ' numeric text.
                strQuery = strQuery & Mid(cbCOMPrint5.Text, 4) & "," & cbPrint5Vel.Text & ",'" & Replace(cbPrint5Paridad.Text, "'", "''") & "'," & cbPrint5BDatos.Text & "," & Replace(cbPrint5BitsP.Text, ",", ".") & ",'" & Replace(Mid(cbPrint5CF.Text, 1, 3), "'", "''") & "',"
                ' The timestamp is written day-first to match CONVERT style 103; for example 5
                ' March 14:07:09 gives '05/03/yyyy 14:07:09', which the server reads as day 5,
                ' month 3.
                strQuery = strQuery & "1," & cbPrint5Charset.Text & "," & cbPrint5CC.Text & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                ' The COM update rewrites the name, sets TipoPuerto 'S', and rewrites every serial
                ' field, charset, control code and timestamp. Activo is left as it is.
                strQuery = "UPDATE TPVPerifericos  SET NombrePeriferico = N'" & Replace(txNomPrint5.Text, "'", "''") & "',TipoPuerto ='S',"
                strQuery = strQuery + "NumeroDePuerto=" & Mid(cbCOMPrint5.Text, 4) & ","
                strQuery = strQuery + "Velocidad = " & cbPrint5Vel.Text & ",Paridad ='" & Replace(cbPrint5Paridad.Text, "'", "''") & "',BitsDatos = " & cbPrint5BDatos.Text & ","
                strQuery = strQuery + "BitsStop = " & Replace(cbPrint5BitsP.Text, ",", ".") & ",FlowControl = '" & Replace(Mid(cbPrint5CF.Text, 1, 3), "'", "''") & "',IdCharset = " & cbPrint5Charset.Text & ","
                strQuery = strQuery + "IdCodigoDeControl = " & cbPrint5CC.Text & ","
                strQuery = strQuery + "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=8"

            End If

        ElseIf RDPrint5PuertoDriver.Checked AndAlso cbDriverPrint5.Text <> "" Then
            ' The Windows-driver option stores TipoPuerto 'W' and keeps the selected driver name
            ' in NombreWin; no port number or serial fields are written.
            If rdoPrint5 Is Nothing OrElse rdoPrint5.Rows.Count = 0 Then
                strQuery = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strQuery = strQuery + " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                strQuery = strQuery & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",8,N'" & Replace(txNomPrint5.Text, "'", "''") & "','I','W',N'" & Replace(cbDriverPrint5.Text, "'", "''") & "',"
                strQuery = strQuery & "1," & cbPrint5Charset.Text & "," & cbPrint5CC.Text & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"

            Else
                strQuery = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomPrint5.Text, "'", "''") & "',TipoPuerto ='W',"
                strQuery = strQuery & "NombreWin = N'" & Replace(cbDriverPrint5.Text, "'", "''") & "',"
                strQuery = strQuery & "IdCharset = " & cbPrint5Charset.Text & ","
                strQuery = strQuery & "IdCodigoDeControl = " & cbPrint5CC.Text & ","
                strQuery = strQuery & "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=8"

            End If
        ElseIf RDPrint5PuertoOPOS.Checked AndAlso txPrint5OPOS.Text <> "" Then
            ' The OPOS option stores TipoPuerto 'O' and puts the typed OPOS text in the same
            ' NombreWin column the driver option uses.
            If rdoPrint5 Is Nothing OrElse rdoPrint5.Rows.Count = 0 Then
                strQuery = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strQuery = strQuery + " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                strQuery = strQuery & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",8,N'" & Replace(txNomPrint5.Text, "'", "''") & "','I','O',N'" & Replace(txPrint5OPOS.Text, "'", "''") & "',"
                strQuery = strQuery & "1," & cbPrint5Charset.Text & "," & cbPrint5CC.Text & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"

            Else
                strQuery = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomPrint5.Text, "'", "''") & "',TipoPuerto ='O',"
                strQuery = strQuery & "NombreWin = N'" & Replace(txPrint5OPOS.Text, "'", "''") & "',"
                strQuery = strQuery & "IdCharset = " & cbPrint5Charset.Text & ","
                strQuery = strQuery & "IdCodigoDeControl = " & cbPrint5CC.Text & ","
                strQuery = strQuery & "FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=8"

            End If
        ElseIf RDPrint5PuertoLPT.Checked AndAlso cbLPTPrint5.Text <> "" Then
            ' The LPT option stores TipoPuerto 'P' and takes the port number from the fourth
            ' character on, so "LPT1" gives 1.
            If rdoPrint5 Is Nothing OrElse rdoPrint5.Rows.Count = 0 Then
                strQuery = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strQuery = strQuery + " NumeroDePuerto,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                strQuery = strQuery & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",8,N'" & Replace(txNomPrint5.Text, "'", "''") & "','I','P',"
                strQuery = strQuery & Mid(cbLPTPrint5.Text, 4) & ","
                strQuery = strQuery & "1," & cbPrint5Charset.Text & "," & cbPrint5CC.Text & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"

            Else
                strQuery = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomPrint5.Text, "'", "''") & "',TipoPuerto ='P',"
                strQuery = strQuery & "NumeroDePuerto = " & Mid(cbLPTPrint5.Text, 4) & ","
                strQuery = strQuery & "IdCharset = " & cbPrint5Charset.Text & ","
                strQuery = strQuery & "IdCodigoDeControl = " & cbPrint5CC.Text & ","
                strQuery = strQuery & "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=8"

            End If
        ElseIf RDPrint5PuertoX.Checked AndAlso txPrint5DLL.Text <> "" Then
            ' The X option stores TipoPuerto 'X' and keeps the txPrint5DLL text in NombreWin.
            If rdoPrint5 Is Nothing OrElse rdoPrint5.Rows.Count = 0 Then
                strQuery = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                strQuery = strQuery + " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                strQuery = strQuery & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",8,N'" & Replace(txNomPrint5.Text, "'", "''") & "','I','X',N'" & Replace(txPrint5DLL.Text, "'", "''") & "',"
                strQuery = strQuery & "1," & cbPrint5Charset.Text & "," & cbPrint5CC.Text & ",CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                strQuery = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomPrint5.Text, "'", "''") & "',TipoPuerto ='X',"
                strQuery = strQuery & "NombreWin = N'" & Replace(txPrint5DLL.Text, "'", "''") & "',"
                strQuery = strQuery & "IdCharset = " & cbPrint5Charset.Text & ","
                strQuery = strQuery & "IdCodigoDeControl = " & cbPrint5CC.Text & ","
                strQuery = strQuery & "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja & " AND NumeroDePeriferico=8"
            End If
        End If
        ' Statements run only when a port branch produced SQL; the kitchen parameters are never
        ' touched on the error path.
        If strQuery <> "" Then
            VGSQL.ExecuteSQL(strQuery, False, True)
            ' The checkbox picks the kitchen document file: checked writes AvisoCocina.rpt,
            ' unchecked writes AvisoCocina.dti.
            If ckDIN4Print5.Checked Then
                ' This first update touches only the row for this store and till in the
                ' alternative parameters.
                strQuery = "UPDATE TPVParametrosAlternativos SET Valor='AvisoCocina.rpt',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
                strQuery = strQuery & " AND Seccion='Cocina' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(strQuery, False, True)
                ' The TPVParametros update has no store or till filter, so it changes every row
                ' with this section and key.
                strQuery = "UPDATE TPVParametros SET Valor='AvisoCocina.rpt',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE Seccion='Cocina' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(strQuery, False, True)
            Else
                strQuery = "UPDATE TPVParametrosAlternativos SET Valor='AvisoCocina.dti',FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
                strQuery = strQuery & " AND Seccion='Cocina' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(strQuery, False, True)
                strQuery = "UPDATE TPVParametros SET Valor='AvisoCocina.dti',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now, "dd/MM/yyyy HH:mm:ss") & "',103)"
                strQuery = strQuery & " WHERE Seccion='Cocina' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(strQuery, False, True)
            End If
            ' The cursor is also reset below; the second reset is the one that covers the error
            ' branch.
            Me.Cursor = Cursors.Default

            msg = Aplicacion.CadenaTraducida("Generico", "GrabacionOK")
            MsgIcon = MessageBoxIcon.None
        Else
            msg = Aplicacion.CadenaTraducida("Generico", "GrabacionKO")
            MsgIcon = MessageBoxIcon.Error
        End If

        ' The cursor is restored before the modal message box, so the user never sees the wait
        ' cursor while the message is shown.
        Me.Cursor = Cursors.Default
        MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MsgIcon)

    End Sub

    ''' <summary>
    ''' Shows the touch keyboard seeded with sValorOriginal and returns the edited buffer only when
    ''' the dialog ends with OK and the buffer is non-empty. Cancel or an empty buffer returns the
    ''' original value, so this keyboard cannot clear a field.
    ''' </summary>
    Private Function CargarTouchScreen(ByVal sCaption As String, ByVal sValorOriginal As String) As String
        Dim frmTeclado As TelviZa.Win.Forms.TouchScreenKeyboard
        Dim sResultado As String = sValorOriginal

        frmTeclado = New TelviZa.Win.Forms.TouchScreenKeyboard(sValorOriginal)
        With frmTeclado
            .Text = sCaption
            If .ShowDialog(Me) = DialogResult.OK AndAlso .Buffer.Length > 0 Then
                sResultado = .Buffer
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' after the buffer has been read.
            .Dispose()
        End With
        Return sResultado
    End Function
#End Region 'Private procedures and functions
    ''' <summary>
    ''' Runs the ticket test and then calls PreguntarGuardarTickets with an empty name. Its Boolean
    ''' result makes exactly one of PiTkOk and PiTkKO visible.
    ''' </summary>
    Private Sub BtTTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtTTest.Click
        RealizarPruebaTickets()
        Dim bSalirPrev As Boolean = PreguntarGuardarTickets("")

        PiTkOk.Visible = bSalirPrev
        PiTkKO.Visible = Not bSalirPrev

    End Sub

    Private Sub btConfTickets_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btConfTickets.Click
        Dim iSuma As Integer

        ' Each COM port and each driver counts twice toward the progress maximum; for example, 4
        ' COM ports and 3 drivers give 14 steps.
        iSuma = cbCOM.Properties.Items.Count * 2 + cbDriver.Properties.Items.Count * 2

        PbConf.Properties.Minimum = 0
        PbConf.Properties.Maximum = iSuma
        PbConf.EditValue = 0

        PbConf.Visible = True
        lbPB.Text = ""
        lbPB.Visible = True
        PiTkOk.Visible = False
        PiTkKO.Visible = False
        ' The first pass runs with ckDIN4Tickets unchecked. If it returns False, a second pass
        ' runs with the box checked. KO is shown only when neither pass made PiTkOk visible.
        ckDIN4Tickets.Checked = False

        If Not TestearImpresionTickets() Then
            ckDIN4Tickets.Checked = True
            TestearImpresionTickets()
            If Not PiTkOk.Visible Then
                PiTkKO.Visible = True
            End If
            ' Lets the form repaint the result pictures before the handler returns.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the ticket test: run the label test, then show PiEtOk or PiEtKO from the
    ''' answer.
    ''' </summary>
    Private Sub BtETest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtETest.Click
        RealizarPruebaEtiquetas()
        Dim bSalirPrev As Boolean = PreguntarGuardarEtiquetas("")

        PiEtOk.Visible = bSalirPrev
        PiEtKO.Visible = Not bSalirPrev

    End Sub

    Private Sub btConfEtiq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btConfEtiq.Click
        Dim iSuma As Integer
        ' The progress maximum is twice the combined count of label COM ports and drivers.
        iSuma = cbCOME.Properties.Items.Count * 2 + cbDriverE.Properties.Items.Count * 2

        PbConf.Properties.Minimum = 0
        PbConf.Properties.Maximum = iSuma
        PbConf.EditValue = 0

        PbConf.Visible = True
        lbPB.Text = ""
        lbPB.Visible = True
        PiEtOk.Visible = False
        PiEtKO.Visible = False
        ' As with tickets, the label search tries first without ckDIN4Etiq and retries once with
        ' it checked before falling back to KO.
        ckDIN4Etiq.Checked = False

        If Not TestearImpresionEtiquetas() Then
            ckDIN4Etiq.Checked = True
            TestearImpresionEtiquetas()
            If Not PiEtOk.Visible Then
                PiEtKO.Visible = True
            End If
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Runs the document test and shows PiDocOk or PiDocKO from the answer to
    ''' PreguntarGuardarDocumentos("").
    ''' </summary>
    Private Sub BtDTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtDTest.Click
        RealizarPruebaDocumentos()
        Dim bSalirPrev As Boolean = PreguntarGuardarDocumentos("")

        PiDocOk.Visible = bSalirPrev
        PiDocKO.Visible = Not bSalirPrev
    End Sub

    ''' <summary>
    ''' Tries each installed document driver in list order and stops at the first one the user
    ''' accepts. The progress bar has one step per driver, skipped drivers included.
    ''' </summary>
    Private Sub btConfDoc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btConfDoc.Click
        Dim iSuma As Integer
        Dim iTrying As Integer
        iSuma = cbDriverDoc.Properties.Items.Count

        PbConf.Properties.Maximum = iSuma
        PbConf.Properties.Minimum = 0
        PbConf.EditValue = 0

        PbConf.Visible = True
        lbPB.Visible = True
        lbPB.Text = ""
        PiDocOk.Visible = False
        PiDocKO.Visible = False
        Application.DoEvents()

        ' Driver mode is selected before the loop, so each test uses the driver name put into
        ' cbDriverDoc.
        RDDPuertoDriver.Checked = True
        For iTrying = 0 To cbDriverDoc.Properties.Items.Count - 1
            cbDriverDoc.Text = CStr(cbDriverDoc.Properties.Items(iTrying))
            ' InStr returns 0 when the text is absent, so <=0 means "not found". Upper-casing
            ' makes the match case-insensitive, which skips FAX, XPS and IMAGE WRITER drivers
            ' whatever their casing. The connection check runs only for names that pass the text
            ' filters.
            If InStr(cbDriverDoc.Text.ToUpper(), "FAX") <= 0 AndAlso _
               InStr(cbDriverDoc.Text.ToUpper(), "XPS") <= 0 AndAlso _
               InStr(cbDriverDoc.Text.ToUpper(), "IMAGE WRITER") <= 0 AndAlso _
               ImpresoraConectada(cbDriverDoc.Text) Then

                RealizarPruebaDocumentos()

                Application.DoEvents()

                ' On the first accepted driver, the progress widgets are hidden and the handler
                ' returns at once, leaving that driver selected.
                If PreguntarGuardarDocumentos(cbDriverDoc.Text) Then
                    PbConf.Visible = False
                    lbPB.Visible = False
                    Exit Sub
                End If
            End If
            ' The bar advances for every driver, whether it was tested, skipped or rejected.
            PbConf.Increment(1)
            Application.DoEvents()
        Next
        ' When the loop ends with no driver accepted, KO is shown unless an OK picture is already
        ' visible.
        If Not PiDocOk.Visible Then
            PiDocKO.Visible = True
        End If
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Runs the display test and shows PiViOk or PiViKO from the answer to
    ''' PreguntarGuardarVisor("").
    ''' </summary>
    Private Sub BtVTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtVTest.Click
        RealizarPruebaVisor()
        Dim bSalirPrev As Boolean = PreguntarGuardarVisor("")

        PiViOk.Visible = bSalirPrev
        PiViKO.Visible = Not bSalirPrev

    End Sub
End Class
