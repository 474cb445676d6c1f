' Builds an HTML receipt for a sale from a DataSet of related tables and emails it to a given
' address. EnviareTicket reads the store, company, header, line, payment, tax and seller tables,
' appends table rows to a single HTML string, then hands that string to EnviarMail with a subject
' made from the store name and document number. EnviarMail takes SMTP settings either from the
' form's text fields or from the back-office user record linked to the current seller. It then
' sends the message, retrying once with SSL if a plain connection fails. A missing or incomplete
' configuration shows a warning and nothing is sent.
Imports DevExpress.XtraEditors
Imports System.Net
Imports System.Net.Mail
Imports CynoRex.Helpers

Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "EmailPOS"
    ''' <summary>
    ''' Renders the receipt as a fixed 275-pixel, 18-column HTML table and emails it to sPara. The
    ''' tables Tienda, Empresa, Cabecera, General and Vendedor are each read only at row 0, so each
    ''' must hold at least one row. Lineas, ImportesDePago and LiquidacionImpuestos may be empty, in
    ''' which case their sections simply have no rows. The Decimales* columns of Empresa set every
    ''' numeric format used here.
    ''' </summary>
    Private Sub EnviareTicket(ByVal sPara As String, ByVal dsDatos As DataSet)

        Dim ImporteV As Double = 0.0
        Dim ImporteI As Double = 0.0
        Dim Importe As Double = 0.0
        Dim TotalTicket As Double = 0.0
        Dim ImportePagado As Double = 0.0

        Dim i As Integer

        Dim sTexto As String = ""
        Dim sBody As String
        Dim sDescr1 As String

        Dim literalModeloArt As String


        ' The SQL CASE turns a NULL LiteralModelo into an empty string, and the next check
        ' replaces that empty string with "Item", so the first column heading is never blank.
        literalModeloArt = CStr(VGSQL.ExecuteSQLScalar("SELECT   CASE WHEN LiteralModelo IS NULL THEN '' ELSE LiteralModelo END as LiteralModelo  From Empresa", True))
        If literalModeloArt = "" Then
            literalModeloArt = "Item"
        End If

        sBody = "<body>"
        sBody += "  <table width='275' cellspacing='0' cellpadding='0' border='0' style='background-color:#ededed'>"
        sBody += "     <tbody>"

        sBody += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        sBody += "        <tr>"
        sBody += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 16pt'>"
        sBody += "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Nombre") & "</strong>"
        sBody += "           </td>"
        sBody += "        </tr>"
        sBody += "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"

        ' DBNull values are overwritten with "" inside the caller's DataSet, not in a copy, so the
        ' change is still visible after this method returns.
        If dsDatos.Tables("Empresa").Rows(0).Item("Nif") Is DBNull.Value Then dsDatos.Tables("Empresa").Rows(0).Item("Nif") = ""
        If dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") Is DBNull.Value Then dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") = ""

        sBody += "        <tr>"
        sBody += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
        sBody += "              <strong>" & dsDatos.Tables("Empresa").Rows(0).Item("Nombre") & " (" & dsDatos.Tables("Empresa").Rows(0).Item("Nif") & ")</strong>"
        sBody += "           </td>"
        sBody += "        </tr>"

        sBody += "        <tr>"
        sBody += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
        sBody += "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Domicilio") & "</strong>"
        sBody += "           </td>"
        sBody += "        </tr>"
        sBody += "        <tr>"
        sBody += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
        sBody += "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") & " " & dsDatos.Tables("Tienda").Rows(0).Item("Poblacion") & "</strong>"
        sBody += "           </td>"
        sBody += "        </tr>"
        sBody += "        <tr>"
        sBody += "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
        sBody += "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Telefono1") & "</strong>"
        sBody += "           </td>"
        sBody += "        </tr>"
        sBody += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        sBody += "        <tr>"

        ' Becomes the email subject, e.g. store "Centro" and document 1045 give "Centro 1045".
        sTexto = dsDatos.Tables("Tienda").Rows(0).Item("Nombre") & " " & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento")
        ' Store and till are compacted into a code: store 3, till 1 and document 1045 render as
        ' "T3C1  1045".
        sBody += "           <td colspan='5'><span style='font-size: 10pt;'>T" & dsDatos.Tables("Tienda").Rows(0).Item("NumeroDeTienda") & "C" & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeCaja") & "  " & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento") & "</span></td>"

        ' The company date format is used when set, otherwise "dd/MM/yyyy"; the time part is
        ' always appended, giving for example "dd/MM/yyyy HH:mm:ss".
        Dim sFor As String = CStr(VGSQL.ExecuteSQLScalar("SELECT WFormatoFecha FROM Empresa", True))
        If sFor Is Nothing OrElse sFor = "" Then
            sFor = "dd/MM/yyyy"
        End If
        sFor += " HH:mm:ss"
        sBody += "               <td colspan='13' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(CDate(dsDatos.Tables("General").Rows(0).Item("FechaHoraOperacion")), sFor) & "</td>"
        sBody += "        </tr>"
        sBody += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        sBody += "        <tr>"
        sBody += "           <td colspan='6' style='TEXT-ALIGN: left;font-size: 10pt'><strong>" & literalModeloArt & "</span></strong></td>"
        sBody += "           <td colspan='3' style='TEXT-ALIGN: left;font-size: 10pt'><strong>Price</span></strong></td>"
        sBody += "           <td colspan='9' style='TEXT-ALIGN: left;font-size: 10pt'><strong>Amount</span></strong></td>"
        sBody += "        </tr>"

        ' Each sale line becomes one row, and its Importe is added to the running total used for
        ' the Total row and the change calculation.
        For i = 0 To dsDatos.Tables("Lineas").Rows.Count - 1
            sBody += "     <tr>"
            ' The quantity format is built as "n" plus the company decimal count, so
            ' DecimalesCantidad 2 shows 3 as "3.00". Mid keeps at most the first 17 characters of
            ' the description to fit the narrow column.
            sBody += "        <td colspan='6' style='font-size: 10pt;'>" & Format(dsDatos.Tables("Lineas").Rows(i).Item("CantidadFacturada"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesCantidad")) & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;" & Mid(dsDatos.Tables("Lineas").Rows(i).Item("Descripcion"), 1, 17) & "</td>"
            sBody += "        <td colspan='4' style='font-size: 10pt;'>" & Format(dsDatos.Tables("Lineas").Rows(i).Item("PrecioVenta"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesPrecio"))
            ' A discount percentage is appended after the price only when it is above zero.
            If dsDatos.Tables("Lineas").Rows(i).Item("PorDescuento") > 0 Then sBody += "&nbsp;&nbsp;&nbsp;&nbsp;" & dsDatos.Tables("Lineas").Rows(i).Item("PorDescuento") & "%"
            sBody += "</td>"
            sBody += "        <td colspan='8' style='font-size: 10pt;'>" & Format(dsDatos.Tables("Lineas").Rows(i).Item("Importe"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
            sBody += "     </tr>"
            ImporteV += dsDatos.Tables("Lineas").Rows(i).Item("ImporteVenta")
            ImporteI += dsDatos.Tables("Lineas").Rows(i).Item("ImporteImpuestos")
            Importe += dsDatos.Tables("Lineas").Rows(i).Item("Importe")
        Next
        sBody += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        sBody += "        <tr>"
        sBody += "           <td colspan='6' style='TEXT-ALIGN: right;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>Total</strong></td>"
        sBody += "           <td colspan='4' style='TEXT-ALIGN: left;font-size: 10pt'></td>"
        ' The ticket total is the sum of the line Importe values, which are shown as including
        ' taxes.
        TotalTicket = Importe
        sBody += "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(Importe, "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</strong></td>"
        sBody += "        </tr>"
        sBody += "        <tr>"
        sBody += "           <td colspan='6' style='TEXT-ALIGN: right;VERTICAL-ALIGN: bottom'><span style='font-size: 6pt;'>&nbsp;With taxes</span></td>"
        sBody += "           <td colspan='12' style='TEXT-ALIGN: left;font-size: 10pt'></td>"
        sBody += "        </tr>"
        sBody += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

        'importes de pago
        ImportePagado = 0
        ' Only payments with a non-zero amount are listed and added to ImportePagado.
        For i = 0 To dsDatos.Tables("ImportesDePago").Rows.Count - 1
            If CDbl(dsDatos.Tables("ImportesDePago").Rows(i).Item("ImporteDivisaOrigen")) <> 0.0 Then
                sBody += "     <tr>"
                sBody += "        <td colspan='5'></td>"
                sBody += "        <td colspan='5'><span style='font-size: 10pt;'>" & dsDatos.Tables("ImportesDePago").Rows(i).Item("DocumentoDePago") & "</span></td>"
                sBody += "        <td colspan='8' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(CDbl(dsDatos.Tables("ImportesDePago").Rows(i).Item("ImporteDivisaOrigen").ToString), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                sBody += "     </tr>"
                ImportePagado += CDbl(dsDatos.Tables("ImportesDePago").Rows(i).Item("ImporteDivisaOrigen"))
            End If
        Next
        ' The difference is rounded to the amount decimals before the comparison, so float noise
        ' does not produce a zero change row. Example: total 12.35, paid 20.00, two decimals gives
        ' 7.65. An underpayment gives a negative figure.
        If Math.Round(ImportePagado - TotalTicket, dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) <> 0 Then
            sBody += "     <tr>"
            sBody += "        <td colspan='5'></td>"
            sBody += "        <td colspan='5'><span style='font-size: 10pt;'>" & "Change" & "</span></td>"
            sBody += "        <td colspan='8' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(Math.Round(ImportePagado - TotalTicket, dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
            sBody += "     </tr>"
        End If


        sBody += "        <tr><td colspan='18' style='font-size: 10pt;HEIGHT: 20px'></td></tr>"

        ' Lists one row per tax rate, with the base, the rate and the tax amount. Rates with a
        ' zero base are skipped.
        For i = 0 To dsDatos.Tables("LiquidacionImpuestos").Rows.Count - 1
            If CDbl(dsDatos.Tables("LiquidacionImpuestos").Rows(i).Item("ImporteBase")) <> 0.0 Then
                sBody += "     <tr>"

                sBody += "        <td colspan='3' style='TEXT-ALIGN: center;font-size: 10pt'>" & Format(dsDatos.Tables("LiquidacionImpuestos").Rows(i).Item("ImporteBase"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"

                sBody += "        <td colspan='2' style='font-size: 10pt'>" & dsDatos.Tables("LiquidacionImpuestos").Rows(i).Item("Valor") & "%</td>"

                sBody += "        <td colspan='3' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(dsDatos.Tables("LiquidacionImpuestos").Rows(i).Item("ImporteImpuestos"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                sBody += "        <td colspan='10'></td>"
                sBody += "     </tr>"
            End If
        Next

        sBody += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

        sDescr1 = "Employee"
        sBody += "        <tr >"
        sBody += "           <td colspan='4'><span style='font-size: 10pt;'>" & sDescr1 & ":</td>"
        ' The seller's name comes from row 0 of the Vendedor table.
        sBody += "           <td colspan='14'><span style='font-size: 10pt;'>" & dsDatos.Tables("Vendedor").Rows(0).Item("Nombre") & "</span></td>"
        sBody += "        </tr>"
        sBody += "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

        sBody += "     </tbody>"
        sBody += "  </table>"
        sBody += "</body>"

        ' Sent with no blind copy and no attachment.
        EnviarMail(sPara, sTexto, sBody, "", "", True)

    End Sub

    ''' <summary>
    ''' Resolves the sender address and SMTP settings, then sends sBody as HTML to sPara. Any
    ''' failure while resolving or sending ends in a message box rather than reaching the caller.
    ''' sCC, when given, is added as a blind copy. eImpresion is accepted but not read in this
    ''' method.
    ''' </summary>
    Private Sub EnviarMail(ByVal sPara As String, ByVal sAsunto As String, ByVal sBody As String, Optional ByVal sCC As String = "", Optional ByVal sRutaAttach As String = "", Optional ByVal eImpresion As Boolean = False)

        Dim ex As Exception
        Dim Puerto As Integer
        Dim sError As String = ""
        Dim sMailOrigen, sSMTPHost As String
        Dim sSMTPUsuario, sSMTPPassword As String

        sMailOrigen = ""
        sSMTPHost = ""
        sSMTPUsuario = ""
        sSMTPPassword = ""
        ' A line break is appended after the caller's HTML before sending.
        sBody += "<br/>   "

        Try
            ' On an sydeRel, all four form fields are required. The user name is both the
            ' sender address and the SMTP login.
            If Aplicacion.blnSydeRel = True Then
                ' Any empty field cancels the send after a warning. A non-numeric port passes this
                ' check but makes CInt throw, which the outer Catch reports.
                If txtUsuario.Text = "" OrElse txtSMTP.Text = "" OrElse txtPuerto.Text = "" OrElse txtPwd.Text = "" Then
                    XtraMessageBox.Show("Incorrect eTicket configuration", Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    sMailOrigen = txtUsuario.Text
                    sSMTPHost = txtSMTP.Text
                    Puerto = CInt(txtPuerto.Text)
                    sSMTPUsuario = txtUsuario.Text
                    sSMTPPassword = txtPwd.Text
                End If
            Else

                Dim dtVendTPV As DataTable
                ' Looks up the current seller. Rows(0) assumes the seller exists; an empty result
                ' throws and lands in the outer Catch.
                dtVendTPV = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Aplicacion.iVendedor, False, True)
                ' A seller without a linked back-office user falls through to the warning at the
                ' final Else.
                If dtVendTPV.Rows(0)("UsuarioVGE") IsNot DBNull.Value Then
                    Dim dtUsuario As DataTable
                    dtUsuario = VGSQL.ExecuteSQL2DT("SELECT * FROM Usuarios WHERE Codigo='" & Replace(CStr(dtVendTPV.Rows(0)("UsuarioVGE")), "'", "''") & "'", False, True)
                    If dtUsuario IsNot Nothing AndAlso dtUsuario.Rows.Count > 0 Then
                        ' Server, email and port must all be non-null and non-empty. The SMTP user
                        ' and password are optional and stay "" when NULL.
                        If dtUsuario.Rows(0)("SMTPServidor") IsNot DBNull.Value AndAlso dtUsuario.Rows(0)("SMTPServidor") <> "" AndAlso dtUsuario.Rows(0)("Email") IsNot DBNull.Value AndAlso dtUsuario.Rows(0)("Email") <> "" AndAlso dtUsuario.Rows(0)("SMTPPuerto") IsNot DBNull.Value AndAlso dtUsuario.Rows(0)("SMTPPuerto") <> "" Then
                            sMailOrigen = CStr(dtUsuario.Rows(0)("Email"))
                            sSMTPHost = CStr(dtUsuario.Rows(0)("SMTPServidor"))
                            Puerto = CInt(dtUsuario.Rows(0)("SMTPPuerto"))
                            If dtUsuario.Rows(0)("SMTPUsuario") IsNot DBNull.Value Then
                                sSMTPUsuario = CStr(dtUsuario.Rows(0)("SMTPUsuario"))
                            End If
                            If dtUsuario.Rows(0)("SMTPPassword") IsNot DBNull.Value Then
                                sSMTPPassword = CStr(dtUsuario.Rows(0)("SMTPPassword"))
                            End If
                        Else
                            XtraMessageBox.Show("El usuario " & dtVendTPV.Rows(0)("UsuarioVGE") & " no está correctamente configurado para el envío de e-mails.", Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    Else
                        XtraMessageBox.Show("El usuario " & dtVendTPV.Rows(0)("UsuarioVGE") & " no existe.", Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub
                    End If
                Else
                    XtraMessageBox.Show("El vendedor " & dtVendTPV.Rows(0)("Nombre") & " no tiene un usuario de backoffice asociado, necesario para el envío de e-mails.", Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            ' These credentials are used only when a password was found. Otherwise the client
            ' falls back to the default credentials.
            Dim MyCreds As NetworkCredential = New NetworkCredential()
            ' Using disposes both the message and the client even when sending throws.
            Using objEmail As New MailMessage(), client As New SmtpClient(sSMTPHost)

            objEmail.From = New System.Net.Mail.MailAddress(sMailOrigen)
            objEmail.To.Add(sPara)
            ' The optional address goes to Bcc, so the main recipient does not see it.
            If sCC <> "" Then objEmail.Bcc.Add(sCC)
            objEmail.Subject = sAsunto
            objEmail.Body = sBody
            objEmail.IsBodyHtml = True
            objEmail.Priority = MailPriority.Normal

            MyCreds.UserName = sSMTPUsuario
            MyCreds.Password = sSMTPPassword
            client.Port = Puerto
            ' The port alone decides whether SSL is used: 587 or 465 turn it on, while 25 leaves
            ' it off.
            If Puerto > 300 Then client.EnableSsl = True Else client.EnableSsl = False
            client.DeliveryMethod = SmtpDeliveryMethod.Network
            ' An empty password switches to the process's default credentials, so any SMTP user
            ' name is then ignored.
            If sSMTPPassword = "" Then
                client.UseDefaultCredentials = True
            Else
                client.UseDefaultCredentials = False
                client.Credentials = MyCreds
            End If
            ' If a plain send fails, the error is kept and the send is retried once with SSL
            ' enabled. If SSL was already on, the error is rethrown to the outer handler.
            Try
                client.Send(objEmail)
            Catch ex
                sError = " 1-> " & ex.Message
                If client.EnableSsl Then Throw
                client.EnableSsl = True
                client.Send(objEmail)
            End Try
            End Using

        Catch ex
            ' sError holds the first-attempt message when a retry happened, so the box can show
            ' both " 1->" and " 2->" parts. Errors raised before sending show only the " 2->"
            ' part.
            sError += " 2-> " & ex.Message
            XtraMessageBox.Show(sError, Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region


End Class
