Imports Microsoft.PointOfService
Imports System.IO.Ports
Imports System.IO
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports CynoRex.Win.Controls.ucTxtLabel
Imports CynoRex.Win.Controls
Imports CynoRex.Win.Helpers
Imports CynoRex.Helpers
Imports System.Data


Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Configurar perifericos"

    Private Sub btConfVisor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btConfVisor.Click

        'Ver cuantos intentos vamos a hacer: Nº Puertos COM + Driver windows
        'Para el caso del visor de productos, aunque sea USB, las pruebas se realizan enviando bytes por un puerto COM
        'y Dnymanic no soporta la letra 'Ñ' independientemente del COM, por lo que siempre hay que seleccionar el driver 
        'windows.
        Dim intPuertos As Integer = cbCOMV.Properties.Items.Count * 2 + cbDriverV.Properties.Items.Count
        Dim i, j As Integer
        ' The search makes one attempt per listed driver and two per COM port, one for each speed
        ' below. For example, 3 COM ports and 4 drivers give 3*2 + 4 = 10 steps.
        PbConf.Properties.Maximum = intPuertos
        ' Minimum is set again on every run because changes made from the keyboard can shift the
        ' limits.
        PbConf.Properties.Minimum = 0 'Cuando se hacen cambios mediante el teclado, el máximo o mínimo se autoajustan
        PbConf.EditValue = 0
        PbConf.Visible = True
        PiViOk.Visible = False
        PiViKO.Visible = False
        ' This lets the bar and the cleared marks repaint before the first, blocking attempt. The
        ' DoEvents calls inside the loops keep the progress visible in the same way.
        Application.DoEvents() 'Para dejar visible el control PbConf
        'En primer lugar, probar los drivers.
        RDVPuertoDriver.Checked = True
        For i = 0 To cbDriverV.Properties.Items.Count - 1
            'Seleccionar el driver a probar
            cbDriverV.Text = cbDriverV.Properties.Items(i)
            ' Fax, PDF, XPS and Image Writer drivers are never tried, and neither is any printer
            ' that is not connected. They are still counted by the Increment below, so the bar
            ' reaches its maximum.
            If InStr(cbDriverV.Text.ToUpper, "FAX") <= 0 AndAlso InStr(cbDriverV.Text.ToUpper, "PDF") <= 0 AndAlso InStr(cbDriverV.Text.ToUpper, "XPS") <= 0 AndAlso InStr(cbDriverV.Text.ToUpper, "IMAGE WRITER") <= 0 AndAlso ImpresoraConectada(cbDriverV.Text) Then
                'No tiene sentido realizar una prueba si la impresora está desconectada
                RealizarPruebaVisor()
                Application.DoEvents()
                ' A True answer ends the search with the working driver still selected in the
                ' combo. COM attempts pass an empty name instead.
                If PreguntarGuardarVisor(cbDriverV.Text) Then
                    PbConf.Visible = False
                    Exit Sub
                End If
            End If
            PbConf.Increment(1)
            Application.DoEvents()
        Next i
        Application.DoEvents()
        'Ahora probar los puertos: 9600, 19200 baudios
        RDVPuertoCOM.Checked = True
        For i = 0 To cbCOMV.Properties.Items.Count - 1
            'Seleccionar puerto COM
            cbCOMV.Text = cbCOMV.Properties.Items(i)
            ' These two speeds are why the step count doubles the COM ports. Adding a speed here
            ' means changing that multiplier too, or the bar fills before the loop ends.
            Dim Velocidad() As String = {9600, 19200}
            For j = 0 To Velocidad.Length - 1
                'Seleccionar velocidad del puerto
                cbVVel.Text = Velocidad(j)
                'Probar puerto con esa velocidad
                RealizarPruebaVisor()
                ' Here the bar moves before the question, while the driver loop moves it after.
                ' Either way the bar is hidden as soon as an attempt is accepted.
                PbConf.Increment(1)
                Application.DoEvents()
                If PreguntarGuardarVisor("") Then
                    PbConf.Visible = False
                    Exit Sub
                End If
            Next j
        Next i
        ' Getting here means no attempt was accepted. KO is shown unless OK was already made
        ' visible during the tests.
        If Not PiViOk.Visible Then PiViKO.Visible = True
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' This tests only the current selection, without searching. Exactly one of the two marks ends
    ''' up visible.
    ''' </summary>
    Private Sub BtCTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCTest.Click

        RealizarPruebaCajon()
        Dim blnTest As Boolean = PreguntarGuardarCajon("")
        PiCjOk.Visible = blnTest
        PiCjKO.Visible = Not blnTest

    End Sub

    Private Sub btConfCajon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btConfCajon.Click

        'Ver cuantos intentos vamos a hacer: Nº Puertos COM + Driver windows
        'Para el caso del cajón, aunque sea USB, las pruebas se realizan enviando bytes por un puerto COM
        'y Dnymanic no soporta la letra 'Ñ' independientemente del COM, por lo que siempre hay que seleccionar el driver 
        'windows.
        Dim intPuertos As Integer = cbCOMC.Properties.Items.Count * 2 + cbDriverC.Properties.Items.Count
        Dim i, j As Integer
        PbConf.Properties.Maximum = intPuertos
        PbConf.Properties.Minimum = 0 'Cuando se hacen cambios mediante el teclado, el máximo o mínimo se autoajustan
        PbConf.EditValue = 0
        PbConf.Visible = True
        PiCjOk.Visible = False
        PiCjKO.Visible = False
        Application.DoEvents() 'Para dejar visible el control PbConf
        'En primer lugar, probar los drivers.
        RDCPuertoDriver.Checked = True
        For i = 0 To cbDriverC.Properties.Items.Count - 1
            'Seleccionar el driver a probar
            cbDriverC.Text = cbDriverC.Properties.Items(i)
            If InStr(cbDriverC.Text.ToUpper, "FAX") <= 0 AndAlso InStr(cbDriverC.Text.ToUpper, "PDF") <= 0 AndAlso InStr(cbDriverC.Text.ToUpper, "XPS") <= 0 AndAlso InStr(cbDriverC.Text.ToUpper, "IMAGE WRITER") <= 0 AndAlso ImpresoraConectada(cbDriverC.Text) Then
                'No tiene sentido realizar una prueba si la impresora está desconectada
                RealizarPruebaCajon()
                Application.DoEvents()
                If PreguntarGuardarCajon(cbDriverC.Text) Then
                    PbConf.Visible = False
                    Exit Sub
                End If
            End If
            PbConf.Increment(1)
            Application.DoEvents()
        Next i
        Application.DoEvents()
        'Ahora probar los puertos: 9600, 19200 baudios
        RDCPuertoCOM.Checked = True
        For i = 0 To cbCOMC.Properties.Items.Count - 1
            'Seleccionar puerto COM
            cbCOMC.Text = cbCOMC.Properties.Items(i)
            Dim Velocidad() As String = {9600, 19200}
            For j = 0 To Velocidad.Length - 1
                'Seleccionar velocidad del puerto
                cbCVel.Text = Velocidad(j)
                'Probar puerto con esa velocidad
                RealizarPruebaCajon()
                ' This is the same order as the display search: the bar moves first, then the user
                ' is asked to confirm the attempt.
                PbConf.Increment(1)
                Application.DoEvents()
                If PreguntarGuardarCajon("") Then
                    PbConf.Visible = False
                    Exit Sub
                End If
            Next j
        Next i
        If Not PiCjOk.Visible Then PiCjKO.Visible = True
        Application.DoEvents()

    End Sub

    Private Sub BtPrint4Test_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint4Test.Click

        RealizarPruebaPrint4()
        Dim blnTest As Boolean = PreguntarGuardarPrint4("")
        PiPrint4OK.Visible = blnTest
        PiPrint4KO.Visible = Not blnTest

    End Sub

    Private Sub btConfPrint4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btConfPrint4.Click

        'Ver cuantos intentos vamos a hacer: Nº Puertos COM + Driver windows
        Dim intPuertos As Integer = cbCOMPrint4.Properties.Items.Count * 2 + cbDriverPrint4.Properties.Items.Count * 2
        PbConf.Properties.Minimum = 0 'Cuando se hacen cambios mediante el teclado, el máximo o mínimo se autoajustan
        PbConf.Properties.Maximum = intPuertos
        PbConf.EditValue = 0
        PbConf.Visible = True
        ' Only the printer 4 and 5 searches use lbPB. It starts empty for each run.
        lbPB.Text = ""
        lbPB.Visible = True
        PiPrint4OK.Visible = False
        PiPrint4KO.Visible = False
        'Realizar las pruebas con y sin formato DIN4
        ckDIN4Print4.Checked = False
        ' The DIN4 pass runs only when the plain pass returns False. Its own result is ignored,
        ' and the OK mark alone decides whether KO is shown.
        If Not TestearImpresionPrint4() Then
            ckDIN4Print4.Checked = True
            TestearImpresionPrint4()
            If Not PiPrint4OK.Visible Then PiPrint4KO.Visible = True
            Application.DoEvents()
        End If

    End Sub

    Private Sub BtPrint5Test_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrint5Test.Click

        RealizarPruebaPrint5()
        Dim blnTest As Boolean = PreguntarGuardarPrint5("")
        PiPrint5OK.Visible = blnTest
        PiPrint5KO.Visible = Not blnTest

    End Sub

    Private Sub btConfPrint5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btConfPrint5.Click

        'Ver cuantos intentos vamos a hacer: Nº Puertos COM + Driver windows
        Dim intPuertos As Integer = cbCOMPrint5.Properties.Items.Count * 2 + cbDriverPrint5.Properties.Items.Count * 2
        PbConf.Properties.Minimum = 0 'Cuando se hacen cambios mediante el teclado, el máximo o mínimo se autoajustan
        PbConf.Properties.Maximum = intPuertos
        PbConf.EditValue = 0
        PbConf.Visible = True
        lbPB.Text = ""
        lbPB.Visible = True
        PiPrint5OK.Visible = False
        PiPrint5KO.Visible = False
        'Realizar las pruebas con y sin formato DIN4
        ckDIN4Print5.Checked = False
        ' As with printer 4, the DIN4 pass runs only when the plain pass fails, and the OK mark
        ' decides the final state.
        If Not TestearImpresionPrint5() Then
            ckDIN4Print5.Checked = True
            TestearImpresionPrint5()
            If Not PiPrint5OK.Visible Then PiPrint5KO.Visible = True
            Application.DoEvents()
        End If

    End Sub

#End Region

#Region "Checked de cada periferico"

    Private Sub ckActivarT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarT.CheckedChanged

        btConfTickets.Enabled = ckActivarT.Checked
        btConfAvTk.Enabled = ckActivarT.Checked
        '3.0.1.7 Guardar la selección en la tabla de la BBDD
        VGSQL.ExecuteSQLScalar("UPDATE TpvPerifericos SET Activo=" & IIf(ckActivarT.Checked, "1", "0") & " WHERE NumeroDePeriferico=1 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

    End Sub

    Private Sub ckActivarD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarD.CheckedChanged

        btConfDoc.Enabled = ckActivarD.Checked
        btConfAvDoc.Enabled = ckActivarD.Checked
        '3.0.1.7 Guardar la selección en la tabla de la BBDD
        VGSQL.ExecuteSQLScalar("UPDATE TpvPerifericos SET Activo=" & IIf(ckActivarD.Checked, "1", "0") & " WHERE NumeroDePeriferico=2 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

    End Sub

    Private Sub ckActivarV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarV.CheckedChanged

        btConfVisor.Enabled = ckActivarV.Checked
        btConfAvVisor.Enabled = ckActivarV.Checked
        '3.0.1.7 Guardar la selección en la tabla de la BBDD
        VGSQL.ExecuteSQLScalar("UPDATE TpvPerifericos SET Activo=" & IIf(ckActivarV.Checked, "1", "0") & " WHERE NumeroDePeriferico=3 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

    End Sub

    Private Sub ckActivarC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarC.CheckedChanged

        btConfCajon.Enabled = ckActivarC.Checked
        btConfAvCajon.Enabled = ckActivarC.Checked
        '3.0.1.7 Guardar la selección en la tabla de la BBDD
        VGSQL.ExecuteSQLScalar("UPDATE TpvPerifericos SET Activo=" & IIf(ckActivarC.Checked, "1", "0") & " WHERE NumeroDePeriferico=4 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

    End Sub

    Private Sub ckActivarb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarB.CheckedChanged

        ' The scale has no search button, so only its advanced link follows the box.
        btConfAvBalanza.Enabled = ckActivarB.Checked
        '3.0.1.7 Guardar la selección en la tabla de la BBDD
        VGSQL.ExecuteSQLScalar("UPDATE TpvPerifericos SET Activo=" & IIf(ckActivarB.Checked, "1", "0") & " WHERE NumeroDePeriferico=5 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

    End Sub

    Private Sub ckActivarE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarE.CheckedChanged

        btConfEtiq.Enabled = ckActivarE.Checked
        btConfAvEt.Enabled = ckActivarE.Checked
        '3.0.1.7 Guardar la selección en la tabla de la BBDD
        VGSQL.ExecuteSQLScalar("UPDATE TpvPerifericos SET Activo=" & IIf(ckActivarE.Checked, "1", "0") & " WHERE NumeroDePeriferico=6 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

    End Sub

    Private Sub ckActivarPrint4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarPrint4.CheckedChanged

        btConfPrint4.Enabled = ckActivarPrint4.Checked
        btConfAvPrint4.Enabled = ckActivarPrint4.Checked
        '3.0.1.7 Guardar la selección en la tabla de la BBDD
        VGSQL.ExecuteSQLScalar("UPDATE TpvPerifericos SET Activo=" & IIf(ckActivarPrint4.Checked, "1", "0") & " WHERE NumeroDePeriferico=7 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

    End Sub

    Private Sub ckActivarPrint5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckActivarPrint5.CheckedChanged

        btConfPrint5.Enabled = ckActivarPrint5.Checked
        btConfAvPrint5.Enabled = ckActivarPrint5.Checked
        '3.0.1.7 Guardar la selección en la tabla de la BBDD
        VGSQL.ExecuteSQLScalar("UPDATE TpvPerifericos SET Activo=" & IIf(ckActivarPrint5.Checked, "1", "0") & " WHERE NumeroDePeriferico=8 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)

    End Sub

#End Region

    ''' <summary>
    ''' This prints the display's start ticket through the printer that drives it. The data set has
    ''' a table named Inicio with a Mensaje column and no rows, and these names are what the ticket
    ''' template receives.
    ''' </summary>
    Private Sub BaseGenerarMensajeVisor(ByVal dttTPVPerifericos As DataTable)
        'No hay modo de "colgar" la impresora del visor, así que no hay más remedio que tener texto para enviar a la impresora.
        Dim strRutasTicketsInicioVisor() As String
        Dim Docu As DocumentoTicket
        Dim dstTicket As DataSet
        Dim dttTicketVisor As DataTable

        ' Any failure here is swallowed, so the only sign of a problem is that the display shows
        ' nothing.
        Try

            dstTicket = New DataSet
            dttTicketVisor = New DataTable
            dttTicketVisor.TableName = "Inicio"
            dttTicketVisor.Columns.Add("Mensaje", GetType(System.String))
            dstTicket.Tables.Add(dttTicketVisor)
            'Buscar ticket de visor para realizar impresiones
            strRutasTicketsInicioVisor = IO.Directory.GetFiles(Application.StartupPath + "\Reports", "VisorClienteInicio*.dti")
            Docu = New DocumentoTicket(strRutasTicketsInicioVisor(0))
            Docu.Generar(dstTicket)
            Docu.Imprimir(dttTPVPerifericos)

        Catch ex As Exception

        End Try

    End Sub

End Class
