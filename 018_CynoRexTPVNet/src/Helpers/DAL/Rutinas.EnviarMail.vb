' Mail and print helpers for Rutinas. EnviarMail builds an HTML message, takes its SMTP settings
' either from the company row or from the seller's back-office user, and sends it, retrying once
' with SSL flipped. The two budget senders feed it: one turns ticket text lines into an HTML body,
' the other converts a saved Crystal report to PDF through ExportToPDF and attaches it.
' ImprimirExistencias assembles a stock DataSet, writes it to XML and then prints it as a ticket
' or a report, while ObtenerMiIp asks the licence web service for the client IP. All of them read
' row 0 of tables in Aplicacion, Parametros and Venta, so those must already be loaded.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports CynoRex.TPV.Net.Helpers
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports CynoRex.Win
Imports CynoRex.Helpers
Imports System.Collections.ArrayList

Namespace Helpers.DAL

Partial Public Class Rutinas

#Region " Métodos "

    ''' <summary>
    ''' Sends an HTML mail through the company account in SydeRel mode, otherwise through the
    ''' seller's back office account. Setup problems are shown in a message box and nothing is sent.
    ''' </summary>
    Public Shared Sub EnviarMail(ByVal sPara As String, ByVal sAsunto As String, ByVal sBody As String, Optional ByVal sCC As String = "", Optional ByVal sRutaAttach As String = "", Optional ByVal eImpresion As Boolean = False)

        Dim dttUsuarioBO As DataTable
        ' Mensaje collects the error text of the first send attempt and of the retry, for the
        ' final message box.
        Dim Puerto As Integer, Mensaje As String
        Dim sSMSServidor As String = ""
        Dim sEmail As String = ""

        ' These start empty so that a back-office user without SMTPUsuario or SMTPPassword leaves
        ' them blank; an empty password later switches the client to default credentials.
        Dim sSMTPUsuario As String = ""
        Dim sSMTPPassword As String = ""
        Dim Msg As System.Net.Mail.MailMessage
        Dim Client As System.Net.Mail.SmtpClient
        Dim Cred As System.Net.NetworkCredential

        ' The signature block (company name, tax id, store address and phones) is added only when
        ' eImpresion is False. It also closes the body and html elements, so callers pass an
        ' opened html document without closing tags.
        If Not eImpresion Then

            ' Firma is optional and a null signature is skipped, but the other company and store
            ' fields are concatenated without null checks.
            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Firma") Is DBNull.Value Then
                sBody &= "<span style='font-size:8pt;font-family:Verdana'>" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Firma") & "</span><br/>"
            End If
            sBody += "<br />"
            sBody &= "<span style='font-size:8pt;font-family:Verdana'>" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nombre") & "</span><br/>"
            sBody &= "<span style='font-size:8pt;font-family:Verdana'>" & "CIF:" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nif") & "</span><br/>"
            sBody &= "<span style='font-size:8pt;font-family:Verdana'>" & Aplicacion.dttTienda.Rows(0).Item("Domicilio") & " " & Aplicacion.dttTienda.Rows(0).Item("CodigoPostal") & " " & Aplicacion.dttTienda.Rows(0).Item("Poblacion") & "</span><br/>"
            sBody &= "<span style='font-size:8pt;font-family:Verdana'>" & "TEL:" & Aplicacion.dttTienda.Rows(0).Item("Telefono1") & "</span><br/>"
            sBody &= "<span style='font-size:8pt;font-family:Verdana'>" & "FAX:" & Aplicacion.dttTienda.Rows(0).Item("Fax") & "</span><br />"
            sBody += "<br />"

            sBody += "</body>"
            sBody += "</html>"

        End If
        ' The translated confidentiality warning is appended in every case; when the signature was
        ' added it lands after the closing html tag.
        sBody += Aplicacion.CadenaTraducida("Generico", "AdvertenciaConfidialidad", False)
        sBody += "<br/>   "

        Try

            ' When blnSydeRel is set, the company's own mail settings are used; otherwise the
            ' account comes from the seller's back-office user.
            If Aplicacion.blnSydeRel Then

                'Preparem el compte e-mail per enviar l'e-mail.
                'Utilitzem per l'enviament els parametres del correu de l'empresa.
                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSUsuario") Is DBNull.Value Then
                    ' Each of the four company fields must be both non-null and non-empty. Any
                    ' failure jumps to salir, the same warning reached when SMSUsuario is null,
                    ' and only when all four pass does execution fall through to the assignments
                    ' below.
                    If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSUsuario") = "" Then
                        If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSRemite") Is DBNull.Value Then
                            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSRemite") = "" Then
                                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSSufijo") Is DBNull.Value Then
                                    If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSSufijo") = "" Then
                                        If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSContraseña") Is DBNull.Value Then
                                            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSContraseña") = "" Then
                                            Else
                                                GoTo salir
                                            End If
                                        Else
                                            GoTo salir
                                        End If
                                    Else
                                        GoTo salir
                                    End If
                                Else
                                    GoTo salir
                                End If
                            Else
                                GoTo salir
                            End If
                        Else
                            GoTo salir
                        End If
                    Else
                        GoTo salir
                    End If
                Else
' Shared exit for missing company mail settings: the platform name in the message depends on
' blnVgeonCloud, and the sub returns without sending. Finally still runs, but Msg and Client are
' Nothing there.
salir:
                    Dim sMensaje As String
                    If Aplicacion.blnVgeonCloud Then
                        sMensaje = System.String.Format(Aplicacion.CadenaTraducida("Generico", "msg_CorreoNoConfigurado", False), "TelviZa onCloud")
                    Else
                        sMensaje = System.String.Format(Aplicacion.CadenaTraducida("Generico", "msg_CorreoNoConfigurado", False), "SydeRel")
                    End If
                    XtraMessageBox.Show(sMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' The SMS fields are reused for mail: SMSUsuario is both sender address and login,
                ' SMSRemite is the server and SMSSufijo the port, which must convert to Integer.
                sEmail = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSUsuario")
                sSMSServidor = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSRemite")
                Puerto = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSSufijo")
                sSMTPUsuario = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSUsuario")
                sSMTPPassword = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SMSContraseña")

            Else

                ' A seller without a linked UsuarioVGE gets a warning and nothing is sent.
                If Not Venta.Vendedor.Rows(0).Item("UsuarioVGE") Is DBNull.Value Then

                    ' Single quotes in the code are doubled so the SQL literal stays well formed.
                    dttUsuarioBO = VGSQL.ExecuteSQL2DT("SELECT * FROM Usuarios WHERE Codigo='" & Replace(CStr(Venta.Vendedor.Rows(0).Item("UsuarioVGE")), "'", "''") & "'", False, True)

                    ' A null result or no matching row both lead to the "does not exist" warning.
                    If Not dttUsuarioBO Is Nothing AndAlso dttUsuarioBO.Rows.Count > 0 Then

                        'Preparem el compte e-mail per enviar l'e-mail.
                        'Utilitzem per l'enviament els parametres SMTP de l'usuari del back office.
                        If Not dttUsuarioBO.Rows(0).Item("SMTPServidor") Is DBNull.Value Then
                            ' Server, user and port must all be present and non-empty; the
                            ' password is not checked, and any gap goes to salir2.
                            If Not dttUsuarioBO.Rows(0).Item("SMTPServidor") = "" Then
                                If Not dttUsuarioBO.Rows(0).Item("SMTPUsuario") Is DBNull.Value Then
                                    If Not dttUsuarioBO.Rows(0).Item("SMTPUsuario") = "" Then
                                        If Not dttUsuarioBO.Rows(0).Item("SMTPPuerto") Is DBNull.Value Then
                                            If Not dttUsuarioBO.Rows(0).Item("SMTPPuerto") = "" Then
                                            Else
                                                GoTo salir2
                                            End If
                                        Else
                                            GoTo salir2
                                        End If
                                    Else
                                        GoTo salir2
                                    End If
                                Else
                                    GoTo salir2
                                End If
                            Else
                                GoTo salir2
                            End If
                        Else
salir2:
                            XtraMessageBox.Show("El usuario " & Venta.Vendedor.Rows(0).Item("UsuarioVGE") & " no está correctamente configurado para el envío de e-mails.", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If

                        ' The user's Email becomes the From address, and SMTPPuerto must convert
                        ' to Integer for Puerto.
                        sEmail = dttUsuarioBO.Rows(0).Item("Email")
                        sSMSServidor = dttUsuarioBO.Rows(0).Item("SMTPServidor")
                        Puerto = dttUsuarioBO.Rows(0).Item("SMTPPuerto")
                        If Not dttUsuarioBO.Rows(0).Item("SMTPUsuario") Is DBNull.Value Then sSMTPUsuario = dttUsuarioBO.Rows(0).Item("SMTPUsuario")
                        If Not dttUsuarioBO.Rows(0).Item("SMTPPassword") Is DBNull.Value Then sSMTPPassword = dttUsuarioBO.Rows(0).Item("SMTPPassword")

                    Else

                        XtraMessageBox.Show("El usuario " & Venta.Vendedor.Rows(0).Item("UsuarioVGE") & " no existe.", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Exit Sub

                    End If

                Else

                    XtraMessageBox.Show("El vendedor " & Venta.Vendedor.Rows(0).Item("Nombre") & " no tiene un usuario de backoffice asociado, necesario para el envío de e-mails.", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub

                End If

            End If

            Cred = New System.Net.NetworkCredential
            Msg = New System.Net.Mail.MailMessage
            Client = New System.Net.Mail.SmtpClient(sSMSServidor)
            ' The display name is the company name whichever account sends.
            Msg.From = New System.Net.Mail.MailAddress(sEmail, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nombre"))
            Msg.To.Add(sPara)
            ' The sCC argument is added as a blind copy, so the main recipient does not see it.
            If Not sCC = "" Then Msg.Bcc.Add(sCC)

            ' With mail confirmation on, the sending account also gets a blind copy of the mail.
            If Parametros.General.Configuracion.blnMailConfirmacion Then
                Msg.Bcc.Add(sEmail)
            End If
            Msg.Subject = sAsunto
            Msg.Body = sBody

            Msg.IsBodyHtml = True

            Msg.Priority = System.Net.Mail.MailPriority.Normal

            Cred.UserName = sSMTPUsuario
            Cred.Password = sSMTPPassword

            Client.Port = Puerto
            ' SSL is chosen from the port number: 465 or 587 turn it on, 25 leaves it off. If that
            ' choice is wrong, the retry below uses the opposite setting.
            If Puerto > 300 Then
                Client.EnableSsl = True
            Else
                Client.EnableSsl = False
            End If

            Client.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network

            ' An empty password makes the client authenticate as the current Windows user instead
            ' of using Cred, even when a user name was found.
            If sSMTPPassword = "" Then
                Client.UseDefaultCredentials = True
            Else
                Client.UseDefaultCredentials = False
                Client.Credentials = Cred
            End If

            ' A missing attachment file is skipped silently and the mail goes out without it.
            If Not sRutaAttach = "" Then
                If IO.File.Exists(sRutaAttach) Then
                    Msg.Attachments.Add(New System.Net.Mail.Attachment(sRutaAttach))
                End If
            End If

            ' On any failure the same message is sent once more with SSL inverted. The first error
            ' is kept in Mensaje, so if the retry also fails both texts are shown together.
            Try
                Client.Send(Msg)
            Catch ex As Exception
                Mensaje = " 1-> " & ex.Message
                Client.EnableSsl = Not Client.EnableSsl
                Client.Send(Msg)
            End Try

        Catch ex As Exception

            ' Errors raised while building the message, such as an invalid address in sPara, also
            ' end up here and are shown to the user rather than raised to the caller.
            Mensaje = Mensaje & " 2-> " & ex.Message
            XtraMessageBox.Show(Mensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            ' Both objects are disposed on every path, including the early Exit Sub paths where
            ' they are still Nothing and are skipped.
            If Not Msg Is Nothing Then Msg.Dispose()
            If Not Client Is Nothing Then Client.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Asks the user for confirmation, then renders the budget ticket lines as an HTML body and
    ''' mails it to sPara with the signature block.
    ''' </summary>
    Private Shared Function EnviarMailPresupuestoDTI(ByVal iYear As Integer, ByVal sSerie As String, ByVal iPresupuesto As Integer, ByVal alTicket As ArrayList, ByVal sPara As String) As Boolean

        Dim sSubject, sBody As String

        ' Any answer other than No goes ahead with sending.
        If XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_EnviarDocumento", False), Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.No Then
            ' For example, serie "a", number 12 gives the translated budget word followed by ":
            ' a-12/" and iYear; the serie is not upper-cased here, unlike in the file names of the
            ' RPT variant.
            sSubject = Aplicacion.CadenaTraducida("frmPresupuestos", "Presupuesto", False) & ": " & sSerie & "-" & iPresupuesto & "/" & iYear.ToString
            sBody = ""

            ' Seteamos los parametros de impresion
            Dim ImpresoraArticulos As New DirectPrintHelper(Parametros.Impresion.Presupuesto.dttTPVPeriferico)
            ' The ticket lines are handed to the printer helper built from the budget peripheral
            ' settings. Its TextoPantalla returns screen text joined with CRLF, which is split
            ' back into lines here.
            ImpresoraArticulos.ArrayListTexto = alTicket

            Dim arrTicket() As String = Split(ImpresoraArticulos.TextoPantalla(), vbCrLf)
            Dim sLinea As String
            'Cuerpo del mensaje
            sBody = "<html>"
            ' The body opens html and body but leaves them unclosed, because EnviarMail, called
            ' with eImpresion False, appends the signature and the closing tags.
            sBody = sBody + "<meta http-equiv='Content-Type' content='text/html; charset=iso-8859-1' />"
            sBody = sBody + "<body>"
            sBody = sBody + "<br/>"
            For Each sLinea In arrTicket
                ' Spaces become &nbsp; so the column alignment of the ticket survives HTML
                ' whitespace collapsing.
                sBody = sBody & "<span style='font-size: 9pt; color: #333399; font-family: Verdana'><strong>" & Replace(sLinea, " ", "&nbsp;") & "</strong></span><br/>"
            Next
            sBody = sBody + "<br />"

            ' The mail is sent with no copy and no attachment.
            EnviarMail(sPara, sSubject, sBody, "", "", False)

        End If

    End Function

    ''' <summary>
    ''' Asks for confirmation, converts the budget's saved .rpt file into a PDF in the same folder
    ''' and mails it as an attachment.
    ''' </summary>
    Private Shared Function EnviarMailPresupuestoRPT(ByVal iYear As Integer, ByVal sSerie As String, ByVal iPresupuesto As Integer, ByVal sPara As String) As Boolean

        Dim sSubject, sBody As String

        If XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_EnviarDocumento", False), Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.No Then

            sSubject = Aplicacion.CadenaTraducida("frmPresupuestos", "Presupuesto", False) & ": " & sSerie & "-" & iPresupuesto & "/" & iYear.ToString
            sBody = ""
            Dim sFicheroInformeImpreso As String = ""

            ' Expects a report previously saved under this name in the printed-reports folder. For
            ' example, store 1, box 2, budget 12, serie "a" gives "T1C2PP12A" followed by iYear
            ' and ".rpt".
            sFicheroInformeImpreso = Parametros.Impresion.General.strDirectorioInformesImpresos & "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "PP" & iPresupuesto & sSerie.ToUpper() & iYear & ".rpt"

            Dim sFicheroPDF As String = Parametros.Impresion.General.strDirectorioInformesImpresos & Aplicacion.CadenaTraducida("frmPresupuestos", "Presupuesto", False) & "_" & iPresupuesto & sSerie.ToUpper() & iYear & ".pdf"
            ' If the report file is missing or the export fails, the exception leaves this
            ' function and no mail is sent.
            ExportToPDF(sFicheroInformeImpreso, sFicheroPDF)
            sFicheroInformeImpreso = sFicheroPDF
            ' The body is empty, so the mail holds only the signature block and the warning, with
            ' the PDF attached.
            EnviarMail(sPara, sSubject, sBody, "", sFicheroInformeImpreso, False)

        End If

    End Function

    ''' <summary>
    ''' Loads a Crystal report file and exports it to sDestino as a PDF. The report is closed and
    ''' disposed whether or not the export succeeds, and any error reaches the caller.
    ''' </summary>
    Public Shared Sub ExportToPDF(ByVal FileName As String, ByVal sDestino As String)

        Dim reportDocument As New ReportDocument
        Try
        reportDocument.Load(FileName, OpenReportMethod.OpenReportByDefault)

        ' Create a Shared.ExportOptions object.
        Dim exportOpts As ExportOptions = reportDocument.ExportOptions

        ' Set the Shared.ExportOptions to export to PDF format.
        exportOpts.ExportFormatType = ExportFormatType.PortableDocFormat
        exportOpts.ExportDestinationType = ExportDestinationType.DiskFile
        ' Set the DestinationOptions property to a new Shared.DiskFileDestinationOptions
        ' object.
        exportOpts.DestinationOptions = New DiskFileDestinationOptions

        Dim DiskOpts As New DiskFileDestinationOptions
        ' The file name is set on the DiskFileDestinationOptions object assigned just above, read
        ' back through ExportOptions.
        CType(reportDocument.ExportOptions.DestinationOptions, DiskFileDestinationOptions).DiskFileName = sDestino

        ' Export the report.
        reportDocument.Export()
        Finally
            reportDocument.Close()
            reportDocument.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Imprime las Existencias
    ''' </summary>
    Public Shared Function ImprimirExistencias(ByVal dttExistencias As DataTable, ByVal sValorado As String, ByVal sAlmacen As String, ByVal AgrupadoPorFamilia As Boolean, ByVal sFiltro As String) As Boolean
        Dim drFila As DataRow

        Dim dsExistencias As DataSet
        Dim dttCabecera As New DataTable
        Dim blnRetorno As Boolean
        Dim Ticket As ArrayList
        Dim sRuta As String
        Try
            blnRetorno = True
            dsExistencias = New DataSet("DSExistencias")
            ' The caller's table is renamed in place, so the report can refer to it as
            ' Existencias.
            dttExistencias.TableName = "Existencias"


            ' The company, box, store and current-seller tables supply the report's header data;
            ' the seller comes from the last seller code of the current sale header.
            dsExistencias.Tables.Add(Tablas.Empresa())
            dsExistencias.Tables.Add(Tablas.Caja(0, 0))
            dsExistencias.Tables.Add(Tablas.Tienda(0))
            dsExistencias.Tables.Add(Tablas.Vendedor(Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo")))


            ' A copy is added because a DataTable can belong to only one DataSet; the copy keeps
            ' the new name.
            dsExistencias.Tables.Add(dttExistencias.Copy)

            dttCabecera.TableName = "Cabecera"

            'Creamos las columnas
            dttCabecera.Columns.Add("Valorado", GetType(String))
            dttCabecera.Columns.Add("Almacen", GetType(String))
            dttCabecera.Columns.Add("FechaDocumento", GetType(String))
            dttCabecera.Columns.Add("EsValorado", GetType(String))
            dttCabecera.Columns.Add("Agrupado", GetType(String))
            dttCabecera.Columns.Add("Filtro", GetType(String))

            drFila = dttCabecera.NewRow

            drFila.Item("Valorado") = sValorado
            drFila.Item("Almacen") = sAlmacen
            ' The current time is stored as text in the String column, formatted by the current
            ' culture.
            drFila.Item("FechaDocumento") = Now
            ' EsValorado is "N" only when sValorado exactly matches the translated SinValorar
            ' text; any other label, including an empty one, gives "S".
            If sValorado = Aplicacion.CadenaTraducida("frmListadoExistencias", "SinValorar", False) Then
                drFila.Item("EsValorado") = "N"
            Else
                drFila.Item("EsValorado") = "S"
            End If
            drFila.Item("Agrupado") = IIf(AgrupadoPorFamilia, "S", "N")
            drFila.Item("Filtro") = sFiltro


            dttCabecera.Rows.Add(drFila)

            dsExistencias.Tables.Add(dttCabecera)

            Traducir(dsExistencias)


            ' The DataSet, schema included, is written to Existencias.xml in the data folder on
            ' every call, before any printing.
            dsExistencias.WriteXml(Aplicacion.strDirectorioDatos + "Existencias.xml", XmlWriteMode.WriteSchema)
            ' Printing happens only when it is enabled and the peripheral's first row is marked
            ' Activo; otherwise the function still returns True.
            If Parametros.Impresion.Existencias.blnImprimir AndAlso Parametros.Impresion.Existencias.dttTPVPeriferico.Rows(0).Item("Activo") Then

                ' Ticket format builds text lines for the ticket printer; otherwise a report
                ' document is generated from the same DataSet.
                If Parametros.Impresion.Existencias.blnFormatoTicket Then
                    Dim oDocTicket As New DocumentoTicket(Parametros.Impresion.Existencias.strFicheroDocumento)
                    oDocTicket.Generar(dsExistencias)

                    Ticket = oDocTicket.ArrayTicket

                    ' Slashes and colons are stripped from the current time because file names
                    ' cannot contain them, so the resulting name depends on the culture's date
                    ' format.
                    sRuta = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "Existencias_" & Replace(Replace(Now.ToString, "/", ""), ":", "") & ".dti"

                    sRuta = Parametros.Impresion.General.strDirectorioInformesImpresos & sRuta
                    ' A copy of the ticket text is kept as a .dti file in the printed-reports
                    ' folder before it is printed or previewed.
                    EscribeAFichero(sRuta, Ticket)

                    ' Without preview the ticket goes straight to the peripheral with the
                    ' configured number of copies; with preview a modal viewer shows it.
                    If Parametros.Impresion.Existencias.blnVistaPreliminar = False Then
                        oDocTicket.Imprimir(Parametros.Impresion.Existencias.intNumeroDeCopias, Parametros.Impresion.Existencias.dttTPVPeriferico)
                    Else

                        Dim VTicket As New VisorTicket

                        With VTicket
                            .EsTicket = False
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = Parametros.Impresion.Existencias.intNumeroDeCopias
                            .Ticket = Ticket
                            ' The recover buttons are hidden because this viewer shows a stock
                            ' listing.
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With

                    End If
                Else

                    Dim oDoc As New DocumentoInforme(Parametros.Impresion.Existencias.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Existencias.dttTPVPeriferico)
                    oDoc.ActivarFormulasInforme()

                    oDoc.Generar(dsExistencias)

                    sRuta = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "Existencias_" & Replace(Replace(Now.ToString, "/", ""), ":", "") & ".rpt"

                    sRuta = Parametros.Impresion.General.strDirectorioInformesImpresos & sRuta
                    ' The generated report is saved as .rpt in the printed-reports folder before
                    ' it is printed or previewed.
                    oDoc.ExportToRPT(sRuta)


                    If Parametros.Impresion.Existencias.blnVistaPreliminar = False Then
                        oDoc.Imprimir(Parametros.Impresion.Existencias.intNumeroDeCopias)
                    Else

                        Dim VInforme As New VisorInforme

                        With VInforme
                            .Documento = oDoc

                            If Parametros.Impresion.Existencias.blnVistaPreliminar = True Then
                                .ShowDialog()
                            End If

                        End With

                        VInforme.Dispose()

                    End If

                End If

            End If

        Catch ex As System.Exception

            ' The file log is written only when logging is enabled.
            If Parametros.General.Configuracion.blnUtilizarLog Then
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error Imprimiendo Existencias: " & ex.Message)
            End If

            ' The error is always stored through GuardarError, and the function returns False
            ' instead of raising.
            Aplicacion.GuardarError(Now.ToString & " -> Error Imprimiendo Existencias: " & ex.Message, "")
            blnRetorno = False

        End Try

        Return blnRetorno

    End Function

    ''' <summary>
    ''' Asks the licence web service for the IP address it sees for this client. The URL is reset on
    ''' each call and the timeout is 120000 ms, two minutes; any failure, including a timeout,
    ''' yields an empty string.
    ''' </summary>
    Public Shared Function ObtenerMiIp() As String

        Try
            Aplicacion.WSLicencia.Url = Aplicacion.strLicenciaUrl
            Aplicacion.WSLicencia.Timeout = 120000
            ObtenerMiIp = Aplicacion.WSLicencia.IpClient()
        Catch ex As Exception
            ObtenerMiIp = ""
        End Try

    End Function

#End Region

End Class

End Namespace
