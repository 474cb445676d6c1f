' Tests for reprinting past sales, printing the sales-by-item listing and choosing print
' templates, all run against one till. The constructor writes a device file with one POS printer,
' loads printer and parameter rows, rebuilds the static parameter singletons and the peripherals,
' and then collects a cash sale of Pan and Leche. That leaves ticket 1 already printed before any
' test body runs. Each test drives the program's windows through Pantalla.Accion, reads back the
' printed lines with Impreso, and requires Pantalla.Avisos to be empty. Dispose puts back the
' culture, the decimal separator and the device file.
Imports System.Collections.Generic
Imports System.IO
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' Documents of past sales: the sales by item for a period (frmFiltroVentasPorArticulo), a past
''' ticket found and printed again (frmLocalizadorDoc, frmReImpresionDoc) and the choice of a
''' print template (frmPlantillasImpresion). The printer is the OPOS printer of TicketTests (stand-in:
''' it appends what it prints to TICKET.txt beside the program).
''' </summary>
Public Class ReImpresionTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    ''' <summary>
    ''' Captured when the class is built, so Dispose can restore the culture and separator for any
    ''' test class that runs later in the same process.
    ''' </summary>
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSeparador As String = Aplicacion.sSeparadorDecimales
    Private ReadOnly strCarpeta As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly strDispositivos As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosDevices.xml")
    ''' <summary>
    ''' Stays Nothing when no device file existed before, and Dispose then deletes the file instead
    ''' of writing old contents back.
    ''' </summary>
    Private ReadOnly strDispositivosAntes As String
    Private ReadOnly oBase As BaseDePrueba

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        File.Delete(Path.Combine(oBase.Carpeta, "Cinta.txt"))
        If File.Exists(strDispositivos) Then strDispositivosAntes = File.ReadAllText(strDispositivos)
        ' The single PosPrinter is named TICKET, which is the NombreWin of peripheral 1 below;
        ' that shared name is how the peripheral row reaches this device.
        File.WriteAllText(strDispositivos, "<PosDevices><Device Type=""PosPrinter"" Name=""TICKET"" /></PosDevices>")
        File.Delete(Path.Combine(strCarpeta, "TICKET.txt"))
        ' Clearing the cached device list, the printer collection and the loaded names makes
        ' CargarPerifericos read the file just written, not devices left by an earlier test class.
        DispositivosOPOS.oDispositivos = Nothing
        DispositivosOPOS.Printers.Clear()
        DispositivosOPOS.sNombresDispositivosCargados = ""
        ' Prefixes built once; each row passed to PrepararCaja appends its own VALUES tuple.
        Dim strParametro As String = "INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES "
        Dim strCodigo As String = "INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ValorHexPeriferico, ControlAplicacion) VALUES "
        ' Peripheral 1 is the printer ('I', port 'O'). Its control code set 1 maps (#LF) to hex 0A
        ' and gives (#FCUT) no bytes. Tickets and the sales-by-item listing both print one copy on
        ' that peripheral. The template list Ticket.dti;TicketCorto.dti puts the template in use
        ' first.
        Cobro.PrepararCaja(oBase,
                           "INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, Activo, IdCodigoDeControl, IdCharset) VALUES (1, 1, 1, 'Impresora', 'I', 'O', 'TICKET', 1, 1, 1)",
                           strCodigo & "(1, '(#LF)', '0A', 0)",
                           strCodigo & "(1, '(#FCUT)', NULL, 0)",
                           strParametro & "('Impresion', 'Ticket', 'Imprimir', '1')",
                           strParametro & "('Impresion', 'Ticket', 'NumeroDePeriferico', '1')",
                           strParametro & "('Impresion', 'Ticket', 'NumeroDeCopias', '1')",
                           strParametro & "('Impresion', 'Ticket', 'FicheroDocumento', 'Ticket.dti;TicketCorto.dti')",
                           strParametro & "('Impresion', 'VentasXArticulo', 'Imprimir', '1')",
                           strParametro & "('Impresion', 'VentasXArticulo', 'NumeroDePeriferico', '1')",
                           strParametro & "('Impresion', 'VentasXArticulo', 'NumeroDeCopias', '1')")
        ' The sales by item's settings read again with these rows, and its printer.
        Parametros.Impresion.VentasPorArticulo.Instancia = 0
        Dim oVentasPorArticulo As New Parametros.Impresion.VentasPorArticulo()
        ' Loaded after the parameter rows and singletons, so the printer named by peripheral
        ' number 1 is the one opened.
        Aplicacion.CargarPerifericos()
        ' A sale of Pan and Leche collected in cash: ticket 1, printed once.
        Dim lstAvisos As List(Of String) = Nothing
        ' The callback pays the 3,75 sale (Pan 1,50 + Leche 2,25) with a 10 note and accepts; any
        ' message shown during the collection ends up in lstAvisos.
        Cobro.Cobrar(Sub(f)
                         Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                     End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Aplicacion.sSeparadorDecimales = sSeparador
        If strDispositivosAntes Is Nothing Then File.Delete(strDispositivos) Else File.WriteAllText(strDispositivos, strDispositivosAntes)
    End Sub

    ''' <summary>
    ''' Reads every line the printer appended; File.ReadAllLines throws if nothing has printed since
    ''' the file was last deleted.
    ''' </summary>
    Private Function Impreso() As String()
        Return File.ReadAllLines(Path.Combine(strCarpeta, "TICKET.txt"))
    End Function

    <Fact>
    Public Sub LasVentasPorArticuloListanLasUnidadesVendidas()
        ' The constructor's ticket is removed first, so only the listing's lines are read.
        File.Delete(Path.Combine(strCarpeta, "TICKET.txt"))
        Pantalla.Accion("VentasVentasPorArticulo", Sub(f) Pantalla.Llamar(f, "pnbAceptar_Click", f, EventArgs.Empty))
        Assert.Empty(Pantalla.Avisos)
        ' Today's sales: one Pan and one Leche, and the totals.
        Dim strListado() As String = Impreso()
        ' Amounts use the comma decimal separator; each row ends with units then amount, and the
        ' TOTAL line sums them: 1,00 + 1,00 = 2,00 units, 1,50 + 2,25 = 3,75.
        Assert.Contains(strListado, Function(l) l.StartsWith("A1") AndAlso l.Contains("Pan") AndAlso l.EndsWith("1,00      1,50"))
        Assert.Contains(strListado, Function(l) l.StartsWith("A2") AndAlso l.Contains("Leche") AndAlso l.EndsWith("1,00      2,25"))
        Assert.Contains(strListado, Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith("2,00      3,75"))
    End Sub

    <Fact>
    Public Sub UnTicketPasadoSeBuscaYSeVuelveAImprimir()
        ' The ticket's number typed in the locator, shown, and printed from the viewer.
        Pantalla.Accion("UtilidadesImprimirDocumentos", Sub(f)
                                                            ' The callback runs for each window the action
                                                            ' opens, so it branches on type: the locator
                                                            ' searches for ticket 1 and opens it, and the viewer
                                                            ' that opens next reprints it.
                                                            If TypeOf f Is frmLocalizadorDoc Then
                                                                CType(Pantalla.Campo(f, "txDoc"), Control).Text = "1"
                                                                Pantalla.Llamar(f, "BtBuscar_Click", f, EventArgs.Empty)
                                                                Pantalla.Llamar(f, "BtTicket_Click", f, EventArgs.Empty)
                                                            ElseIf TypeOf f Is VisorTicket Then
                                                                Pantalla.Llamar(f, "pnbReimprimir_Click", f, EventArgs.Empty)
                                                            End If
                                                        End Sub)
        Assert.Empty(Pantalla.Avisos)
        ' The file is not cleared in this test, so two TOTAL 3,75 lines means the constructor's
        ' print plus exactly one reprint.
        Assert.Equal(2, Impreso().Count(Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith("3,75")))
    End Sub

    <Fact>
    Public Sub LaImpresionMasivaVuelveAImprimirLosTicketsDelPeriodo()
        ' Search runs with the window's default period, which must include today's ticket 1, and
        ' then prints every ticket found.
        Pantalla.Accion("OtrosImpresionMasiva", Sub(f)
                                                    Pantalla.Llamar(f, "BtBuscar_Click", f, EventArgs.Empty)
                                                    Pantalla.Llamar(f, "BtImprimir_Click", f, EventArgs.Empty)
                                                End Sub)
        Assert.Empty(Pantalla.Avisos)
        Dim strTicket() As String = Impreso()
        ' As with the single reprint, two copies of each line means the one ticket of the period
        ' was printed once more; a Pan line ending 1,50 confirms the items were printed too.
        Assert.Equal(2, strTicket.Count(Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith("3,75")))
        Assert.Equal(2, strTicket.Count(Function(l) l.StartsWith("Pan") AndAlso l.EndsWith("1,50")))
    End Sub

    <Fact>
    Public Sub LaPlantillaElegidaQuedaPrimeraEnLosParametros()
        ' The ticket's templates of this till: Ticket.dti (in use) and TicketCorto.dti.
        Pantalla.Accion("UtilidadesPlantillas", Sub(f)
                                                    Dim cbDocumentos = Pantalla.Campo(f, "cbDocumentos")
                                                    ' The document combo lists translated names, so its
                                                    ' index is found with the same translated string the
                                                    ' window shows; template index 1 is TicketCorto.dti.
                                                    cbDocumentos.SelectedIndex = cbDocumentos.Properties.Items.IndexOf(Aplicacion.CadenaTraducida("Generico", "Ticket", False))
                                                    Pantalla.Campo(f, "cbPlantilla").SelectedIndex = 1
                                                    Pantalla.Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                                                End Sub)
        Assert.Empty(Pantalla.Avisos)
        ' The chosen template first, for this till (the parameters' origin), and in use at once.
        Assert.Equal("TicketCorto.dti;Ticket.dti", CStr(Pantalla.Valor("SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND Ambito='Impresion' AND Seccion='Ticket' AND Clave='FicheroDocumento'")))
        Assert.Equal("TicketCorto.dti", Parametros.Impresion.Ticket.strFicheroDocumento)
    End Sub

    ''' <summary>
    ''' A till whose documents carry the suffix _2 (General/Configuracion SufijoDocumentos): the cash
    ''' journal summary's template chosen again in the template window stays the file the start
    ''' gave it, DiarioCajaResumen_2.dti.
    ''' </summary>
    <Fact>
    Public Sub ElResumenDelDiarioDeCajaElegidoLlevaElSufijoDeLaCaja()
        ' Try/Finally removes the suffix row and reloads the parameters even when an assertion
        ' fails, since the fixture's database is shared with the other tests.
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('General', 'Configuracion', 'SufijoDocumentos', '_2')")
        Try
            ' All three singletons are zeroed before CargarParametros so they re-read with the
            ' suffix; the summary template becomes DiarioCajaResumen_2.dti.
            Parametros.[Shared].Instancia = 0
            Parametros.General.Configuracion.Instancia = 0
            Parametros.Impresion.DiarioDeCaja.Instancia = 0
            Aplicacion.CargarParametros()
            Assert.Equal("DiarioCajaResumen_2.dti", Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoResumen)
            Pantalla.Accion("UtilidadesPlantillas", Sub(f)
                                                        Dim cbDocumentos = Pantalla.Campo(f, "cbDocumentos")
                                                        ' The journal summary's entry is the journal
                                                        ' window's title plus the lower-cased Resumen label,
                                                        ' both translated.
                                                        cbDocumentos.SelectedIndex = cbDocumentos.Properties.Items.IndexOf(Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "FormText", False) & " " & Aplicacion.CadenaTraducida("Generico", "pnbResumen", False).ToLower)
                                                        Pantalla.Campo(f, "cbPlantilla").SelectedIndex = 0
                                                        Pantalla.Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                                                    End Sub)
            Assert.Empty(Pantalla.Avisos)
            ' The stored value is the unsuffixed name, while the loaded parameter keeps the suffix
            ' the start applied.
            Assert.Equal("DiarioCajaResumen.dti", CStr(Pantalla.Valor("SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND Ambito='Impresion' AND Seccion='DiarioDeCaja' AND Clave='FicheroDocumentoResumen'")))
            Assert.Equal("DiarioCajaResumen_2.dti", Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoResumen)
        Finally
            ' The other tests' till has no suffix.
            oBase.Ejecutar("DELETE FROM TPVParametros WHERE Clave='SufijoDocumentos'")
            ' Clears every alternative row, including the one the template window just wrote.
            oBase.Ejecutar("DELETE FROM TPVParametrosAlternativos")
            Parametros.[Shared].Instancia = 0
            Parametros.General.Configuracion.Instancia = 0
            Parametros.Impresion.DiarioDeCaja.Instancia = 0
            Aplicacion.CargarParametros()
        End Try
    End Sub

    <Fact>
    Public Sub ElTicketEnviadoElegidoDeNuevoSigueImprimiendose()
        ' The reports folder as the start sets it (Informes beside the program).
        Aplicacion.strDirectorioInformes = Path.Combine(strCarpeta, "Informes") & "\"
        ' The reports folder is reset to empty in Finally, even if collecting the sale fails.
        Try
            Pantalla.Accion("UtilidadesPlantillas", Sub(f)
                                                        Dim cbDocumentos = Pantalla.Campo(f, "cbDocumentos")
                                                        cbDocumentos.SelectedIndex = cbDocumentos.Properties.Items.IndexOf(Aplicacion.CadenaTraducida("Generico", "Ticket", False))
                                                        Pantalla.Campo(f, "cbPlantilla").SelectedIndex = 0
                                                        Pantalla.Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                                                    End Sub)
            Assert.Empty(Pantalla.Avisos)
            ' The next sale's ticket, from the shipped Ticket.dti chosen again.
            File.Delete(Path.Combine(strCarpeta, "TICKET.txt"))
            ' One Pan (1,50), paid with a 5 note, so the new ticket's TOTAL line ends in 1,50.
            Aplicacion.Venta.InsertaLinea("A1")
            Dim lstAvisos As List(Of String) = Nothing
            Cobro.Cobrar(Sub(f)
                             Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete5"))
                             Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                         End Sub, lstAvisos)
            Assert.Empty(lstAvisos)
        Finally
            Aplicacion.strDirectorioInformes = ""
        End Try
        ' Checked after Finally; the file was deleted before the sale, so this line can only come
        ' from the new ticket.
        Assert.Contains(Impreso(), Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith("1,50"))
    End Sub

    <Fact>
    Public Sub ElInformeDeUnTicketDeOtraCajaEsElDeEsaCaja()
        ' Ticket 77 of till 2 of this shop, kept as a report when it printed, looked at from till 1
        ' with the shop and till of its journal row.
        oBase.Ejecutar("INSERT INTO DiarioCaja (Tienda, Caja, PosicionCinta, Ticket, ConceptoId, FormatoDocumento, FormaDePago, Importe) VALUES (1, 2, 900, 77, 'TK', 'I', 'EFECTIVO', 4)")
        ' The folder of the printed reports as the start reads it (this till's data folder).
        Parametros.Impresion.General.Instancia = 0
        Dim oGeneral As New Parametros.Impresion.General()
        ' The empty report file's name is built from the journal row: shop 1, till 2, tape
        ' position 900, ticket 77. It goes in the printed-reports folder read by the General
        ' singleton built just above.
        File.WriteAllText(Path.Combine(Parametros.Impresion.General.strDirectorioInformesImpresos, "T1C2P900_Ticket_77.rpt"), "")
        ' The viewer gets the row's numbers 900, 2 and 1, and the report it returns must be the
        ' file named for till 2, not for the running till 1.
        Dim oInforme As DocumentoInforme = New VisorDocumento(900, 0, 2, 1).Informe(0, "Ticket", 0)
        Assert.NotNull(oInforme)
        Assert.EndsWith("T1C2P900_Ticket_77.rpt", oInforme.ReportDocumentFileName)
    End Sub

    ''' <summary>
    ''' Accept pressed in the template window before a document is chosen closes it and saves
    ''' nothing; a ticket template named without an extension, chosen, is kept under its name, as
    ''' the start loads such a name.
    ''' </summary>
    <Fact>
    Public Sub SinDocumentoOConPlantillaSinPuntoLaVentanaDePlantillasAcepta()
        ' Accept is pressed with no document selected; the count of 0 alternative rows proves
        ' nothing was saved.
        Pantalla.Accion("UtilidadesPlantillas", Sub(f) Pantalla.Llamar(f, "BtAceptar_Click", f, EventArgs.Empty))
        Assert.Empty(Pantalla.Avisos)
        Assert.Equal(0, CInt(Pantalla.Valor("SELECT COUNT(*) FROM TPVParametrosAlternativos")))

        ' The second template now has no extension; the Shared and Ticket singletons are zeroed so
        ' CargarParametros reads the new list.
        oBase.Ejecutar("UPDATE TPVParametros SET Valor='Ticket.dti;TicketCorto' WHERE Seccion='Ticket' AND Clave='FicheroDocumento'")
        Parametros.[Shared].Instancia = 0
        Parametros.Impresion.Ticket.Instancia = 0
        Aplicacion.CargarParametros()
        Pantalla.Accion("UtilidadesPlantillas", Sub(f)
                                                    Dim cbDocumentos = Pantalla.Campo(f, "cbDocumentos")
                                                    cbDocumentos.SelectedIndex = cbDocumentos.Properties.Items.IndexOf(Aplicacion.CadenaTraducida("Generico", "Ticket", False))
                                                    Pantalla.Campo(f, "cbPlantilla").SelectedIndex = 1
                                                    Pantalla.Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                                                End Sub)
        Assert.Empty(Pantalla.Avisos)
        ' The chosen name is kept as typed, TicketCorto with no .dti added, and it becomes the
        ' template in use.
        Assert.Equal("TicketCorto;Ticket.dti", CStr(Pantalla.Valor("SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND Ambito='Impresion' AND Seccion='Ticket' AND Clave='FicheroDocumento'")))
        Assert.Equal("TicketCorto", Parametros.Impresion.Ticket.strFicheroDocumento)
    End Sub

End Class
