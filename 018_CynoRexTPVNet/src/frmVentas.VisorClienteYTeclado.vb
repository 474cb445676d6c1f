' Manages the bottom area of the sales form and its customer-facing displays. PosicionarTeclado
' stacks the keyboard bar above the status, action and vendor bars, then sizes the grid to fill
' the space between the visor and menu above and the keyboard below. MostrarInput and OcultarInput
' show and hide the input box, and on hiding they pick the grid column to edit next and pass the
' typed text to sValorAFiltrar. MensajeVisorCliente sends total or line messages to a configured
' scale through DirectIO, then to a configured customer display through report objects fed with
' one-row tables. ComprobarSincronizacionDeImportes resets the sale total to the sum of its lines
' when the two disagree.
#Region "Imports"

Imports TelviZa.Win.Controls
Imports System.Drawing.Printing
Imports CynoRex.Reporting.Win
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Clases
Imports CynoRex.Helpers.DAL
Imports CynoRex.TPV.Net.DAL
Imports System.Xml.Serialization
Imports CrystalDecisions.CrystalReports.Engine
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports ICSharpCode.SharpZipLib

#End Region

Partial Public Class frmVentas
    Inherits XtraForm

#Region "Declaraciones"

#End Region

#Region "Rutinas Propias"

    ''' <summary>
    ''' Sets the keyboard's Top from the client height minus the bars stacked beneath it. For
    ''' example, with a client height of 700, a status bar of 25, a keyboard of 200, a vertical
    ''' action bar and no horizontal vendors bar, Top = 700-25-200-14 = 461. Inferior keeps the
    ''' keyboard height plus an 8-pixel gap so the grid height below leaves room for it.
    ''' </summary>
    Private Sub PosicionarTeclado()
        Dim Superior As Integer
        Dim Inferior As Integer

        If BarraTeclado1.Visible = True Then

            With BarraTeclado1
                .Left = 4
                .Width = Grid.Width

                ' A vertical action bar does not sit under the keyboard, so only the horizontal
                ' branch subtracts BarraAcciones1.Height.
                If Parametros.PantallaPrincipal.Acciones.blnVertical Then

                    ' The vendors bar takes space below the keyboard only when it is visible and
                    ' laid out horizontally.
                    If BarraVendedores1.Visible AndAlso Not Parametros.PantallaPrincipal.Vendedores.blnVertical Then
                        .Top = Me.ClientSize.Height - StbDatosVenta.Height - BarraVendedores1.Height - .Height - 18
                    Else
                        .Top = Me.ClientSize.Height - StbDatosVenta.Height - .Height - 14
                    End If

                Else
                    If BarraVendedores1.Visible AndAlso Not Parametros.PantallaPrincipal.Vendedores.blnVertical Then
                        .Top = Me.ClientSize.Height - BarraAcciones1.Height - BarraVendedores1.Height - StbDatosVenta.Height - .Height - 20
                    Else
                        .Top = Me.ClientSize.Height - BarraAcciones1.Height - StbDatosVenta.Height - .Height - 20
                    End If

                End If
                Inferior = BarraTeclado1.Height + 8
            End With
        Else
            BarraTeclado1.Visible = False
            ' With no keyboard, Inferior = 0 lets the grid stretch down into the space the
            ' keyboard would use.
            Inferior = 0
        End If

        With Grid
            ' The Pda value in the first row of dttCaja is used directly as a Boolean. When it is
            ' set, the visor is collapsed to zero height and the grid starts where the visor was.
            If Aplicacion.dttCaja.Rows(0)("Pda") Then
                .Top = Visor.Top
                Visor.Height = 0
            Else
                .Top = Visor.Top + Visor.Height
            End If
            ' Superior is the top offset taken out of the grid height. At -5 the grid gains 5
            ' pixels when the menu is hidden or the register is a Pda.
            If Parametros.PantallaPrincipal.Menu.blnOcultar OrElse Aplicacion.dttCaja.Rows(0)("Pda") Then
                Superior = -5
            Else
                Superior = StbMenu1.Height
            End If

            ' Follows the same branches as the keyboard placement. Example: client 700, status 25,
            ' Inferior 208, visor 60, Superior 30, vertical actions, no vendors bar gives
            ' 700-25-208-60-30-25 = 352.
            If Parametros.PantallaPrincipal.Acciones.blnVertical Then

                If BarraVendedores1.Visible AndAlso Not Parametros.PantallaPrincipal.Vendedores.blnVertical Then
                    .Height = Me.ClientSize.Height - StbDatosVenta.Height - Inferior - BarraVendedores1.Height - Visor.Height - Superior - 25
                Else
                    .Height = Me.ClientSize.Height - StbDatosVenta.Height - Inferior - Visor.Height - Superior - 25
                End If
            Else
                If BarraVendedores1.Visible AndAlso Not Parametros.PantallaPrincipal.Vendedores.blnVertical Then
                    .Height = Me.ClientSize.Height - BarraAcciones1.Height - BarraVendedores1.Height - StbDatosVenta.Height - Inferior - Visor.Height - Superior - 30
                Else
                    .Height = Me.ClientSize.Height - BarraAcciones1.Height - StbDatosVenta.Height - Inferior - Visor.Height - Superior - 30
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Places the caret after any existing text so new keystrokes append, and returns the action
    ''' bar to its Normal state.
    ''' </summary>
    Private Sub MostrarInput()
        txtInput.Visible = True
        txtInput.Focus()
        txtInput.SelectionStart = Len(txtInput.Text)

        BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Normal

    End Sub

    ''' <summary>
    ''' Unless automatic line advance is on or bNoValidar is passed, chooses the column to edit
    ''' next. It picks the price column when the focused row has an article code but a zero price,
    ''' and the quantity column otherwise.
    ''' </summary>
    Private Sub OcultarInput(Optional ByVal bNoValidar As Boolean = False)

        txtInput.Visible = False
        Grid.Focus()

        If Not Parametros.General.Configuracion.blnSaltoLineaAutomatico AndAlso Not bNoValidar Then
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns.Item("CodigoDeArticulo")) IsNot Nothing Then
                ' A zero price means the line still needs one, so the cursor is sent to
                ' PrecioVenta before the quantity.
                If GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns.Item("PrecioVenta")) = 0 Then
                    GridView.FocusedColumn = GridView.Columns.Item("PrecioVenta")
                Else
                    GridView.FocusedColumn = GridView.Columns.Item("CantidadFacturada")
                End If
            Else
                GridView.FocusedColumn = GridView.Columns.Item("CantidadFacturada")
            End If
        End If

        ' The text must be copied before the box is cleared on the next line, or sValorAFiltrar
        ' would always receive an empty string.
        sValorAFiltrar = txtInput.Text

        txtInput.Text = ""
    End Sub

    ''' <summary>
    ''' Toggles the PC-side display through DirectIO calls on the scale device. Hiding sends an
    ''' extra command and gives focus back to the form. Any exception is discarded, so display
    ''' errors never interrupt the sale.
    ''' </summary>
    Private Sub ShowDisplayPC(ByVal Visible As Boolean)


        Try
            If Visible Then
                DispositivosOPOS.Balanza.DirectIO(227, 1, DBNull.Value)


                'Se habilita el visor del ordenador la primera vez que se lanza.
            Else

                DispositivosOPOS.Balanza.DirectIO(227, 0, DBNull.Value)
                DispositivosOPOS.Balanza.DirectIO(225, 0, DBNull.Value)

                Me.Focus()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the letter size, writes the message, then makes the display visible, in that order.
    ''' Exceptions are discarded.
    ''' </summary>
    Private Sub ShowMessagePCDisplay(ByVal Message As String, ByVal LetterSize As Integer)
        Try

            DispositivosOPOS.Balanza.DirectIO(226, 7, LetterSize)
            DispositivosOPOS.Balanza.DirectIO(228, 0, Message)

            ShowDisplayPC(True) '--> sense llançar al primer missatge fa error (sembla que escriu
            'el missatge, però no el mostra). Es fa visible el display. No es mai invisible
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Position, letter type and effect are each sent as a separate DirectIO call before the text,
    ''' so the text is drawn with those settings. Unlike the PC display, a failure here is reported
    ''' in a message box.
    ''' </summary>
    Private Sub ShowMessageBlueDisplay(ByVal Message As String, ByVal XPosition As Integer, ByVal YPosition As Integer, ByVal LetterType As Integer, ByVal Efect As Integer)
        Try
            DispositivosOPOS.Balanza.DirectIO(226, 1, XPosition)
            DispositivosOPOS.Balanza.DirectIO(226, 2, YPosition)
            DispositivosOPOS.Balanza.DirectIO(226, 3, LetterType)
            DispositivosOPOS.Balanza.DirectIO(226, 5, Efect)
            DispositivosOPOS.Balanza.DirectIO(224, 0, Message)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Dalbebex Scale - ShowMessageDisplay",
            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the scale display, sets the unit price to zero, blanks the text and writes the
    ''' translated new-sale message. There is no exception handling, so device errors reach the
    ''' caller.
    ''' </summary>
    Private Sub LimpioVisorDalbebex()
        DispositivosOPOS.Balanza.DirectIO(225, 0, DBNull.Value)
        DispositivosOPOS.Balanza.DirectIO(235, 1, DBNull.Value)
        DispositivosOPOS.Balanza.DirectIO(190, 0, DBNull.Value)
        DispositivosOPOS.Balanza.UnitPrice = 0
        DispositivosOPOS.Balanza.DisplayText("")
        DispositivosOPOS.Balanza.DisplayText(Aplicacion.CadenaTraducida("Visor", "msg_NuevaVenta", False))
        Me.Focus()
    End Sub

    ''' <summary>
    ''' sTipo is compared in upper case. "T" and "D" go to the scale when it is configured and
    ''' active. "F", "I", "D" and "T" go to the customer display. A single call can therefore update
    ''' both devices.
    ''' </summary>
    Private Sub MensajeVisorCliente(ByVal sTipo As String)

        Dim intBalanzaDalbebex As Integer

        '************************ VISOR POS - DISPLAY    *************************

        'Si disponemos de Balanza Dalbebex o Visor Pos de Dalbebex, la prioridad en el envío de mensajes
        'es para la Balanza Dalbebex.

        If Parametros.Balanza.Configuracion.dttBalanza IsNot Nothing Then
            ' The flag becomes 1 only when the first row's NombreWin, in upper case, matches the
            ' expected scale name. A missing table or an empty table leaves it at 0.
            If Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 Then
                If Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin").ToUpper = "DALBEBEX SCALE" Then
                    intBalanzaDalbebex = 1
                Else
                    intBalanzaDalbebex = 0
                End If
            Else
                intBalanzaDalbebex = 0
            End If
        Else
            intBalanzaDalbebex = 0
        End If

        ' AndAlso ensures Rows(0)("Activo") is read only after a row is known to exist.
        If intBalanzaDalbebex <> 0 AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows(0)("Activo") Then

            If sTipo.ToUpper = "T" Then
                Dim strDivisa As String
                strDivisa = ""
                If Aplicacion.strDivisa.ToUpper = "EUR" Then
                    strDivisa = " €"
                End If

                ' Builds the format pattern from the company decimals. With 2 decimals,
                ' ".".PadRight(3, "0") gives ".00", so 12.5 shows as "12.50" and 0.5 as ".50". The
                ' euro sign is appended only when the currency is EUR.
                ShowMessageBlueDisplay(Aplicacion.CadenaTraducida("Generico", "Total", False).ToUpper & ":" & Format(Venta.ImporteTotalVenta, ".".PadRight(Parametros.General.Empresa.intDecimalesImporte + 1, "0")) & strDivisa, 1, 20, 11, 0)

                If Parametros.Balanza.Configuracion.blnVisorDoblePantalla Then
                    ' The PC display gets the total in its default string form, without the
                    ' decimal pattern above.
                    ShowMessagePCDisplay(Aplicacion.CadenaTraducida("Generico", "Total", False).ToUpper & ":" & Venta.ImporteTotalVenta & strDivisa, 20)
                End If

            End If

            If sTipo.ToUpper = "D" Then
                ' Looks up the focused row's article by code. Single quotes in the code are
                ' doubled so the value stays inside the N'' literal.
                Dim dttBalanza As DataTable = VGSQL.ExecuteSQL2DT(String.Concat("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'", Replace(Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "CodigoDeArticulo"), "'", "''"), "'"), False, True)

                If dttBalanza IsNot Nothing AndAlso dttBalanza.Rows.Count > 0 Then

                    ' Non-weighed articles get one extra DirectIO command first. Both branches
                    ' then send the description, the quantity and the price in thousandths, so
                    ' 1.25 is sent as 1250.
                    If CBool(Not dttBalanza.Rows(0)("TratamientoPeso")) Then

                        DispositivosOPOS.Balanza.DirectIO(235, 0, DBNull.Value)
                        DispositivosOPOS.Balanza.DisplayText(CStr(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Descripcion")))
                        ' CInt rounds to the nearest even integer, so a quantity of 1.5 is sent as
                        ' 2 and 2.5 also as 2.
                        DispositivosOPOS.Balanza.DirectIO(240, CInt(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada")), DBNull.Value)
                        DispositivosOPOS.Balanza.UnitPrice = GridView.GetRowCellValue(GridView.FocusedRowHandle, "PrecioVenta") * 1000

                    Else

                        DispositivosOPOS.Balanza.DisplayText(CStr(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Descripcion")))
                        DispositivosOPOS.Balanza.DirectIO(240, CInt(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada")), DBNull.Value)
                        DispositivosOPOS.Balanza.UnitPrice = GridView.GetRowCellValue(GridView.FocusedRowHandle, "PrecioVenta") * 1000

                    End If

                End If
            End If
        End If

        '**************************** VISOR CLIENTE *************************************

        If Parametros.VisorCliente.Configuracion.dttVisor IsNot Nothing Then
            ' Each of these exits ends the whole method. The scale messages above have already
            ' been sent by this point.
            If Parametros.VisorCliente.Configuracion.dttVisor.Rows.Count = 0 Then Exit Sub
            If bNoEnviaraVisor Then Exit Sub
            If Not Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("Activo") Then Exit Sub

            Select Case sTipo.ToUpper
                Case "F"
                    Try
                        ' "F" and "I" clear their own tables, regenerate from the shared
                        ' dsVisorCliente dataset and print one copy to the configured display.
                        Aplicacion.dttVisorFin.Rows.Clear()
                        Aplicacion.oVisorFin.Generar(Aplicacion.dsVisorCliente)
                        Aplicacion.oVisorFin.Imprimir(1, Parametros.VisorCliente.Configuracion.dttVisor)
                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                    End Try
                Case "I"
                    Try
                        Aplicacion.dttVisorInicio.Rows.Clear()
                        Aplicacion.oVisorInicio.Generar(Aplicacion.dsVisorCliente)
                        Aplicacion.oVisorInicio.Imprimir(1, Parametros.VisorCliente.Configuracion.dttVisor)
                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                    End Try
                Case "D"
                    Try
                        'Volcamos una línea. Limpiamos el datatable y escribimos una única línea con el  grid
                        With Me.GridView
                            ' The detail table is emptied so it holds exactly one row, the focused
                            ' grid line. AcceptChanges marks that row as unchanged before the
                            ' report is generated.
                            Aplicacion.dttVisorClienteDetalle.Rows.Clear()
                            Dim dtrNuevo As DataRow = Aplicacion.dttVisorClienteDetalle.NewRow

                            ' Fecha and Hora come from two separate ObtenerFecha(False) calls.
                            dtrNuevo.Item("Fecha") = Aplicacion.ObtenerFecha(False).ToString
                            dtrNuevo.Item("Hora") = Aplicacion.ObtenerFecha(False).TimeOfDay.ToString
                            dtrNuevo.Item("CodigoDeArticulo") = .GetRowCellValue(.FocusedRowHandle, .Columns("CodigoDeArticulo"))
                            dtrNuevo.Item("Descripcion") = .GetRowCellValue(.FocusedRowHandle, .Columns("Descripcion"))
                            dtrNuevo.Item("PrecioVenta") = .GetRowCellValue(.FocusedRowHandle, .Columns("PrecioVenta"))
                            dtrNuevo.Item("CantidadFacturada") = .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada"))
                            dtrNuevo.Item("PorDescuento") = .GetRowCellValue(.FocusedRowHandle, .Columns("PorDescuento"))
                            dtrNuevo.Item("Importe") = .GetRowCellValue(.FocusedRowHandle, .Columns("Importe"))

                            Aplicacion.dttVisorClienteDetalle.Rows.Add(dtrNuevo)
                            Aplicacion.dttVisorClienteDetalle.AcceptChanges()
                        End With

                        'Loads the report
                        Aplicacion.oVisorClienteDocDetalle.Generar(Aplicacion.dsVisorCliente)
                        Aplicacion.oVisorClienteDocDetalle.Imprimir(1, Parametros.VisorCliente.Configuracion.dttVisor)
                        Debug.WriteLine(Aplicacion.oVisorClienteDocDetalle.StringTicket)
                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                    End Try
                Case "T"
                    Try
                        With Me.GridView
                            Aplicacion.dttVisorClienteTotales.Rows.Clear()
                            Dim dtrNuevo As DataRow = Aplicacion.dttVisorClienteTotales.NewRow
                            ' Only FechaHoraOperacion uses ObtenerFecha(True). The Divisa1 amounts
                            ' are the amount times the exchange factor, rounded to the company
                            ' decimals: 10 × 1.1 at 2 decimals gives 11.00.
                            dtrNuevo.Item("FechaHoraOperacion") = Aplicacion.ObtenerFecha(True).ToString
                            dtrNuevo.Item("FechaOperacion") = Aplicacion.ObtenerFecha(False).ToString
                            dtrNuevo.Item("HoraOperacion") = Aplicacion.ObtenerFecha(False).TimeOfDay
                            dtrNuevo.Item("ImporteTotalVenta") = Venta.ImporteTotalVenta
                            dtrNuevo.Item("ImporteTotalVentaDivisa1") = Math.Round((Venta.ImporteTotalVenta * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                            dtrNuevo.Item("ImporteCambio") = Venta.ImporteCambio
                            dtrNuevo.Item("ImporteCambioDivisa1") = Math.Round((Venta.ImporteCambio * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1)), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                            dtrNuevo.Item("TotalLineas") = Aplicacion.Venta.TotalLineas
                            dtrNuevo.Item("TotalUnidades") = Aplicacion.Venta.TotalUnidades
                            Aplicacion.dttVisorClienteTotales.Rows.Add(dtrNuevo)
                        End With

                        Aplicacion.oVisorClienteDocTotales.Generar(Aplicacion.dsVisorCliente)
                        Aplicacion.oVisorClienteDocTotales.Imprimir(1, Parametros.VisorCliente.Configuracion.dttVisor)
                        Debug.WriteLine(Aplicacion.oVisorClienteDocTotales.StringTicket & " - " & Aplicacion.dttVisorClienteTotales.Rows.Count)
                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                    End Try
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Starts sending sales only on a non-central installation with the emergency system off. The
    ''' function never assigns a return value, so it returns False.
    ''' </summary>
    Private Function ComprobarEnvioVentas() As Boolean

        'Comprobación de Ventas Enviadas NO bloqueante, no provoca expulsión.
        If Helpers.DAL.Rutinas.SoyCentral() = False AndAlso Aplicacion.bSistemaEmergenciaActivado = False Then
            'Esto se hace directamente con el módulo ServicioComunicaciones.vb
            ServicioComunicaciones.EnviarVentas()
        End If

    End Function

    ''' <summary>
    ''' Skipped while a ticket is being recovered. Compares absolute values, so a total of -10.50
    ''' against lines summing to 10.50 is not changed. A total of 10.49 against 10.50 is overwritten
    ''' with 10.50, but only for VAT-inclusive tariffs and clients that are neither exempt nor under
    ''' surcharge.
    ''' </summary>
    Private Sub ComprobarSincronizacionDeImportes(Optional ByVal bDejarTraza As Boolean = True)
        Dim dblImporteCalculado As Double

        If bRecuperandoTicket Then Exit Sub

        ' Compute returns DBNull when the sale has no lines, and that case is treated as 0.
        If Venta.Lineas.Compute("SUM(Importe)", "") Is DBNull.Value Then
            dblImporteCalculado = 0
        Else
            dblImporteCalculado = Venta.RedondearDecimalesImporte(CDbl(Venta.Lineas.Compute("SUM(Importe)", "")), Parametros.General.Empresa.intDecimalesImporte)
        End If

        If Not (Math.Abs(dblImporteCalculado) = Math.Abs(Venta.ImporteTotalVenta)) AndAlso
           Venta.TipoDeTarifa.Rows(0)("IvaIncluido") AndAlso _
           Not Venta.Cliente.Rows(0)("ExentoDeIva") AndAlso _
           Not Venta.Cliente.Rows(0)("RecargoEnElIva") Then

            If bDejarTraza Then
                ' The log line is written before the overwrite, so it records both the old total
                ' and the sum of the lines.
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, (Microsoft.VisualBasic.Now & "   " & "Ticket " & Venta.Cabecera.Rows(0)("NumeroDeDocumento")) & "       Diferencia Importe Ventas: " & Venta.ImporteTotalVenta.ToString & ", suma lineas: " & dblImporteCalculado.ToString)
            End If


            Venta.ImporteTotalVenta = dblImporteCalculado
        End If
    End Sub

#End Region

End Class
