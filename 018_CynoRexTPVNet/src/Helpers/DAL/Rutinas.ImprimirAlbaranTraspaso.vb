' Builds a transfer delivery note data set from the current sale, the store configuration and the
' caller's header and detail tables, saves it as XML, then prints it along one of four paths
' chosen by settings: valued or non-valued, each as a ticket or as a report. The ticket paths and
' the valued report path always save a copy of the rendered document under the printed-reports
' directory; the non-valued report path does so only when configured. Each path may then ask the
' user before printing directly or showing a preview. A second routine asks whether to print a
' gift ticket and passes the work to BaseImprimirTicketRegalo.
Imports System.Xml
Imports DevExpress.XtraEditors
Imports CynoRex.Win.Helpers
Imports System.Windows.Forms
Imports System.Data
Imports CynoRex.TPV.Net.Parametros
Imports System.IO.Ports
Imports System.ServiceProcess

Namespace Helpers.DAL
Partial Public Class Rutinas

#Region "Imprimir albarán traspaso"

    ''' <summary>
    ''' Imprime el albarán de traspaso
    ''' </summary>
    Public Shared Function ImprimirAlbaranTraspaso(ByVal dttAlbaranTraspaso As DataTable, ByVal dttDet As DataTable, ByVal bEsDeEntrada As Boolean, _
                                                   Optional ByVal bPreguntarImpresion As Boolean = True) As Boolean
        ' The result starts True and becomes False only in the Catch block. Declining the prompt
        ' or having printing disabled still returns True.
        Dim dstAlbaranTraspaso As DataSet
        Dim dttClienteHabitual As DataTable
        Dim dttVarios As New DataTable
        Dim drwVarios As DataRow
        Dim blnResultado As Boolean = True
        Dim lngNumeroDeLineasTotal As Long
        Dim nombreRPTTICK As String
        Dim strSufijoInforme As String

        Try
            ' *** Rellenamos el DataSet con los datos necesarios para el informe ***
            dttClienteHabitual = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Venta.Cliente.Rows(0)("CodigoDeCliente"), False, True)

            lngNumeroDeLineasTotal = NuevaPosicionCinta()

            ' ADO.NET lets a DataTable belong to only one DataSet. The caller's dttDet and
            ' dttAlbaranTraspaso must therefore not already be in another DataSet, or Tables.Add
            ' throws and the method returns False.
            dstAlbaranTraspaso = New DataSet("AlbaranTraspasoAT")
            dstAlbaranTraspaso.Tables.Add(Tablas.Empresa)
            ' Source and destination warehouses are both read from the first header row. A header
            ' table with no rows fails here.
            dstAlbaranTraspaso.Tables.Add(Tablas.Almacen(CInt(dttAlbaranTraspaso.Rows(0)("CodigoDeAlmacen"))))
            dstAlbaranTraspaso.Tables.Add(Tablas.Caja(0, 0))
            If General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") = dttClienteHabitual.Rows(0)("CodigoDeCliente") Then 'Si no tiene cliente empresa asignado, se imprime cliente habitual.
                dstAlbaranTraspaso.Tables.Add(Tablas.Cliente(-1))
            Else
                dstAlbaranTraspaso.Tables.Add(Tablas.Cliente(CInt(dttClienteHabitual.Rows(0)("CodigoDeCliente"))))
            End If
            dstAlbaranTraspaso.Tables.Add(Tablas.Vendedor(CInt(Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo"))))
            dstAlbaranTraspaso.Tables.Add(dttDet)
            dstAlbaranTraspaso.Tables.Add(dttAlbaranTraspaso)

            dstAlbaranTraspaso.Tables.Add(Tablas.AlmacenDestino(CInt(dttAlbaranTraspaso.Rows(0)("CodigoDeAlmacenDestino"))))
            ' Varios is a one-row table of values the templates cannot read directly from the
            ' other tables: the total quantity, the entry/exit flag and the note number.
            With dttVarios
                .Columns.Add("CantidadTotal", System.Type.GetType("System.Double"))
                .Columns.Add("EntradaOSalida", System.Type.GetType("System.String"))
                .Columns.Add("CodigoAlbaran", System.Type.GetType("System.String"))
            End With
            drwVarios = dttVarios.NewRow()
            ' The total is summed over all detail rows. For example, quantities 3 and 2.5 give
            ' 5.5. An empty detail table makes Compute return DBNull, so the field stays null.
            drwVarios("CantidadTotal") = dttDet.Compute("SUM(Cantidad)", "")
            drwVarios("EntradaOSalida") = IIf(bEsDeEntrada, "E", "S")
            drwVarios("CodigoAlbaran") = dttAlbaranTraspaso.Rows(0)("Numero")
            dttVarios.Rows.Add(drwVarios)
            dttVarios.TableName = "Varios"
            dstAlbaranTraspaso.Tables.Add(dttVarios)

            ' *** Tabla de traducciones ***
            Traducir(dstAlbaranTraspaso)

            ' The XML file is rewritten on every call, schema included. It is written before the
            ' printing-enabled check, so it is refreshed even when nothing is printed.
            dstAlbaranTraspaso.WriteXml(Aplicacion.strDirectorioDatos & "AlbaranTraspaso.xml", XmlWriteMode.WriteSchema)

            ' Single quotes in the series are doubled so the value stays inside the SQL literal.
            ' The CASE turns a NULL suffix into an empty string.
            strSufijoInforme = ExecuteSQLScalar("SELECT CASE WHEN SufijoRpt IS NULL THEN '' ELSE SufijoRpt END FROM SeriesDocumentos WHERE Serie='" & Replace(dttAlbaranTraspaso.Rows(0)("Serie").ToString(), "'", "''") & "'", True)

            If General.Configuracion.blnUtilizarLog Then
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ImprimirAlbaranTraspaso: Tablas creadas OK")
            End If


            ' This happens after the XML file is written. If printing is disabled or the
            ' peripheral is inactive, the routine reports success without rendering anything.
            If Impresion.AlbaranTraspaso.blnImprimir = False OrElse Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows(0)("Activo") = False Then
                Return True
            End If

            ' The store's AlbaranValorado flag chooses between the valued and non-valued template
            ' lists. Only the first entry of the chosen list is used.
            If General.Configuracion.dttTienda.Rows(0)("AlbaranValorado") Then  ' Imprime formato valorado

                ' The template name is reset from the list on every call, so a suffix added on an
                ' earlier call is not stacked onto the next one.
                Impresion.AlbaranTraspaso.strFicheroDocumentoValorado = Impresion.AlbaranTraspaso.strListadoDocumentoValorado(0)
                If strSufijoInforme IsNot DBNull.Value AndAlso strSufijoInforme <> "" Then
                    ' The suffix is inserted before the first dot. For example, "Traspaso.rpt"
                    ' with suffix "B" gives "TraspasoB.rpt". A name without a dot makes InStr
                    ' return 0, so Mid gets length -1 and throws, which ends in the Catch block.
                    Impresion.AlbaranTraspaso.strFicheroDocumentoValorado = Mid(Impresion.AlbaranTraspaso.strFicheroDocumentoValorado, 1, InStr(Impresion.AlbaranTraspaso.strFicheroDocumentoValorado, ".") - 1) & strSufijoInforme & _
                                                                            Mid(Impresion.AlbaranTraspaso.strFicheroDocumentoValorado, InStr(Impresion.AlbaranTraspaso.strFicheroDocumentoValorado, "."))
                End If

                If (Impresion.AlbaranTraspaso.blnFormatoTicketValorado = True) Then ' Ticket valorado
                    Dim dTAlbaran As DocumentoTicket
                    Dim ticketAlbaran As ArrayList
                    Dim visorTicket As VisorTicket

                    dTAlbaran = New DocumentoTicket(Impresion.AlbaranTraspaso.strFicheroDocumentoValorado)
                    dTAlbaran.Generar(dstAlbaranTraspaso)
                    ticketAlbaran = dTAlbaran.ArrayTicket

                    ' The saved name joins store, register, note number, upper-cased series and
                    ' year. For example, store 1, register 2, number 15 and series "b" give
                    ' T1C2AT15B followed by the year and ".dti".
                    nombreRPTTICK = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "AT" & dttAlbaranTraspaso.Rows(0)("Numero") & dttAlbaranTraspaso.Rows(0)("Serie").ToUpper & dttAlbaranTraspaso.Rows(0)("Año") & ".dti"
                    nombreRPTTICK = Impresion.General.strDirectorioInformesImpresos & nombreRPTTICK

                    ' The rendered ticket lines are saved before the prompt, so the copy exists
                    ' even if the user declines printing.
                    EscribeAFichero(nombreRPTTICK, ticketAlbaran)

                    ' Only entry notes ask before printing, and only when bPreguntarImpresion is
                    ' True. Answering No jumps to fin with blnResultado
                    ' still True, after the .dti copy has already been saved.
                    If bEsDeEntrada AndAlso bPreguntarImpresion AndAlso XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_ImprimirTicket", False), CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        GoTo fin
                    End If

                    ' Direct printing sends the configured number of copies to the peripheral. The
                    ' preview path instead hands the same ticket lines to a modal viewer with the
                    ' recover buttons hidden.
                    If Impresion.AlbaranTraspaso.blnVistaPreliminar = False Then
                        dTAlbaran.Imprimir(Impresion.AlbaranTraspaso.intNumeroDeCopias, Impresion.AlbaranTraspaso.dttTPVPeriferico)
                    Else
                        visorTicket = New VisorTicket
                        With visorTicket
                            .EsTicket = False
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = Impresion.AlbaranTraspaso.intNumeroDeCopias
                            .Ticket = ticketAlbaran
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            ' The viewer is disposed only after ShowDialog returns, that is, once
                            ' the user has closed it.
                            .Dispose()
                        End With
                    End If
                Else ' Formato informe valorado
                    Dim dIAct As DocumentoInforme
                    Dim visorInforme As VisorInforme

                    ' The report document receives the peripheral table at construction. Its
                    ' Imprimir call later takes only the copy count.
                    dIAct = New DocumentoInforme(Impresion.AlbaranTraspaso.strFicheroDocumentoValorado, DocumentoInforme.DataSourceType.DataSet, Impresion.AlbaranTraspaso.dttTPVPeriferico)

                    ' Formulas are activated before Generar so that the data set is bound with
                    ' them in effect.
                    dIAct.ActivarFormulasInforme()

                    dIAct.Generar(dstAlbaranTraspaso)

                    nombreRPTTICK = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "AT" & dttAlbaranTraspaso.Rows(0)("Numero") & dttAlbaranTraspaso.Rows(0)("Serie").ToUpper & dttAlbaranTraspaso.Rows(0)("Año") & ".rpt"
                    nombreRPTTICK = Impresion.General.strDirectorioInformesImpresos & nombreRPTTICK

                    ' On the valued path the report is always exported. The non-valued report path
                    ' below exports only when blnGuardarInformesImpresos is set.
                    dIAct.ExportToRPT(nombreRPTTICK)

                    ' This prompt behaves like the ticket one: declining skips printing and
                    ' returns True, with the .rpt copy already written.
                    If bEsDeEntrada AndAlso bPreguntarImpresion AndAlso XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_ImprimirTicket", False), CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        GoTo fin
                    End If

                    If Impresion.AlbaranTraspaso.blnVistaPreliminar = False Then
                        dIAct.Imprimir(Impresion.AlbaranTraspaso.intNumeroDeCopias)
                    Else
                        visorInforme = New VisorInforme
                        With visorInforme
                            ' The viewer displays the already generated document. It is disposed
                            ' after the modal dialog closes.
                            .Documento = dIAct
                            If Impresion.AlbaranTraspaso.blnVistaPreliminar Then .ShowDialog()
                        End With
                        visorInforme.Dispose()
                    End If

                End If ' Fin imprimir informe valorado

            Else ' Imprime formato no valorado

                ' The suffix handling mirrors the valued branch, but reads and writes the
                ' non-valued template name.
                Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado = Impresion.AlbaranTraspaso.strListadoDocumentoNoValorado(0)
                If strSufijoInforme IsNot DBNull.Value AndAlso strSufijoInforme <> "" Then
                    Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado = Mid(Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado, 1, InStr(Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado, ".") - 1) & strSufijoInforme & _
                                                                              Mid(Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado, InStr(Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado, "."))
                End If

                If (Impresion.AlbaranTraspaso.blnFormatoTicketNoValorado = True) Then ' Ticket 
                    Dim dTAlbaran As DocumentoTicket
                    Dim ticketAlbaran As ArrayList
                    Dim visorTicket As VisorTicket

                    dTAlbaran = New DocumentoTicket(Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado)
                    dTAlbaran.Generar(dstAlbaranTraspaso)
                    ticketAlbaran = dTAlbaran.ArrayTicket

                    ' The naming scheme is identical to the valued ticket, so valued and
                    ' non-valued copies of the same note share one file name.
                    nombreRPTTICK = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "AT" & dttAlbaranTraspaso.Rows(0)("Numero") & dttAlbaranTraspaso.Rows(0)("Serie").ToUpper & dttAlbaranTraspaso.Rows(0)("Año") & ".dti"
                    nombreRPTTICK = Impresion.General.strDirectorioInformesImpresos & nombreRPTTICK

                    EscribeAFichero(nombreRPTTICK, ticketAlbaran)

                    If bEsDeEntrada AndAlso bPreguntarImpresion AndAlso XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_ImprimirTicket", False), CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        GoTo fin
                    End If

                    If Impresion.AlbaranTraspaso.blnVistaPreliminar = False Then
                        dTAlbaran.Imprimir(Impresion.AlbaranTraspaso.intNumeroDeCopias, Impresion.AlbaranTraspaso.dttTPVPeriferico)
                    Else
                        visorTicket = New VisorTicket
                        With visorTicket
                            .EsTicket = False
                            .Ticket = ticketAlbaran
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = Impresion.AlbaranTraspaso.intNumeroDeCopias
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                Else ' Formato informe no valorado
                    Dim dIAlbaran As DocumentoInforme
                    Dim visorInforme As VisorInforme

                    dIAlbaran = New DocumentoInforme(Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado, DocumentoInforme.DataSourceType.DataSet, Impresion.AlbaranTraspaso.dttTPVPeriferico)

                    dIAlbaran.ActivarFormulasInforme()

                    dIAlbaran.Generar(dstAlbaranTraspaso)

                    ' Unlike the other three paths, this one saves the printed-report copy only
                    ' when the setting asks for it.
                    If Impresion.AlbaranTraspaso.blnGuardarInformesImpresos = True Then
                        nombreRPTTICK = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "AT" & dttAlbaranTraspaso.Rows(0)("Numero") & dttAlbaranTraspaso.Rows(0)("Serie").ToUpper & dttAlbaranTraspaso.Rows(0)("Año") & ".rpt"
                        nombreRPTTICK = Impresion.General.strDirectorioInformesImpresos & nombreRPTTICK
                        dIAlbaran.ExportToRPT(nombreRPTTICK)
                    End If

                    ' As on the other paths, the question is asked only for entry notes, and
                    ' declining still returns True.
                    If bEsDeEntrada AndAlso bPreguntarImpresion AndAlso XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_ImprimirTicket", False), CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        GoTo fin
                    End If

                    If Impresion.AlbaranTraspaso.blnVistaPreliminar = False Then
                        dIAlbaran.Imprimir(Impresion.AlbaranTraspaso.intNumeroDeCopias)
                    Else
                        visorInforme = New VisorInforme
                        With visorInforme
                            .Documento = dIAlbaran
                            If Impresion.AlbaranTraspaso.blnVistaPreliminar Then .ShowDialog()
                        End With
                        visorInforme.Dispose()
                    End If

                End If ' Fin imprimir informe no valorado

            End If ' Fin selección imprimir valorado o no valorado


        Catch ex As Exception
            ' Any failure while building tables, querying, rendering or printing ends here. It is
            ' logged when logging is on, always recorded through GuardarError, and turns the
            ' result to False.
            If General.Configuracion.blnUtilizarLog Then
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error Imprimiendo albaran traspaso: " & ex.Message)
            End If
            GuardarError(Now.ToString & " -> Error Imprimiendo albaran traspaso: " & ex.Message, "")
            blnResultado = False
        End Try

' Both the normal end of the Try block and the GoTo after a declined prompt arrive here with the
' current blnResultado.
fin:
        Return blnResultado
    End Function

#End Region

#Region "Ticket regalo"

    ''' <summary>
    ''' Returns True only when iNumDoc is positive, gift-ticket printing is enabled,
    ''' bImprimirDespuesCobrar is True and the user answers Yes. A zero or negative document number
    ''' returns False without any prompt.
    ''' </summary>
    Public Shared Function ImprimirTicketRegalo(ByVal iNumDoc As Integer, ByVal sTipoDoc As String, Optional ByVal lngUltimaPosicionCinta As Long = 0, Optional ByVal bImprimirDespuesCobrar As Boolean = True,
                                                Optional ByVal dsTicketUltimaImpresion As DataSet = Nothing) As Boolean
        Dim blnResultado As Boolean = False

        If iNumDoc > 0 Then
            If Impresion.Ticket.blnImprimirTicketSV = True And bImprimirDespuesCobrar = True Then
                If XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ImprimirTicketSV", False), CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' With an inactive peripheral nothing is printed, yet the result is still True
                    ' because the user agreed to print.
                    If Impresion.Ticket.dttTPVPeriferico.Rows(0)("Activo") = True Then
                        BaseImprimirTicketRegalo(iNumDoc, sTipoDoc, lngUltimaPosicionCinta, dsTicketUltimaImpresion)
                    End If
                    blnResultado = True
                End If
            End If
        End If

        Return blnResultado
    End Function

#End Region

End Class
End Namespace
