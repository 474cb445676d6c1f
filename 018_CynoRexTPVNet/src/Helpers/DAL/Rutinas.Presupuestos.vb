' Quote (presupuesto) routines: allocating the next quote number for the store's series, sending a
' new quote or an edited header to the web service, and printing a quote as a ticket or a report.
' NuevoNumeroPresupuesto keeps the SeriesDocumentos counter and the Presupuestos table in step.
' Both service calls share Aplicacion.blnDesactivadosWS: they clear it before calling and set it
' only when the call throws. ImprimirPresupuesto builds one DataSet from the quote and its related
' data, writes it to disk, and picks the report file. It then prints or previews the quote and,
' when a contact address is present, mails it, restoring the shared report-file setting on every
' exit.
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Objetos
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.DatosGeneral
Imports CynoRex.Reporting
Imports CynoRex.TPV.Net.Parametros
Imports DevExpress.XtraEditors

Namespace Helpers.DAL
    Partial Public Class Rutinas
#Region " Presupuestos "

        ''' <summary>
        ''' Starts from the series counter plus one and probes Presupuestos for the current year
        ''' until a number is free. Example: counter 41 gives candidate 42; if 42 and 43 already
        ''' exist this year, it returns 44 and stores 44 as the new counter.
        ''' </summary>
        Public Shared Function NuevoNumeroPresupuesto() As Long
            Dim lNumVenta As Long
            Dim sSerie As String
            Dim dttVenta As DataTable
            Dim dttSerie As DataTable

            ' Precondition: the store table has a first row, and SeriesDocumentos has a row for
            ' its series, or Rows(0) throws.
            sSerie = General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")

            dttSerie = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(sSerie, "'", "''") & "'", False, True)

            ' An empty counter starts numbering at 1.
            If dttSerie.Rows(0).Item("UltimoPresupuestoAñoActual") Is DBNull.Value Then
                lNumVenta = 1
            Else
                lNumVenta = dttSerie.Rows(0).Item("UltimoPresupuestoAñoActual") + 1
            End If
            dttVenta = VGSQL.ExecuteSQL2DT("SELECT * FROM Presupuestos WHERE Año=" & Now.Year & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & lNumVenta, False, True)

            ' A Nothing result ends the probing and keeps the current candidate as it is.
            Do While Not dttVenta Is Nothing AndAlso dttVenta.Rows.Count > 0
                lNumVenta = lNumVenta + 1
                dttVenta = VGSQL.ExecuteSQL2DT("SELECT * FROM Presupuestos WHERE Año=" & Now.Year & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & lNumVenta, False, True)
            Loop

            'ACTUALIZAMOS LA SERIE
            VGSQL.ExecuteSQL("UPDATE SeriesDocumentos SET UltimoPresupuestoAñoActual=" & lNumVenta & " WHERE Serie='" & Replace(sSerie, "'", "''") & "'", False, True)

            Return lNumVenta
        End Function

        ''' <summary>
        ''' Renames the caller's two tables to the names placed in the DataSet and attaches them
        ''' directly, not as copies. A DataTable can belong to only one DataSet, so tables already
        ''' held by another one make Add throw, which ends in the Catch. lNumOrigen is set only on
        ''' success.
        ''' </summary>
        Public Shared Function InsertarPresupuestoWS(ByVal dttPresupuesto As DataTable, ByVal dttDetalles As DataTable, ByRef lNumOrigen As Long) As Boolean
            Dim oDs As New DataSet
            Dim lNumPresupuesto As Long = 0
            Dim sMensaje As String = ""

            Try
                oDs.Tables.Clear()
                dttPresupuesto.TableName = "CabeceraPresupuesto"
                dttDetalles.TableName = "DetallePresupuesto"
                oDs.Tables.Add(dttPresupuesto)
                oDs.Tables.Add(dttDetalles)

                ' Cleared before the call so the flag reflects only this attempt: a refusal leaves
                ' it False, and an exception sets it True.
                Aplicacion.blnDesactivadosWS = False
                ' Sends the local UTC offset as a tick count, e.g. UTC+1 gives 36000000000, since
                ' one hour is 3600 seconds of 10,000,000 ticks.
                If Not oDs Is Nothing Then oDs.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString()

                ' A False result is a refusal reported by the service. sMensaje carries its text,
                ' which is logged while the user sees a generic busy notice.
                If Aplicacion.WS.InsertPresupuesto(Aplicacion.iOfficeClienteID, oDs, lNumPresupuesto, sMensaje) Then
                    lNumOrigen = lNumPresupuesto
                    Return True
                Else
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_InfWSOcupado", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Aplicacion.GuardarError("Error WS presupuesto: " & sMensaje, "")
                    Return False
                End If
            Catch ex As Exception
                ' sMensaje is appended here but may still be empty if the exception came before
                ' the service filled it.
                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & sMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Aplicacion.blnDesactivadosWS = True
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Same pattern as InsertarPresupuestoWS, but only the header table is sent, with the UTC
        ''' offset attached to the table itself.
        ''' </summary>
        Public Shared Function ActualizarPresupuestoWS(ByVal dttPresupuesto As DataTable) As Boolean
            Dim sMensaje As String = ""

            Try
                Aplicacion.blnDesactivadosWS = False
                If Not dttPresupuesto Is Nothing Then dttPresupuesto.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString()
                If Aplicacion.WS.ActualizarCabeceraPresupuesto(Aplicacion.iOfficeClienteID, dttPresupuesto, sMensaje) Then
                    Return True
                Else
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_InfWSOcupado", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Aplicacion.GuardarError("Error WS modificacion presupuesto: " & sMensaje, "")
                    Return False
                End If
            Catch ex As Exception
                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & sMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Aplicacion.blnDesactivadosWS = True
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Returns False only when something throws. When printing is disabled or the device is
        ''' inactive, it still returns True after writing the XML data file.
        ''' </summary>
        Public Shared Function ImprimirPresupuesto(ByVal dttPresupuesto As DataTable, ByVal dttDet As DataTable) As Boolean
            Dim sMail As String = ""
            Dim sFicheroInforme As String
            Dim dttCliente As DataTable
            Dim oDs As DataSet
            Dim lNumPosicionCinta As Long
            Dim sNombreDocumento As String
            Dim dttSeries As DataTable
            Dim sSql As String
            Dim arrTicket As ArrayList
            Dim blnResultado As Boolean = True
            Dim oDocTicket As DocumentoTicket
            Dim oVisorTicket As VisorTicket
            Dim oDocInforme As DocumentoInforme
            Dim oVisorInforme As VisorInforme
            ' Saved so the Finally block can undo the suffixed report file chosen further down.
            Dim sFicheroOriginal As String = Impresion.Presupuesto.strFicheroDocumento

            Try
                ' Holds the '#'-separated contact data whose third field is used as the mail
                ' address.
                If dttPresupuesto.Rows(0).Item("PersonaDeContacto") IsNot DBNull.Value Then
                    sMail = dttPresupuesto.Rows(0).Item("PersonaDeContacto")
                End If

                dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttPresupuesto.Rows(0).Item("CodigoDeCliente"), False, True)
                lNumPosicionCinta = NuevaPosicionCinta()

                oDs = New DataSet("Presupuesto")
                ' The caller's tables are renamed, but copies are added below, so they stay free
                ' of oDs.
                dttPresupuesto.TableName = "CabeceraPresupuesto"
                dttDet.TableName = "DetallePresupuesto"

                oDs.Tables.Add(Tablas.Empresa())
                oDs.Tables.Add(Tablas.Caja(0, 0))
                oDs.Tables.Add(Tablas.Tienda(0))
                oDs.Tables.Add(Tablas.Cliente(dttPresupuesto.Rows(0).Item("CodigoDeCliente")))
                ' The seller comes from the current sale header in Venta.Cabecera, not from the
                ' quote.
                oDs.Tables.Add(Tablas.Vendedor(Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo")))
                oDs.Tables.Add(dttDet.Copy)
                oDs.Tables.Add(dttPresupuesto.Copy)
                oDs.Tables.Item("CabeceraPresupuesto").Columns.Add("CB", GetType(String))
                ' The barcode takes the two-digit year and the number padded to 8 digits. Example:
                ' Año 2024 and Numero 157 give "24" and "00000157". Day and month are both 01, so
                ' the date order of the culture does not change the year.
                oDs.Tables("CabeceraPresupuesto").Rows(0).Item("CB") = GenerarCodigoBarrasTPV(TipoDocumento.TPVPresupuesto, Format(CDate("01/01/" & oDs.Tables("CabeceraPresupuesto").Rows(0).Item("Año")), "yy"), oDs.Tables("CabeceraPresupuesto").Rows(0).Item("Numero").ToString.PadLeft(8, CChar("0")))
                oDs.Tables.Add(FormasDePago.Configuracion.dttFormasDePago.Copy)
                oDs.Tables("CabeceraPresupuesto").Columns.Add("FechaFormato", GetType(String))
                ' Adds a pre-formatted date column for the print layout, using the application's
                ' date format.
                oDs.Tables("CabeceraPresupuesto").Rows(0).Item("FechaFormato") = Format(oDs.Tables("CabeceraPresupuesto").Rows(0).Item("FechaDocumento"), Aplicacion.sFormatoFecha)

                ' The series row is needed below for its SufijoRpt value.
                dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & dttPresupuesto.Rows(0).Item("Serie").ToString.Replace("'", "''") & "'", False, True)
                dttSeries.TableName = "SeriesDocumentos"
                oDs.Tables.Add(dttSeries.Copy)

                ' The article list is built from the detail rows stored in the database for this
                ' quote, not from dttDet.
                sSql = "SELECT CodigoDeArticulo FROM DetallePresupuestos WHERE Numero=" & dttPresupuesto.Rows(0).Item("Numero") & " AND Serie='" & dttPresupuesto.Rows(0).Item("Serie").ToString.Replace("'", "''") & "' AND Año=" & dttPresupuesto.Rows(0).Item("Año")
                oDs.Tables.Add(Tablas.Articulos("DetallePresupuestos", sSql))

                Traducir(oDs)

                ' The same file name is overwritten on each print, with the schema included.
                oDs.WriteXml(Aplicacion.strDirectorioDatos & "Presupuesto.xml", XmlWriteMode.WriteSchema)

                'FICHERO INFORME REFERENCIADO
                If oDs.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") IsNot DBNull.Value AndAlso oDs.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") <> "" Then
                    ' Inserts the suffix before the first dot of the listing file name, e.g.
                    ' "Presupuesto.rpt" with suffix "B" becomes "PresupuestoB.rpt" in
                    ' strDirectorioInformes. The name must contain a dot for Mid to get a valid
                    ' length.
                    sFicheroInforme = Impresion.Presupuesto.strListadoDocumento(0)
                    sFicheroInforme = Aplicacion.strDirectorioInformes & Mid(sFicheroInforme, 1, InStr(sFicheroInforme, ".") - 1) & oDs.Tables("SeriesDocumentos").Rows(0).Item("SufijoRpt") & Mid(sFicheroInforme, InStr(sFicheroInforme, "."))
                    'SI EXISTE EL INFORME LO CARGAMOS
                    If IO.File.Exists(sFicheroInforme) Then
                        ' This setting is restored once this print ends. A missing
                        ' suffixed file leaves whatever file was set before.
                        Impresion.Presupuesto.strFicheroDocumento = sFicheroInforme
                    End If
                End If
                ' Logs only when logging is enabled in the general configuration.
                If General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ImprimirPresupuesto: Tablas creadas OK")

                ' Output needs both the print switch and an active device row. Otherwise nothing
                ' is printed or mailed.
                If Impresion.Presupuesto.blnImprimir AndAlso Impresion.Presupuesto.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Impresion.Presupuesto.blnFormatoTicket = True Then

                        ' The ticket layout is read from whatever strFicheroDocumento holds now,
                        ' which may be the suffixed file.
                        oDocTicket = New DocumentoTicket(Impresion.Presupuesto.strFicheroDocumento)
                        oDocTicket.Generar(oDs)

                        'OBTENEMOS EL ARRAY CON EL RESULTADO
                        arrTicket = oDocTicket.ArrayTicket

                        'CREAMOS EL FICHERO CON EL NOMBRE DOCUMENTO
                        sNombreDocumento = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "PP" & dttPresupuesto.Rows(0).Item("Numero") & dttPresupuesto.Rows(0).Item("Serie").ToUpper & dttPresupuesto.Rows(0).Item("Año") & ".dti"
                        ' Archive names follow T{store}C{till}PP{number}{SERIE}{year}, e.g. store
                        ' 3, till 2, number 157, series "a", year 2024 give T3C2PP157A2024.dti.
                        sNombreDocumento = Impresion.General.strDirectorioInformesImpresos & sNombreDocumento
                        EscribeAFichero(sNombreDocumento, arrTicket)

                        'IMPRIMIMOS
                        If Impresion.Presupuesto.blnVistaPreliminar = False Then
                            ' Direct printing sends the copies to the configured device, while
                            ' preview shows the ticket in a modal viewer instead.
                            oDocTicket.Imprimir(Impresion.Presupuesto.intNumeroDeCopias, Impresion.Presupuesto.dttTPVPeriferico)
                        Else
                            ' Opened as a non-ticket preview with the recover buttons hidden, and
                            ' disposed once the dialog closes.
                            oVisorTicket = New VisorTicket
                            With oVisorTicket
                                .EsTicket = False
                                .EsPresentacionPreliminar = True
                                .NumeroDeCopias = Impresion.Presupuesto.intNumeroDeCopias
                                .Ticket = arrTicket
                                .pnbRecuperar.Visible = False
                                .pnbRecuperarNeg.Visible = False
                                .ShowDialog()
                                .Dispose()
                            End With
                        End If

                        ' Si el cliente tiene email y PersonaDeContacto se envia el dti
                        If sMail IsNot Nothing AndAlso sMail <> "" Then
                            Dim sDatos() As String
                            ' PersonaDeContacto holds '#'-separated fields, and the address is the
                            ' third. A value with fewer than two '#' sends no mail.
                            sDatos = Split(sMail, "#")
                            If UBound(sDatos) >= 2 AndAlso sDatos(2) <> "" Then
                                EnviarMailPresupuestoDTI(dttPresupuesto.Rows(0).Item("Año"), dttPresupuesto.Rows(0).Item("Serie"), dttPresupuesto.Rows(0).Item("Numero"), arrTicket, sDatos(2))
                            End If
                        End If


                    Else
                        'FORMATO INFORME
                        oDocInforme = New DocumentoInforme(Impresion.Presupuesto.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Impresion.Presupuesto.dttTPVPeriferico)
                        ' Report formulas are enabled before the DataSet is bound.
                        oDocInforme.ActivarFormulasInforme()
                        oDocInforme.Generar(oDs)
                        'CREAMOS EL FICHERO CON EL NOMBRE DOCUMENTO
                        sNombreDocumento = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "PP" & dttPresupuesto.Rows(0).Item("Numero") & dttPresupuesto.Rows(0).Item("Serie").ToUpper & dttPresupuesto.Rows(0).Item("Año") & ".rpt"
                        sNombreDocumento = Impresion.General.strDirectorioInformesImpresos & sNombreDocumento
                        ' The exported .rpt uses the same naming pattern as the ticket archive.
                        oDocInforme.ExportToRPT(sNombreDocumento)
                        'IMPRIMIMOS
                        If Impresion.Presupuesto.blnVistaPreliminar = False Then
                            oDocInforme.Imprimir(Impresion.Presupuesto.intNumeroDeCopias)
                        Else
                            oVisorInforme = New VisorInforme()
                            With oVisorInforme
                                .Documento = oDocInforme
                                If Impresion.Presupuesto.blnVistaPreliminar Then .ShowDialog()
                            End With
                            ' Disposed outside the With block once the preview dialog has closed.
                            oVisorInforme.Dispose()
                        End If
                        ' Si el cliente tiene email se envia el rpt
                        If sMail IsNot Nothing AndAlso sMail <> "" Then
                            Dim sDatos() As String
                            ' Same '#' rule as the ticket branch: the address is the third field.
                            sDatos = Split(sMail, "#")
                            If UBound(sDatos) >= 2 AndAlso sDatos(2) <> "" Then
                                EnviarMailPresupuestoRPT(dttPresupuesto.Rows(0).Item("Año"), dttPresupuesto.Rows(0).Item("Serie"), dttPresupuesto.Rows(0).Item("Numero"), sDatos(2))
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Both the control log and the error store receive the failure when logging is
                ' enabled.
                If General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error Imprimiendo Presupuesto: " & ex.Message)
                Aplicacion.GuardarError(Now.ToString & " -> Error Imprimiendo Presupuestoo: " & ex.Message, "")
                Return False
            Finally
                ' Runs on success and failure alike, so a suffixed report chosen for one series
                ' never leaks into the next print.
                Impresion.Presupuesto.strFicheroDocumento = sFicheroOriginal
            End Try

            ' blnResultado is never changed, so reaching this line returns True.
            Return blnResultado
        End Function
#End Region
    End Class
End Namespace
