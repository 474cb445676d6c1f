' Shared routines on Rutinas that check a customer's credit risk before an operation and print
' physical inventories and article labels. The risk check reads the customer's limit and
' outstanding debt either through the office web service or the local database, chosen per query
' by store flags. It asks for an override key when the limit would be exceeded. The printing
' routines build a DataSet with company, store and article tables and write it to an XML file with
' schema in the data directory. They then send it to a ticket document or a report document, for
' direct printing or preview.
Imports CynoRex.Win.Helpers.Estados
Imports CynoRex.Win.Helpers
Imports CynoRex.BaseDeDatos
Imports CynoRex.BaseDeDatos.Transacciones
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.Datos
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers.Impresion
Imports CynoRex.TPV.Net.Parametros

Imports SkinTpvNet.LibreriaG
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.[Shared]
Imports DevExpress.XtraEditors

Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlDbType
Imports System.Data.SqlClient

Namespace Helpers.DAL
    Partial Public Class Rutinas
    
#Region "Liquidaciones"
        ''' <summary>
        ''' Returns True only when the customer has a positive limit, the operation would push
        ''' consumed risk above it, and the key typed by the user does not match. It returns False
        ''' when there is no limit, the limit is not exceeded, the key matches, or any exception is
        ''' logged.
        ''' </summary>
        Public Shared Function RiesgoSobrePasado(ByVal iCliente As Int32, ByVal dImporteOperacion As Double) As Boolean
            Dim blnValido As Boolean = False

            Dim dRiesgoCliente As Double = 0
            Dim dRiesgoConsumido As Double = 0

            Dim sSql As String
            Try
                ' A NULL limit reads as 0, and a limit of 0 skips the whole check, so such
                ' customers are never blocked.
                sSql = "SELECT CASE WHEN LimiteDeRiesgo IS NULL THEN 0 ELSE LimiteDeRiesgo END as Limite FROM Clientes WHERE CodigoDeCliente=" & iCliente

                ' Each of the three queries goes to the web service only when web services are in
                ' use and the matching store column (OnlineConsultaCliente,
                ' OnlineClienteTesoreria, OnlineFacturasAlbaranes) is true. Otherwise it runs
                ' against the local database.
                If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente")) Then
                    dRiesgoCliente = CDbl(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, sSql))
                Else
                    dRiesgoCliente = CDbl(VGSQL.ExecuteSQLScalar(sSql, True))
                End If

                If dRiesgoCliente > 0 Then
                    '1.- Primer paso- Calculo el Riesgo Posible Consumido por los Recibos Pendientes de la
                    'Liquidacion
                    sSql = "SELECT CASE WHEN SUM(CASE WHEN Importe IS NULL THEN 0 ELSE Importe END) IS NULL THEN 0 ELSE SUM(CASE WHEN Importe IS NULL THEN 0 ELSE "
                    ' The outer CASE turns the NULL that SUM returns when no receipts match into
                    ' 0, so CDbl never receives DBNull.
                    sSql &= " Importe END) END as Total FROM Recibos WHERE CodigoDeCliente=" & iCliente & " AND Situacion='PC'"

                    If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria")) Then
                        dRiesgoConsumido = CDbl(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, sSql))
                    Else
                        dRiesgoConsumido = CDbl(VGSQL.ExecuteSQLScalar(sSql, True))
                    End If

                    '2.- Segundo Paso--> Calculo el Riesgo Consumido por las Facturas Pendientes del Cliente en Office
                    'MULTIEMPRESA: Sumo entrega a cuenta porque el resto de albaranes ya tiene asociado un recibo con importe
                    'negativo--> luego no trabajan lo mismo 
                    sSql = "SELECT CASE WHEN SUM(CASE WHEN Total IS NULL THEN 0 ELSE Total END-CASE WHEN EntregaACuenta IS NULL THEN 0 ELSE EntregaACuenta END) IS NULL "
                    ' Each pending delivery note adds Total minus EntregaACuenta, with NULLs read
                    ' as 0, on top of the receipts already summed.
                    sSql &= " THEN 0 ELSE SUM(CASE WHEN Total IS NULL THEN 0 ELSE Total END-CASE WHEN EntregaACuenta IS NULL THEN 0 ELSE EntregaACuenta END) END as Total FROM AlbaranCliente WHERE CodigoDeCliente=" & iCliente & " AND Situacion='P'"
                    If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineFacturasAlbaranes")) Then
                        dRiesgoConsumido += CDbl(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, sSql))
                    Else
                        dRiesgoConsumido += CDbl(VGSQL.ExecuteSQLScalar(sSql, True))
                    End If

                    ' The new operation's amount is counted as consumed too. For example, limit
                    ' 1000, receipts 600, notes 350 and operation 60 give 1010, which exceeds 1000
                    ' and triggers the key prompt.
                    dRiesgoConsumido += dImporteOperacion
                    'Aqui se comprueba
                    If dRiesgoCliente < Math.Round(dRiesgoConsumido, 2) Then
                        Dim iClave As Int64
                        Dim iClaveTpv As Int64
                        Dim iClaveIntroducida As Int64

                        If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("FactorClaveRiesgo") Is DBNull.Value Then
                            iClave = CLng(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("FactorClaveRiesgo"))
                        End If

                        ' With FactorClaveRiesgo null or zero, the factor becomes today's day of
                        ' month, so the expected key changes daily.
                        If iClave = 0 Then iClave = Now.Day

                        ' The key is the last four digits of customer code times factor. For
                        ' example, customer 1234 on day 17 gives 20978, Right gives "0978", and
                        ' Val gives 978.
                        iClaveTpv = Math.Abs(Microsoft.VisualBasic.Conversion.Int(iCliente * iClave))
                        iClaveTpv = Val(Right(iClaveTpv, 4))

                        ' Val turns an empty or non-numeric answer into 0, which only matches when
                        ' the computed key is itself 0.
                        iClaveIntroducida = Val(InputBox(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_IntroducirClave", False) & " :", Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ClienteBloqueado", False)))

                        If iClaveIntroducida <> iClaveTpv Then
                            XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ClaveIncorrecta", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                            blnValido = True
                        End If
                    End If
                End If
            Catch exc As Exception
                ' Errors are only logged at information level. The function then returns whatever
                ' blnValido holds, which is False unless the key comparison already failed.
                Aplicacion.ErrorHandler("Error Obteniendo Riesgo cliente: " & iCliente & "-> " & exc.Message, Aplicacion.SeveridadError.Informacion)
            End Try

            Return blnValido
        End Function

#End Region

#Region "Impresión de Inventarios y Etiquetas"

        ''' <summary>
        ''' Expects dttInventario to have at least one row. Its first row supplies the header
        ''' values, and an empty table throws from Rows(0) before the Try block is reached.
        ''' </summary>
        Public Shared Sub ImprimirInventario(ByVal dttInventario As DataTable, ByVal sFiltro As String)
            Dim dttInformacion As New DataTable
            Dim drwFila As DataRow
            Dim dtsImprimir As DataSet

            dtsImprimir = New DataSet("InventarioFisico")

            ' The caller's table itself is renamed, not just the copy added below, so the report
            ' sees it as "Inventario".
            dttInventario.TableName = "Inventario"

            dtsImprimir.Tables.Add(Tablas.Empresa)
            dtsImprimir.Tables.Add(Tablas.Tienda(0))
            ' Uses the vendor in the first row of the current sale's vendor table, so that table
            ' must already be populated.
            dtsImprimir.Tables.Add(Tablas.Vendedor(CInt(Venta.Vendedor.Rows(0).Item("Vendedor"))))
            dtsImprimir.Tables.Add(Tablas.Caja(Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja))

            dtsImprimir.Tables.Add(dttInventario.Copy)

            ' Every column of the single-row "General" table is a string, so the report receives
            ' text even for the date and flags.
            With dttInformacion
                .Columns.Add("Inventario", GetType(System.String))
                .Columns.Add("Almacen", GetType(System.String))
                .Columns.Add("Fecha", GetType(System.String))
                .Columns.Add("Referencia", GetType(System.String))
                .Columns.Add("Tipo", GetType(System.String))
                .Columns.Add("Incorporado", GetType(System.String))
                .Columns.Add("Filtro", GetType(System.String))
            End With

            drwFila = dttInformacion.NewRow

            drwFila.Item("Inventario") = dttInventario.Rows(0).Item("IdInventario")
            drwFila.Item("Almacen") = Aplicacion.intNumeroDeTienda & " " & Aplicacion.dttTienda.Rows(0).Item("Nombre")
            drwFila.Item("Fecha") = dttInventario.Rows(0).Item("Fecha")
            drwFila.Item("Referencia") = dttInventario.Rows(0).Item("Referencia")
            ' Rotative and incorporated flags become translated words rather than booleans.
            drwFila.Item("Tipo") = IIf(CBool(dttInventario.Rows(0).Item("EsRotativo")), Aplicacion.CadenaTraducida("Generico", "Rotativo", False), Aplicacion.CadenaTraducida("Generico", "Total", False))
            drwFila.Item("Incorporado") = IIf(CBool(dttInventario.Rows(0).Item("Incorporado")), Aplicacion.CadenaTraducida("Generico", "Si", False), Aplicacion.CadenaTraducida("Generico", "No", False))
            drwFila.Item("Filtro") = sFiltro

            dttInformacion.Rows.Add(drwFila)
            dttInformacion.TableName = "General"
            dtsImprimir.Tables.Add(dttInformacion)

            ' Translation runs before the XML dump, so the file holds the translated content.
            Traducir(dtsImprimir)

            ' The XML file is rewritten on every call, whether or not anything is printed
            ' afterwards.
            dtsImprimir.WriteXml(Aplicacion.strDirectorioDatos & "Inventario.xml", XmlWriteMode.WriteSchema)

            Try
                ' Nothing is printed or previewed unless inventory printing is enabled and the
                ' first peripheral row is active.
                If Parametros.Impresion.Inventario.blnImprimir AndAlso CBool(Parametros.Impresion.Inventario.dttTPVPeriferico.Rows(0).Item("Activo")) Then
                    If Parametros.Impresion.Inventario.blnFormatoTicket Then
                        Dim docADevolver As DocumentoTicket
                        Dim arrADevolver As ArrayList
                        docADevolver = New DocumentoTicket(Parametros.Impresion.Inventario.strFicheroDocumento)
                        docADevolver.Generar(dtsImprimir)
                        ' The rendered ticket lines are taken before printing so the preview
                        ' viewer can show them without generating again.
                        arrADevolver = docADevolver.ArrayTicket
                        If Not Parametros.Impresion.Inventario.blnVistaPreliminar Then
                            docADevolver.Imprimir(Parametros.Impresion.Inventario.intNumeroDeCopias, Parametros.Impresion.Inventario.dttTPVPeriferico)
                        Else
                            With New VisorTicket()
                                .EsTicket = False
                                .EsPresentacionPreliminar = True
                                .NumeroDeCopias = Parametros.Impresion.Inventario.intNumeroDeCopias
                                .Ticket = arrADevolver
                                ' The viewer's reprint button follows the peripheral's Activo
                                ' flag. The recover buttons are always hidden here.
                                .pnbReimprimir.Visible = CBool(Parametros.Impresion.Inventario.dttTPVPeriferico.Rows(0).Item("Activo"))
                                .pnbRecuperar.Visible = False
                                .pnbRecuperarNeg.Visible = False
                                .ShowDialog()
                                .Dispose()
                            End With
                        End If
                    Else
                        Dim documentoIOficinasInforme As New DocumentoInforme(Parametros.Impresion.Inventario.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Inventario.dttTPVPeriferico)
                        ' Report formulas are activated before Generar binds the DataSet.
                        documentoIOficinasInforme.ActivarFormulasInforme()
                        documentoIOficinasInforme.Generar(dtsImprimir)

                        If Not Parametros.Impresion.Inventario.blnVistaPreliminar Then
                            documentoIOficinasInforme.Imprimir(Parametros.Impresion.Inventario.intNumeroDeCopias)
                        Else
                            With New VisorInforme
                                .Documento = documentoIOficinasInforme
                                If Parametros.Impresion.Inventario.blnVistaPreliminar Then
                                    .ShowDialog()
                                End If
                                .Dispose()
                            End With
                        End If
                    End If
                End If
            Catch exc As Exception
                ' Only failures during printing or preview are shown in a message box. Errors
                ' while building the DataSet propagate to the caller.
                MsgBox(exc.Message)
            End Try
        End Sub

        Public Shared Sub ImprimirEtiquetas(ByVal dttEtiquetas As DataTable, ByVal sFiltro As String, ByVal sReport As String)
            Dim dtsEtiquetas As DataSet
            Dim dttNuevo As DataTable
            Dim i As Integer
            Dim blnCoa As Boolean

            ' The .DTI test uses the name as passed, before the path is resolved, so the branch
            ' choice is not changed by the .rpt renaming below.
            blnCoa = sReport.ToUpper.EndsWith(".DTI")

            If IO.File.Exists(Aplicacion.strDirectorioInformes & sReport) Then
                sReport = Aplicacion.strDirectorioInformes & sReport
            Else
                ' When the file is not found in the reports directory, the last four characters
                ' are replaced by the configured suffix plus ".rpt". For example, "Etiq.rpt" with
                ' suffix "_ES" becomes the reports directory plus "Etiq_ES.rpt". A name that
                ' already contains that suffix is left without a directory.
                If InStr(sReport, Parametros.General.Configuracion.strSufijoDoc & ".rpt") = 0 Then
                    sReport = Aplicacion.strDirectorioInformes & Mid(sReport, 1, sReport.Length - 4) & Parametros.General.Configuracion.strSufijoDoc & ".rpt"
                End If
            End If

            ' Ticket labels are generated and printed one row at a time, each with its own
            ' DataSet.
            If blnCoa Then
                dttNuevo = dttEtiquetas.Clone
                dttNuevo.TableName = dttEtiquetas.TableName

                Try
                    For i = 0 To dttEtiquetas.Rows.Count - 1
                        dtsEtiquetas = New DataSet("EtiquetasArticulos")

                        ' The one-row work table is emptied and refilled for each label, and a
                        ' copy is added to each new DataSet so later iterations do not alter it.
                        dttNuevo.Rows.Clear()
                        dttNuevo.ImportRow(dttEtiquetas.Rows(i))

                        dtsEtiquetas.Tables.Add(dttNuevo.Copy)
                        dtsEtiquetas.Tables.Add(Tablas.Empresa)
                        dtsEtiquetas.Tables.Add(Tablas.EquivalenciasUnidades())
                        ' Article data is fetched for just this row's code, quoted as a single SQL
                        ' string literal.
                        dtsEtiquetas.Tables.Add(Tablas.Articulos("", "'" & dttEtiquetas.Rows(i).Item("CodigoDeArticulo") & "'"))

                        Traducir(dtsEtiquetas)
                        ' The XML file is overwritten on each iteration, so after the loop it
                        ' holds only the last label's data.
                        dtsEtiquetas.WriteXml(Aplicacion.strDirectorioDatos & "EtiquetasArticulos.xml", XmlWriteMode.WriteSchema)

                        Dim docADevolver As DocumentoTicket
                        Dim arrADevolver As ArrayList
                        docADevolver = New DocumentoTicket(sReport)
                        docADevolver.Generar(dtsEtiquetas)
                        arrADevolver = docADevolver.ArrayTicket

                        ' Ticket labels are printed directly when enabled, with no preview option.
                        ' Generation still happens when printing is disabled.
                        If CBool(Parametros.Impresion.Etiquetas.blnImprimir) AndAlso CBool(Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("Activo")) Then
                            docADevolver.Imprimir(Parametros.Impresion.Etiquetas.intNumeroDeCopias, Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                        End If
                    Next
                Catch exc As Exception
                    ' An exception stops the loop, so the remaining rows are not printed.
                    MsgBox(exc.Message)
                End Try
            Else
                dtsEtiquetas = New DataSet("EtiquetasArticulos")
                dtsEtiquetas.Tables.Add(dttEtiquetas.Copy)

                dtsEtiquetas.Tables.Add(Tablas.Empresa)
                dtsEtiquetas.Tables.Add(Tablas.EquivalenciasUnidades())

                Dim sCadena As String = ""
                Dim j As Integer

                ' Builds a comma-separated list of distinct quoted article codes for a single
                ' article query. For example, rows A1, B2, A1 give "'A1','B2'". An empty table
                ' leaves the list empty.
                For j = 0 To dttEtiquetas.Rows.Count - 1
                    ' Duplicates are detected by searching for the quoted code, so one code that
                    ' is a substring of another still counts as distinct.
                    If InStr(sCadena, "'" & dttEtiquetas.Rows(j).Item("CodigoDeArticulo") & "'") = 0 Then
                        sCadena &= IIf(sCadena.Length = 0, "'" & dttEtiquetas.Rows(j).Item("CodigoDeArticulo") & "'", ",'" & dttEtiquetas.Rows(j).Item("CodigoDeArticulo") & "'")
                    End If
                Next

                dtsEtiquetas.Tables.Add(Tablas.Articulos("", sCadena))
                Traducir(dtsEtiquetas)
                dtsEtiquetas.WriteXml(Aplicacion.strDirectorioDatos & "EtiquetasArticulos.xml", XmlWriteMode.WriteSchema)

                Try
                    Dim documentoIOficinasInforme As New DocumentoInforme(sReport, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                    documentoIOficinasInforme.ActivarFormulasInforme()
                    documentoIOficinasInforme.Generar(dtsEtiquetas)

                    ' Unlike the inventory routine, preview here is only offered when printing is
                    ' enabled and the peripheral is active.
                    If CBool(Parametros.Impresion.Etiquetas.blnImprimir) AndAlso CBool(Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("Activo")) Then
                        If Parametros.Impresion.Etiquetas.blnVistaPreliminar Then
                            With New VisorInforme
                                .Documento = documentoIOficinasInforme
                                .ShowDialog()
                                .Dispose()
                            End With
                        Else
                            documentoIOficinasInforme.Imprimir(Parametros.Impresion.Etiquetas.intNumeroDeCopias)
                        End If
                    End If
                Catch exc As Exception
                    MsgBox(exc.Message)
                End Try
            End If
        End Sub

#End Region
    End Class
End Namespace
