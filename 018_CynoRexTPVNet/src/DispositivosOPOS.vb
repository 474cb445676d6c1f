' Manages the POS for .NET devices the till shares: receipt printers, a cash drawer, a line
' display, a scale and a fiscal printer, all held in shared fields. InicializaDispositivoOPOS
' opens one device per call from the first row of a peripheral table, and LiberaDispositivoOPOS
' releases them. ImprimirTicket sends a sale or invoice DataSet to the fiscal printer, and on
' failure calls ReiniciarImpresoraFiscal to close and reopen it. The device list is enumerated
' once into oDispositivos and reused later, so initialization must run before any printing or
' restart.
Imports Microsoft.PointOfService
Imports System.IO

Public Class DispositivosOPOS
    Public Shared sNombresDispositivosCargados As String = ""
    ''' <summary>
    ''' Copy of the fiscal printer's name, used by ReiniciarImpresoraFiscal when
    ''' ImpresoraFiscal.NamePrinter is empty.
    ''' </summary>
    Public Shared sNombresDeLaImpresoraFiscal As String = ""


    ''' <summary>
    ''' The structure is a value type, so this field always exists and its Printer is Nothing until
    ''' an "F" device is opened. This lets the null checks on ImpresoraFiscal.Printer run before any
    ''' initialization.
    ''' </summary>
    Public Shared ImpresoraFiscal As DispositivosOPOS.ImpresoraFiscalOPOS
    ''' <summary>
    ''' Holds ImpresorasOPOS entries, one per opened receipt printer, identified by upper-cased
    ''' NamePrinter.
    ''' </summary>
    Public Shared Printers As ArrayList = New ArrayList

    Public Shared Cajon As CashDrawer
    Public Shared Visor As LineDisplay
    Public Shared Balanza As Scale
    ''' <summary>
    ''' Backing field for the DeshabilitarOPOS property at the end of the class.
    ''' </summary>
    Public Shared blnDeshabilitarOPOS As Boolean
    ''' <summary>
    ''' Filled by the first call to InicializaDispositivoOPOS and not refreshed in this class.
    ''' ReiniciarImpresoraFiscal searches it to find the fiscal printer again.
    ''' </summary>
    Public Shared oDispositivos As DeviceCollection

    ''' <summary>
    ''' Releases and closes the drawer, display, scale, fiscal printer and receipt printers, in that
    ''' order. The single Try means an exception from one device silently skips every device after
    ''' it.
    ''' </summary>
    Public Shared Sub LiberaDispositivoOPOS()
        Dim i As Integer
        Try

            If Not Cajon Is Nothing Then
                Cajon.Release()
                Cajon.Close()
            End If
            If Not Visor Is Nothing Then
                ' Clears the display before closing, so no text is left showing.
                Visor.ClearText()
                Visor.Release()
                Visor.Close()
            End If
            If Not Balanza Is Nothing Then
                ' The scale is opened but never claimed by InicializaDispositivoOPOS, so Release
                ' is attempted only when something else has claimed it.
                If Balanza.Claimed Then Balanza.Release()
                Balanza.Close()
            End If
            If Not ImpresoraFiscal.Printer Is Nothing Then
                ImpresoraFiscal.Printer.DeviceEnabled = False
                ImpresoraFiscal.Printer.Release()
                ImpresoraFiscal.Printer.Close()
            End If
            If Not Printers Is Nothing Then
                For i = 0 To Printers.Count - 1
                    ' ArrayList items are Object, so Printer is resolved late-bound on each boxed
                    ' ImpresorasOPOS.
                    Printers(i).Printer.Release()
                    Printers(i).Printer.Close()
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub
    Public Shared Sub InicializaDispositivoOPOS(ByVal dttTPVPeriferico As System.Data.DataTable)
        Dim blnDispositivoOPOSYaCargado As Boolean
        Dim i As Integer
        Dim estr As ImpresorasOPOS
        Dim explorer As New PosExplorer
        Dim sLogo As String

        Dim j As Integer

        ' A printer whose name is already in sNombresDispositivosCargados is skipped before any
        ' device work.
        If InStr(";" & sNombresDispositivosCargados, ";" & dttTPVPeriferico.Rows(0).Item("NombreWin").ToUpper & ";") > 0 And dttTPVPeriferico.Rows(0).Item("TipoPeriferico").ToUpper = "I" Then Exit Sub
        If oDispositivos Is Nothing Then oDispositivos = explorer.GetDevices()

        Try

            For j = 0 To oDispositivos.Count - 1
                If dttTPVPeriferico.Rows(0).Item("NombreWin").ToUpper = oDispositivos(j).ServiceObjectName.ToUpper Then
                    Select Case dttTPVPeriferico.Rows(0).Item("TipoPeriferico").ToUpper

                        Case "I"   'Impresora
                            blnDispositivoOPOSYaCargado = False
                            ' A printer already in Printers under this name is not opened a second
                            ' time.
                            For i = 0 To Printers.Count - 1
                                If dttTPVPeriferico.Rows(0).Item("NombreWin").ToUpper = Printers(i).NamePrinter.ToUpper Then
                                    blnDispositivoOPOSYaCargado = True
                                    Exit For
                                End If
                            Next i

                            If Not blnDispositivoOPOSYaCargado Then
                                estr = New ImpresorasOPOS
                                estr.Printer = explorer.CreateInstance(oDispositivos(j))
                                estr.Printer.Open()
                                Try
                                    ' Waits up to 50 ms for exclusive access. On failure the
                                    ' device is closed so it is not left open, and the exception
                                    ' goes on to the outer handler.
                                    estr.Printer.Claim(50)
                                Catch
                                    estr.Printer.Close()
                                    Throw
                                End Try
                                estr.Printer.DeviceEnabled = True
                                estr.NamePrinter = dttTPVPeriferico.Rows(0).Item("NombreWin").ToUpper
                                ' An optional Logo.bmp in the application directory is stored as
                                ' bitmap 1 on the receipt station. A load error only shows a
                                ' message, and the printer is still added.
                                sLogo = Aplicacion.strDirectorioAplicacion & "Logo.bmp"
                                If File.Exists(sLogo.ToUpper) Then
                                    Try
                                        estr.Printer.SetBitmap(1, PrinterStation.Receipt, sLogo.ToUpper, -11, -2)
                                    Catch ex As Exception
                                        MsgBox("error cargando el logo: " & ex.Message)
                                    End Try
                                End If
                                Printers.Add(estr)
                            End If
                            ' The name is recorded even when the printer was already in Printers,
                            ' so later calls exit at the first check.
                            sNombresDispositivosCargados += dttTPVPeriferico.Rows(0).Item("NombreWin").ToUpper() & ";"
                            Exit For
                        Case "C"   'Cajón

                            ' Drawer and display are claimed and enabled so they can be driven at
                            ' once. Each call replaces the shared field.
                            Cajon = explorer.CreateInstance(oDispositivos(j))
                            Cajon.Open()
                            Cajon.Claim(50)
                            Cajon.DeviceEnabled = True
                            Exit For

                        Case "V"     'Visor

                            Visor = explorer.CreateInstance(oDispositivos(j))
                            Visor.Open()
                            Visor.Claim(50)
                            Visor.DeviceEnabled = True
                            Exit For

                        Case "B"     'Balanza

                            ' The scale is only opened, with no claim or enable.
                            Balanza = explorer.CreateInstance(oDispositivos(j))
                            Balanza.Open()
                            Exit For

                        Case "S"

                        Case "F"     'Impresora fiscal

                            Try
                                ' A fiscal printer is created only once. Later "F" calls keep the
                                ' existing instance, and errors here are shown locally instead of
                                ' reaching the outer handler.
                                If ImpresoraFiscal.Printer Is Nothing Then
                                    ImpresoraFiscal = New ImpresoraFiscalOPOS
                                    ImpresoraFiscal.Printer = explorer.CreateInstance(oDispositivos(j))
                                    ImpresoraFiscal.Printer.Open()
                                    ImpresoraFiscal.Printer.Claim(50)
                                    ImpresoraFiscal.Printer.DeviceEnabled = True
                                    ImpresoraFiscal.NamePrinter = dttTPVPeriferico.Rows(0).Item("NombreWin").ToUpper
                                    ' Kept apart from the structure so a restart can still find
                                    ' the device by name.
                                    sNombresDeLaImpresoraFiscal = ImpresoraFiscal.NamePrinter
                                End If
                            Catch ex As Exception
                                MsgBox("ERROR Instanciando impresora fiscal: " & ex.Message)
                            End Try
                            Exit For

                    End Select
                End If
            Next j


        Catch ex As Exception
            Dim sMsgError As String = Aplicacion.CadenaTraducida("Generico", "msg_ErrorInicializandoOPOS", False)
            sMsgError = String.Format(sMsgError, ex.Message)
            DevExpress.XtraEditors.XtraMessageBox.Show(sMsgError, _
                                                      Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), _
                                                      MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' sTipo "T" prints a sale from the General, Lineas and ImportesDePago tables. "F" prints an
    ''' invoice from the Factura, DetalleFacturasCliente, ImportesDePago and Cliente tables. Any
    ''' other code opens and closes an empty fiscal receipt. Nothing happens when no fiscal printer
    ''' is open.
    ''' </summary>
    Public Shared Sub ImprimirTicket(ByVal ds As System.Data.DataSet, ByVal sTipo As String)
        Dim blnImpresionNegativa As Boolean = False

        Dim i As Integer
        Dim CantidadProducto As Double
        Dim ImporteLinea As Double
        Dim DescripcionProducto As String
        Dim ImporteDescuento As Double

        If ImpresoraFiscal.Printer Is Nothing Then Exit Sub
        Select Case sTipo
            Case "T"
                ' A negative document total is refused outright, while single negative lines are
                ' still printed as refunds below.
                If ds.Tables("General").Rows(0).Item("ImporteTotalVenta") < 0 Then blnImpresionNegativa = True
            Case "F"
                If ds.Tables("Factura").Rows(0).Item("Total") < 0 Then blnImpresionNegativa = True
        End Select

        If blnImpresionNegativa Then
            DevExpress.XtraEditors.XtraMessageBox.Show("Illegal operation", _
                                                              Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                              MessageBoxButtons.OK, _
                                                              MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Try


            Try
                ' If opening the receipt fails, the printer is restarted and the open is retried
                ' once. A second failure falls to the outer handler.
                ImpresoraFiscal.Printer.BeginFiscalReceipt(True)
            Catch ex As Exception
                ReiniciarImpresoraFiscal()
                ImpresoraFiscal.Printer.BeginFiscalReceipt(True)
            End Try

            ImporteDescuento = 0
            ImporteLinea = 0

            Select Case sTipo
                Case "T"
                    With ds.Tables("Lineas")
                        For i = 0 To .Rows.Count - 1
                            ' The quantity is taken as absolute, so refund lines get positive
                            ' amounts. For example, PrecioVenta 2.50 with CantidadFacturada -3
                            ' gives quantity 3 and ImporteLinea 7.50, which is sent as 750.
                            CantidadProducto = Math.Abs(.Rows(i).Item("CantidadFacturada"))
                            ImporteLinea = Venta.RedondearDecimalesImporte(.Rows(i).Item("PrecioVenta") * CantidadProducto, 2)
                            ' Descriptions are cut to their first 20 characters.
                            DescripcionProducto = Mid(.Rows(i).Item("Descripcion"), 1, 20)

                            If .Rows(i).Item("CantidadFacturada") < 0 Then
                                ' A tax rate of 10 maps to printer VAT index 1, 22 maps to 2, and
                                ' any other rate maps to 0.
                                Select Case .Rows(i).Item("PorImpuestos")
                                    Case 10
                                        ImpresoraFiscal.Printer.PrintRecRefund(DescripcionProducto, CDec(ImporteLinea) * 100, 1)
                                    Case 22
                                        ImpresoraFiscal.Printer.PrintRecRefund(DescripcionProducto, CDec(ImporteLinea) * 100, 2)
                                    Case Else
                                        ImpresoraFiscal.Printer.PrintRecRefund(DescripcionProducto, CDec(ImporteLinea) * 100, 0)
                                End Select
                                If .Rows(i).Item("PorDescuento") > 0 Then
                                    ' The discount is the gross line amount minus the stored
                                    ' Importe. For example, 7.50 gross with Importe -6.75 gives
                                    ' 0.75, sent as 75 through PrintRecRefundVoid.
                                    ImporteDescuento = Venta.RedondearDecimalesImporte(ImporteLinea - Math.Abs(.Rows(i).Item("Importe")), 2)
                                    ImpresoraFiscal.Printer.PrintRecRefundVoid(Aplicacion.CadenaTraducida("Generico", "Dto", False), CDec(ImporteDescuento) * 100, 0)
                                End If
                            Else
                                Select Case .Rows(i).Item("PorImpuestos")
                                    Case 10
                                        ' Arguments are description, line amount scaled by 100,
                                        ' quantity scaled by 1000 (3 becomes 3000), VAT index, and
                                        ' unit price scaled by 100.
                                        ImpresoraFiscal.Printer.PrintRecItem(DescripcionProducto, CDec(ImporteLinea) * 100, CInt(CDec(CantidadProducto) * 1000), 1, CDec(.Rows(i).Item("PrecioVenta")) * 100, "")
                                    Case 22
                                        ImpresoraFiscal.Printer.PrintRecItem(DescripcionProducto, CDec(ImporteLinea) * 100, CInt(CDec(CantidadProducto) * 1000), 2, CDec(.Rows(i).Item("PrecioVenta")) * 100, "")
                                    Case Else
                                        ImpresoraFiscal.Printer.PrintRecItem(DescripcionProducto, CDec(ImporteLinea) * 100, CInt(CDec(CantidadProducto) * 1000), 0, CDec(.Rows(i).Item("PrecioVenta")) * 100, "")
                                End Select
                                If .Rows(i).Item("PorDescuento") > 0 Then
                                    ' Here Importe is used without Math.Abs, since sale lines are
                                    ' positive. 7.50 gross with Importe 6.75 prints an amount
                                    ' discount of 75.
                                    ImporteDescuento = Venta.RedondearDecimalesImporte(ImporteLinea - .Rows(i).Item("Importe"), 2)
                                    ImpresoraFiscal.Printer.PrintRecItemAdjustment(FiscalAdjustment.AmountDiscount, Aplicacion.CadenaTraducida("Generico", "Dto", False), CDec(ImporteDescuento) * 100, 0)
                                End If
                            End If
                        Next i
                    End With


                    ' Each payment row sends one PrintRecTotal, described by its DocumentoDePago.
                    ' With no payment rows, a zero payment is sent instead.
                    If ds.Tables("ImportesDePago").Rows.Count > 0 Then
                        For i = 0 To ds.Tables("ImportesDePago").Rows.Count - 1
                            ImpresoraFiscal.Printer.PrintRecTotal(0, CDec(Math.Abs(ds.Tables("ImportesDePago").Rows(i).Item("ImporteDivisaOrigen"))) * 100, ds.Tables("ImportesDePago").Rows(i).Item("DocumentoDePago"))
                        Next i
                    Else
                        ImpresoraFiscal.Printer.PrintRecTotal(0, 0, "")
                    End If
                    ImpresoraFiscal.Printer.PrintRecMessage("")
                    ImpresoraFiscal.Printer.PrintRecMessage("")
                    ImpresoraFiscal.Printer.PrintRecMessage("T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "-" & ds.Tables("General").Rows(0).Item("NumeroDeDocumento"))

                Case "F"

                    ' Same line, discount and payment logic as the sale branch, reading the
                    ' Cantidad column.
                    With ds.Tables("DetalleFacturasCliente")
                        For i = 0 To .Rows.Count - 1
                            CantidadProducto = Math.Abs(.Rows(i).Item("Cantidad"))
                            ImporteLinea = Venta.RedondearDecimalesImporte(.Rows(i).Item("PrecioVenta") * CantidadProducto, 2)
                            DescripcionProducto = Mid(.Rows(i).Item("Descripcion"), 1, 20)

                            If .Rows(i).Item("Cantidad") < 0 Then
                                Select Case .Rows(i).Item("PorImpuestos")
                                    Case 10
                                        ImpresoraFiscal.Printer.PrintRecRefund(DescripcionProducto, CDec(ImporteLinea) * 100, 1)
                                    Case 22
                                        ImpresoraFiscal.Printer.PrintRecRefund(DescripcionProducto, CDec(ImporteLinea) * 100, 2)
                                    Case Else
                                        ImpresoraFiscal.Printer.PrintRecRefund(DescripcionProducto, CDec(ImporteLinea) * 100, 0)
                                End Select
                                If .Rows(i).Item("PorDescuento") > 0 Then
                                    ImporteDescuento = Venta.RedondearDecimalesImporte(ImporteLinea - Math.Abs(.Rows(i).Item("Importe")), 2)
                                    ImpresoraFiscal.Printer.PrintRecRefundVoid(Aplicacion.CadenaTraducida("Generico", "Dto", False), CDec(ImporteDescuento) * 100, 0)
                                End If
                            Else
                                Select Case .Rows(i).Item("PorImpuestos")
                                    Case 10
                                        ImpresoraFiscal.Printer.PrintRecItem(DescripcionProducto, CDec(ImporteLinea) * 100, CInt(CDec(CantidadProducto) * 1000), 1, CDec(.Rows(i).Item("PrecioVenta")) * 100, "")
                                    Case 22
                                        ImpresoraFiscal.Printer.PrintRecItem(DescripcionProducto, CDec(ImporteLinea) * 100, CInt(CDec(CantidadProducto) * 1000), 2, CDec(.Rows(i).Item("PrecioVenta")) * 100, "")
                                    Case Else
                                        ImpresoraFiscal.Printer.PrintRecItem(DescripcionProducto, CDec(ImporteLinea) * 100, CInt(CDec(CantidadProducto) * 1000), 0, CDec(.Rows(i).Item("PrecioVenta")) * 100, "")
                                End Select
                                If .Rows(i).Item("PorDescuento") > 0 Then
                                    ImporteDescuento = Venta.RedondearDecimalesImporte(ImporteLinea - .Rows(i).Item("Importe"), 2)
                                    ImpresoraFiscal.Printer.PrintRecItemAdjustment(FiscalAdjustment.AmountDiscount, Aplicacion.CadenaTraducida("Generico", "Dto", False), CDec(ImporteDescuento) * 100, 0)
                                End If
                            End If
                        Next i
                    End With

                    If ds.Tables("ImportesDePago").Rows.Count > 0 Then
                        For i = 0 To ds.Tables("ImportesDePago").Rows.Count - 1
                            ImpresoraFiscal.Printer.PrintRecTotal(0, CDec(Math.Abs(ds.Tables("ImportesDePago").Rows(i).Item("ImporteDivisaOrigen"))) * 100, ds.Tables("ImportesDePago").Rows(i).Item("DocumentoDePago"))
                        Next i
                    Else
                        ImpresoraFiscal.Printer.PrintRecTotal(0, 0, "")
                    End If

                    ImpresoraFiscal.Printer.PrintRecMessage("")
                    ImpresoraFiscal.Printer.PrintRecMessage("")
                    ' The invoice footer adds the translated word for invoice, upper-cased in
                    ' parentheses, and then a line with the customer's name.
                    ImpresoraFiscal.Printer.PrintRecMessage("T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "-" & ds.Tables("Factura").Rows(0).Item("Numero") & " (" & Aplicacion.CadenaTraducida("Generico", "Factura", False).ToUpper & ")")
                    ImpresoraFiscal.Printer.PrintRecMessage("")
                    ImpresoraFiscal.Printer.PrintRecMessage(Aplicacion.CadenaTraducida("frmSeleccionClientes_Busqueda", "lblCodigoDeClienteBusqueda", False) & " : " & ds.Tables("Cliente").Rows(0).Item("Nombre"))
            End Select

            ImpresoraFiscal.Printer.EndFiscalReceipt(False)

        Catch ex As Exception
            ' Every error restarts the printer without retrying the receipt. Only the message text
            ' "Compulsory fiscal closure" is left unreported.
            If ex.Message <> "Compulsory fiscal closure" Then MsgBox("Error ImprimirTicketFiscal: " & ex.Message)
            ReiniciarImpresoraFiscal()
        End Try

    End Sub
    ''' <summary>
    ''' Ends any open receipt, disables, releases and closes the current fiscal printer, each step
    ''' in its own Try so one failure does not stop the rest. It then reopens the device whose
    ''' service object name matches. If no name matches, ImpresoraFiscal keeps the closed instance.
    ''' All errors are swallowed.
    ''' </summary>
    Private Shared Sub ReiniciarImpresoraFiscal()
        Dim i As Integer
        Dim nombreImpresora As String
        Try

            nombreImpresora = ImpresoraFiscal.NamePrinter
            Dim explorer As New PosExplorer
            ' Falls back to the name saved at initialization.
            If nombreImpresora = "" Then nombreImpresora = sNombresDeLaImpresoraFiscal
            Try
                ImpresoraFiscal.Printer.EndFiscalReceipt(False)
            Catch ex As Exception

            End Try
            Try
                ImpresoraFiscal.Printer.DeviceEnabled = False
            Catch ex As Exception

            End Try
            Try
                ImpresoraFiscal.Printer.Release()
            Catch ex As Exception

            End Try
            Try
                ImpresoraFiscal.Printer.Close()
            Catch ex As Exception

            End Try

            ' oDispositivos must already be filled, or the exception ends the restart silently.
            For i = 0 To oDispositivos.Count - 1
                If nombreImpresora.ToUpper = oDispositivos(i).ServiceObjectName.ToUpper Then
                    ImpresoraFiscal = New ImpresoraFiscalOPOS
                    ImpresoraFiscal.Printer = explorer.CreateInstance(oDispositivos(i))
                    ImpresoraFiscal.Printer.Open()
                    ImpresoraFiscal.Printer.Claim(50)
                    ImpresoraFiscal.Printer.DeviceEnabled = True
                    ' ResetPrinter is called after enabling, so the reopened printer starts from
                    ' its reset state.
                    ImpresoraFiscal.Printer.ResetPrinter()
                    Exit For
                End If
            Next i
        Catch ex As Exception
        End Try

    End Sub

    Public Shared Sub ImprimirUltimoTicket()
        ' A duplicate is printed only when the device reports it can do so. Otherwise the call
        ' does nothing.
        If ImpresoraFiscal.Printer.CapDuplicateReceipt Then
            ImpresoraFiscal.Printer.PrintDuplicateReceipt()
        End If
    End Sub
    Public Shared Sub ImprimirX()
        ImpresoraFiscal.Printer.PrintXReport()
    End Sub
    Public Shared Sub ImprimirZ()
        ImpresoraFiscal.Printer.PrintZReport()
    End Sub

    ''' <summary>
    ''' Sends one PrintRecCash per row of Importes, with the amount scaled by 100. No receipt is
    ''' begun or ended here, so the call acts within whatever state the printer is in. Errors are
    ''' shown and the remaining rows are skipped.
    ''' </summary>
    Public Shared Sub PagoCobro(ByVal ds As System.Data.DataSet)
        Dim i As Integer

        Try
            For i = 0 To ds.Tables("Importes").Rows.Count - 1
                ImpresoraFiscal.Printer.PrintRecCash(CDec(ds.Tables("Importes").Rows(i).Item("ImporteDivisaOrigen")) * 100)
            Next i

        Catch ex As Exception
            MsgBox("PagoCobro ERROR: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Pairs the fiscal printer with its upper-cased name. Fields are set through the shared field
    ''' directly, so no copy is involved.
    ''' </summary>
    Public Structure ImpresoraFiscalOPOS
        Public Printer As FiscalPrinter
        Public NamePrinter As String

    End Structure


    ''' <summary>
    ''' Filled completely in a local variable before being boxed into Printers, since later changes
    ''' to the local would not reach the stored copy.
    ''' </summary>
    Public Structure ImpresorasOPOS
        Public Printer As PosPrinter
        Public NamePrinter As String

    End Structure

    ''' <summary>
    ''' An instance property over a shared field, so every instance reads and writes the same value.
    ''' </summary>
    Public Property DeshabilitarOPOS As Boolean
        Get
            Return blnDeshabilitarOPOS
        End Get
        Set(value As Boolean)
            blnDeshabilitarOPOS = value
        End Set
    End Property
End Class
