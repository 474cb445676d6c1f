' Exposes the charging form's state to its callers through properties, and holds the checks the
' form runs before completing a charge. Almost every property reads and writes a field of the same
' class. ImporteTotalRecibido is the exception: it is recomputed from CalcularTotalRepartido on
' each read. The checks read the current sale (Venta), the global Parametros configuration and the
' payment grid, and two of them query the database. ComprobarFacturacionTicketCorrecto also stores
' the origin ticket and till in iDocOrigen and iCajaOrigen as a side effect.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmCobrar

    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"


#End Region

#Region "Propiedades"

    Public Property Observaciones() As String
        Get
            Return strObservaciones
        End Get
        Set(ByVal Value As String)
            strObservaciones = Value
        End Set
    End Property

    Public Property LeftVenta() As Integer
        Get
            Return (intLeftVenta)
        End Get
        Set(ByVal Value As Integer)
            intLeftVenta = Value
        End Set
    End Property


    Public Property HeightStatus() As Integer
        Get
            Return (intAlturaStatus)
        End Get
        Set(ByVal Value As Integer)
            intAlturaStatus = Value
        End Set
    End Property


    Public Property TopVenta() As Integer
        Get
            Return (intTopVenta)
        End Get
        Set(ByVal Value As Integer)
            intTopVenta = Value
        End Set
    End Property


    Public Property WidthVenta() As Integer
        Get
            Return (intWidthVenta)
        End Get
        Set(ByVal Value As Integer)
            intWidthVenta = Value
        End Set
    End Property


    Public Property HeightVenta() As Integer
        Get
            Return (intHeightVenta)
        End Get
        Set(ByVal Value As Integer)
            intHeightVenta = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter recomputes the amount shared out among payment methods on every read, and the
    ''' setter discards its value, so assigning this property has no effect.
    ''' </summary>
    Public Property ImporteTotalRecibido() As Double
        Get
            Return (CalcularTotalRepartido())
        End Get
        Set(ByVal Value As Double)
        End Set
    End Property


    Public Property PulsadoFacturarYCobrar() As Boolean
        Get
            Return (blnFacturarYCobrar)
        End Get
        Set(ByVal Value As Boolean)
            blnFacturarYCobrar = Value
        End Set
    End Property

    Public Property DevolverRestoEnVale() As Boolean
        Get
            Return (blnDevolverEnUnVale)
        End Get
        Set(ByVal Value As Boolean)
            blnDevolverEnUnVale = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter pass the ArrayList reference itself, so a caller that adds or removes
    ''' items changes the form's own list.
    ''' </summary>
    Public Property RecibosACancelar() As ArrayList
        Get
            Return (aRecibosACancelar)
        End Get
        Set(ByVal Value As ArrayList)
            aRecibosACancelar = Value
        End Set
    End Property

    Public Property RestoDelVale() As Double
        Get
            Return (dRestoDelVale)
        End Get
        Set(ByVal Value As Double)
            dRestoDelVale = Value
        End Set
    End Property


    Public Property CancelandoValesPagos() As Boolean
        Get
            Return (bCanceladosValesPagos)
        End Get
        Set(ByVal Value As Boolean)
            bCanceladosValesPagos = Value
        End Set
    End Property


    Public Property ImporteValesPagos() As Double
        Get
            Return (dImporteValesPagos)
        End Get
        Set(ByVal Value As Double)
            dImporteValesPagos = Value
        End Set
    End Property

    '
    ' Calculados en la ventana de cobrar y asignado posteriormente para
    ' uso si es necesario imprimir una factura
    '
#Region "Recibos Asociados"
    Public Property ImporteTotalDeRecibos() As Double
        Get
            Return (dblImporteTotalDeRecibos)
        End Get
        Set(ByVal Value As Double)
            dblImporteTotalDeRecibos = Value
        End Set
    End Property

    Public Property ImporteValesSeleccionados() As Double
        Get
            Return (dblImporteValesSeleccionados)
        End Get
        Set(ByVal Value As Double)
            dblImporteValesSeleccionados = Value
        End Set
    End Property

    Public Property PagadoACuenta() As Double
        Get
            Return (dblPagadoACuenta)
        End Get
        Set(ByVal Value As Double)
            dblPagadoACuenta = Value
        End Set
    End Property

#End Region

    Public Property ImportePuntos() As Double
        Get
            Return (dImportePuntos)
        End Get
        Set(ByVal Value As Double)
            dImportePuntos = Value
        End Set
    End Property

    Public Property Puntos() As Integer
        Get
            Return (iPuntos)
        End Get
        Set(ByVal Value As Integer)
            iPuntos = Value
        End Set
    End Property

    Public Property PuntosVenta() As Integer
        Get
            Return (iPuntosVenta)
        End Get
        Set(ByVal Value As Integer)
            iPuntosVenta = Value
        End Set
    End Property

    Public Property PuntosAcumulados() As Integer
        Get
            Return (iPuntosAcumulados)
        End Get
        Set(ByVal Value As Integer)
            iPuntosAcumulados = Value
        End Set
    End Property

    Public Property CobroDirecto() As String
        Get
            Return (strCobroDirecto)
        End Get
        Set(ByVal Value As String)
            strCobroDirecto = Value
        End Set
    End Property

    Public Property CobrarEncargoTotal() As Boolean
        Get
            Return blnCobrarEncargoTotal
        End Get
        Set(ByVal Value As Boolean)
            blnCobrarEncargoTotal = Value
        End Set
    End Property

#End Region

#Region "Funciones"


    ''' <summary>
    ''' Returns True when the parked copy of this sale (same store, table and section) is held by a
    ''' different till, or when no parked copy exists while the sellers bar is visible. A missing or
    ''' empty header, or any exception, gives False, and exceptions are logged rather than raised.
    ''' </summary>
    Private Function ComprobarSiVentaRobada() As Boolean
        Dim blnVentaEliminada As Boolean = False
        Try
            If Venta.Cabecera Is Nothing = False AndAlso Venta.Cabecera.Rows.Count > 0 Then

                ' Store and table go into the SQL unquoted, while SeccionId is quoted with its
                ' apostrophes doubled so a quote in the value cannot end the literal.
                Dim strSQL = "SELECT NumeroDeCaja FROM TpvVentasEnReposo WHERE NumeroDeTienda=" & Venta.Cabecera.Rows(0)("NumeroDeTienda") _
                                & " AND Mesa=" & Venta.Cabecera.Rows(0)("Mesa") _
                                & " AND SeccionId='" & Replace(Venta.Cabecera.Rows(0)("SeccionId").ToString(), "'", "''") & "'"

                Dim sNumeroDeCaja As String = VGSQL.ExecuteSQLScalar(strSQL, True)

                ' A row was found under another till number, so the sale is treated as taken over
                ' from elsewhere.
                If sNumeroDeCaja IsNot Nothing AndAlso Venta.Cabecera.Rows(0)("NumeroDeCaja") <> sNumeroDeCaja Then
                    blnVentaEliminada = True
                Else
                    ' No parked row at all counts as removed only when the sellers bar is shown;
                    ' otherwise the result stays False.
                    If sNumeroDeCaja Is Nothing AndAlso Parametros.PantallaPrincipal.Vendedores.blnBarraVisible Then
                        blnVentaEliminada = True
                    End If
                End If
            End If


        Catch ex As Exception
            Aplicacion.GuardarError("ComprobarSiVentaRobada en Cobrar: " & ex.Message, ex.StackTrace)
        End Try

        ComprobarSiVentaRobada = blnVentaEliminada
    End Function
    ''' <summary>
    ''' Shows the translated "not allowed for orders" warning, looked up under this form's name with
    ''' the generic "Aviso" caption, and returns nothing, so the caller must stop the action itself.
    ''' </summary>
    Private Sub AccionesNoPermitidasEnEncargos()
        XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_AccionNoPermitidaEnEncargo", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' A limit of 0 or less disables the check. For example, with a limit of 50, a change label
    ''' showing 60.5 gives True and 50 gives False. CDbl parses the label with the current culture
    ''' and throws if the text is not numeric.
    ''' </summary>
    Private Function CambioMaximoSuperado() As Boolean
        Dim blnSuperado As Boolean = False
        If Parametros.Cobros.Configuracion.intCambioMaximo > 0 AndAlso CDbl(lblImporteCambio.Text) > Parametros.Cobros.Configuracion.intCambioMaximo Then
            blnSuperado = True
        End If
        CambioMaximoSuperado = blnSuperado
    End Function

    ''' <summary>
    ''' Applies only when the sale's customer code equals the configured usual customer, and it
    ''' assumes both tables have a row 0. Any other customer always gives False.
    ''' </summary>
    Private Function ClienteHabitualFPNoCorrecta() As Boolean
        Dim blnNoCorrecta As Boolean = False
        If Venta.Cliente.Rows(0)("CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then
            For i As Integer = 0 To GridView.DataRowCount - 1
                ' A grid row counts only if its amount is non-zero and its method is an issued
                ' voucher, a received voucher or credit; the loop stops at the first such row.
                If GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen")) <> 0 AndAlso _
                    (GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido _
                    Or GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido _
                    Or GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoCredito) Then
                    blnNoCorrecta = True
                    Exit For
                End If
            Next
        End If
        ClienteHabitualFPNoCorrecta = blnNoCorrecta
    End Function

    ''' <summary>
    ''' Marca el arrastre del importe cuando el total redondeado de la venta
    ''' no coincide con lo repartido entre las formas de pago
    ''' </summary>
    Private Sub ArrastrarImporteFPHabitual()
        ' The sale total is rounded to the company's import decimals before comparing. For
        ' example, a total of 12.30 against 12.00 shared out sets the carry flag. The flag is only
        ' ever set here, never cleared.
        If Math.Round(Venta.ImporteTotalVenta, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) <> CalcularTotalRepartido() Then
            blnAcarreoImporte = True

        End If
    End Sub

    ''' <summary>
    ''' Se comprueba que si se ha facturado con el cobro de un ticket, este corresponde al
    ''' importe del ticket quitando los pagos a cuenta
    ''' </summary>
    ''' <remarks>
    ''' Existencia de errores provocados si se cobra y factura un ticket a la vez (sin más pagos posteriores)
    ''' y se imprime modificando el pago a cuenta en el ticket
    ''' </remarks>
    Private Function ComprobarFacturacionTicketCorrecto() As Boolean
        ' Only sales whose origin document type is "TK" are checked; every other origin returns
        ' True.
        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "TK" Then

            Dim dCobros As Double = 0
            Dim dCostes As Double = 0
            ' The CASE turns the NULL that SUM gives over no rows into 0, so a ticket with no
            ' payments on account yields 0.
            Dim sSQL As String = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END FROM DiarioCaja WHERE" _
                                & " Ticket={0} AND Tienda={1} AND ConceptoId='CA' AND Caja={2}"

            ' An origin number such as "1234-C2" is split at "-C" into ticket 1234 and till 2, and
            ' the query uses the current store with that till. Without "-C", the whole number is
            ' quoted as text and the current till is used.
            If InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                ' These fields are reused by the second query below, so the "-C" branch of both
                ' queries must stay in step.
                iDocOrigen = CInt(Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1))
                iCajaOrigen = CInt(Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") + 2))
                sSQL = String.Format(sSQL, iDocOrigen, Aplicacion.intNumeroDeTienda, iCajaOrigen)
            Else
                sSQL = String.Format(sSQL, "'" & Replace(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen").ToString(), "'", "''") & "'", Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
            End If

            ' A failure reading the payments on account is treated as 0 paid, which makes the
            ' later check stricter.
            Try
                dCobros = VGSQL.ExecuteSQLScalar(sSQL, True)
            Catch ex As Exception
                dCobros = 0
            End Try

            sSQL = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END FROM DiarioCaja WHERE "
            sSQL &= "Ticket={0} AND Tienda={1} AND ConceptoId='TK' AND Caja={2}"
            If InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                sSQL = String.Format(sSQL, iDocOrigen, Aplicacion.intNumeroDeTienda, iCajaOrigen)
            Else
                sSQL = String.Format(sSQL, "'" & Replace(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen").ToString(), "'", "''") & "'", Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
            End If
            ' Unlike the first query, this one is not wrapped in Try, so a database error here
            ' reaches the caller.
            dCostes = VGSQL.ExecuteSQLScalar(sSQL, True)
            ' The payments are subtracted only when the ticket total is non-zero. For example, a
            ' ticket of 100 with 30 paid on account expects a sale total of 70. A ticket total of
            ' 0 leaves 0 expected.
            If dCostes <> 0 Then dCostes = dCostes - dCobros

            ' The comparison is an exact Double equality with no rounding, so 70 against 69.999
            ' returns False.
            If Venta.ImporteTotalVenta <> dCostes Then
                Return False
            End If
        End If
        Return True
    End Function

#End Region
End Class
