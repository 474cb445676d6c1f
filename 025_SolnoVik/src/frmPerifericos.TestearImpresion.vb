' Finds a working printer setup for three outputs (labels, Print4, Print5) by trying one candidate
' after another from the form's combo lists. Each function first tries every installed driver
' whose name lacks FAX, PDF, XPS and IMAGE WRITER and for which ImpresoraConectada is True. Unless
' the matching DIN4 box is checked, it then tries every COM port at 9600 and 19200 baud. After
' each test print the matching PreguntarGuardar call decides: the first True hides PbConf and lbPB
' and ends the search with True. All three functions advance the shared progress bar PbConf and
' leave the last tried values in their combos.
Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns True as soon as PreguntarGuardarEtiquetas accepts a tested setup, and False once
    ''' every driver and COM candidate has been tried and refused.
    ''' </summary>
    Private Function TestearImpresionEtiquetas() As Boolean
        Dim I, J As Integer
        Dim n As String()
        Dim T As Boolean = False
        Application.DoEvents()
        ' The driver radio button stays checked for the whole first loop; the COM radio button is
        ' checked only before the second loop.
        Me.RDEPuertoDriver.Checked = True
        For I = 0 To Me.cbDriverE.Properties.Items.Count - 1

            ' RealizarPruebaEtiquetas takes no arguments, so the candidate is written into the
            ' combo text before the test runs.
            Me.cbDriverE.Text = Me.cbDriverE.Properties.Items(I)
            ' InStr is 1-based and returns 0 when the text is absent, so <= 0 means "not found".
            ' The name is uppercased first, so "My Pdf Writer" is skipped like "MY PDF WRITER".
            If InStr(Me.cbDriverE.Text.ToUpper, "FAX") <= 0 AndAlso InStr(Me.cbDriverE.Text.ToUpper, "PDF") <= 0 AndAlso InStr(Me.cbDriverE.Text.ToUpper, "XPS") <= 0 AndAlso InStr(Me.cbDriverE.Text.ToUpper, "IMAGE WRITER") <= 0 Then
                If ImpresoraConectada(Me.cbDriverE.Text) Then
                    Me.RealizarPruebaEtiquetas()
                    ' Lets the form repaint and handle pending input after the test print, before
                    ' the save question.
                    Application.DoEvents()
                    If PreguntarGuardarEtiquetas(Me.cbDriverE.Text) Then
                        Me.PbConf.Visible = False
                        Me.lbPB.Visible = False
                        T = True
                        Return T
                    End If
                End If
            End If
            ' Advances once for every driver, whether it was tested or skipped, so the bar moves
            ' the same amount regardless of the outcome.
            Me.PbConf.Increment(1)
            Application.DoEvents()
        Next

        Application.DoEvents()
        If Not Me.ckDIN4Etiq.Checked Then

            'Si es DIN4 el bloque de comunicaciones DIN4 ya se encarga de preguntar 
            Me.RDEPuertoCOM.Checked = True
            For I = 0 To Me.cbCOME.Properties.Items.Count - 1
                Me.cbCOME.Text = Me.cbCOME.Properties.Items(I)
                ' Each port is tried at two speeds, so the COM stage has two steps per port.
                n = {9600, 19200}
                For J = 0 To n.Length - 1
                    ' Speeds vary inside the port loop, so COM1 is tried at 9600 and then 19200
                    ' before COM2 is tried.
                    Me.cbEVel.Text = n(J)
                    Me.RealizarPruebaEtiquetas()
                    Me.PbConf.Increment(1)
                    Application.DoEvents()
                    ' An empty name is passed because no driver applies when testing over a COM
                    ' port.
                    If Me.PreguntarGuardarEtiquetas("") Then
                        Me.PbConf.Visible = False
                        Me.lbPB.Visible = False
                        T = True
                        Return T
                    End If
                Next

            Next
        Else
            ' Adds the two steps per port that the skipped COM loop would have made, so the bar
            ' reaches the same total either way; for example, 3 ports add 6.
            Me.PbConf.Increment(Me.cbCOME.Properties.Items.Count * 2)
            Application.DoEvents()
        End If
        ' Reached only when no candidate was accepted, so the result is False and PbConf and lbPB
        ' stay visible.
        Return T

    End Function

    ''' <summary>
    ''' Same search as the label routine, but driven by the Print4 controls, RealizarPruebaPrint4
    ''' and PreguntarGuardarPrint4.
    ''' </summary>
    Private Function TestearImpresionPrint4() As Boolean
        Dim I, J As Integer
        Dim n As String()
        Dim T As Boolean = False
        Application.DoEvents()
        Me.RDPrint4PuertoDriver.Checked = True
        For I = 0 To Me.cbDriverPrint4.Properties.Items.Count - 1

            Me.cbDriverPrint4.Text = Me.cbDriverPrint4.Properties.Items(I)
            If InStr(Me.cbDriverPrint4.Text.ToUpper, "FAX") <= 0 AndAlso InStr(Me.cbDriverPrint4.Text.ToUpper, "PDF") <= 0 AndAlso InStr(Me.cbDriverPrint4.Text.ToUpper, "XPS") <= 0 AndAlso InStr(Me.cbDriverPrint4.Text.ToUpper, "IMAGE WRITER") <= 0 Then
                If ImpresoraConectada(Me.cbDriverPrint4.Text) Then
                    Me.RealizarPruebaPrint4()
                    Application.DoEvents()
                    If PreguntarGuardarPrint4(Me.cbDriverPrint4.Text) Then
                        Me.PbConf.Visible = False
                        Me.lbPB.Visible = False
                        T = True
                        Return T
                    End If
                End If
            End If
            Me.PbConf.Increment(1)
            Application.DoEvents()
        Next

        Application.DoEvents()
        If Not Me.ckDIN4Print4.Checked Then

            'Si es DIN4 el bloque de comunicaciones DIN4 ya se encarga de preguntar 
            Me.RDPrint4PuertoCOM.Checked = True
            For I = 0 To Me.cbCOMPrint4.Properties.Items.Count - 1
                Me.cbCOMPrint4.Text = Me.cbCOMPrint4.Properties.Items(I)
                n = {9600, 19200}
                For J = 0 To n.Length - 1
                    Me.cbPrint4Vel.Text = n(J)
                    Me.RealizarPruebaPrint4()
                    Me.PbConf.Increment(1)
                    Application.DoEvents()
                    If Me.PreguntarGuardarPrint4("") Then
                        Me.PbConf.Visible = False
                        Me.lbPB.Visible = False
                        T = True
                        Return T
                    End If
                Next

            Next
        Else
            ' Keeps the progress total equal to the non-DIN4 path, at two steps per Print4 COM
            ' port.
            Me.PbConf.Increment(Me.cbCOMPrint4.Properties.Items.Count * 2)
            Application.DoEvents()
        End If
        Return T

    End Function

    ''' <summary>
    ''' Same search as the label routine, but driven by the Print5 controls, RealizarPruebaPrint5
    ''' and PreguntarGuardarPrint5.
    ''' </summary>
    Private Function TestearImpresionPrint5() As Boolean
        Dim I, J As Integer
        Dim n As String()
        Dim T As Boolean = False
        Application.DoEvents()
        Me.RDPrint5PuertoDriver.Checked = True
        For I = 0 To Me.cbDriverPrint5.Properties.Items.Count - 1

            Me.cbDriverPrint5.Text = Me.cbDriverPrint5.Properties.Items(I)
            If InStr(Me.cbDriverPrint5.Text.ToUpper, "FAX") <= 0 AndAlso InStr(Me.cbDriverPrint5.Text.ToUpper, "PDF") <= 0 AndAlso InStr(Me.cbDriverPrint5.Text.ToUpper, "XPS") <= 0 AndAlso InStr(Me.cbDriverPrint5.Text.ToUpper, "IMAGE WRITER") <= 0 Then
                If ImpresoraConectada(Me.cbDriverPrint5.Text) Then
                    Me.RealizarPruebaPrint5()
                    Application.DoEvents()
                    If PreguntarGuardarPrint5(Me.cbDriverPrint5.Text) Then
                        Me.PbConf.Visible = False
                        Me.lbPB.Visible = False
                        T = True
                        Return T
                    End If
                End If
            End If
            Me.PbConf.Increment(1)
            Application.DoEvents()
        Next

        Application.DoEvents()
        If Not Me.ckDIN4Print5.Checked Then

            'Si es DIN4 el bloque de comunicaciones DIN4 ya se encarga de preguntar 
            Me.RDPrint5PuertoCOM.Checked = True
            For I = 0 To Me.cbCOMPrint5.Properties.Items.Count - 1
                Me.cbCOMPrint5.Text = Me.cbCOMPrint5.Properties.Items(I)
                n = {9600, 19200}
                For J = 0 To n.Length - 1
                    Me.cbPrint5Vel.Text = n(J)
                    Me.RealizarPruebaPrint5()
                    Me.PbConf.Increment(1)
                    Application.DoEvents()
                    If Me.PreguntarGuardarPrint5("") Then
                        Me.PbConf.Visible = False
                        Me.lbPB.Visible = False
                        T = True
                        Return T
                    End If
                Next

            Next
        Else
            ' Keeps the progress total equal to the non-DIN4 path, at two steps per Print5 COM
            ' port.
            Me.PbConf.Increment(Me.cbCOMPrint5.Properties.Items.Count * 2)
            Application.DoEvents()
        End If
        Return T

    End Function

End Class
