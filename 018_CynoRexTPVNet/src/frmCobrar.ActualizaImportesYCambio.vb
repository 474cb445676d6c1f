' Keeps the amounts, totals and change on the checkout form's payment grid consistent with each
' other. Each grid row holds a payment method and an amount in ImporteDivisaOrigen.
' ActualizaImportes writes that column, and the other routines sum it over every data row.
' ActualizaCambio stores the change in dblImporteCambio, which MensajeVisorCliente then sends to
' the customer display. All rounding uses DecimalesImporte from the first company row.
#Region " Imports "

Imports DevExpress.XtraGrid.Views.Grid
Imports TelviZa.Win.Controls

#End Region

Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declaraciones "


#Region " Componentes del Form "


#End Region

#End Region

#Region " Procedimientos Privados "


    ''' <summary>
    ''' Points rows keep the entered amount, only rounded. Other rows multiply it by their
    ''' FactorCambioDivisa cell, so 10 with a factor of 1.2 at 2 decimals stores 12.00.
    ''' </summary>
    Private Sub ActualizaImportes(ByVal GridRow As Integer, ByVal dblImporteOrigen As Double)
        'Actualización de los Importes al cambiar el importe en la Grid, de la Columna de Importe Divisa Origen
        With GridView
            If GridView.GetRowCellValue(GridRow, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos Then
                .SetRowCellValue(GridRow, "ImporteDivisaOrigen", Math.Round(dblImporteOrigen, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
            Else
                .SetRowCellValue(GridRow, "ImporteDivisaOrigen", Math.Round(dblImporteOrigen * .GetRowCellValue(GridRow, "FactorCambioDivisa"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Calcula el total del Importe Repartido
    ''' </summary>
    Private Function CalcularTotalRepartido() As Double
        Dim dblTotalImporte As Double = 0
        ' Sums every data row's amount, which is the same total ActualizaCambio starts from, and
        ' rounds only once at the end.
        For i As Integer = 0 To GridView.DataRowCount - 1
            dblTotalImporte += GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen"))
        Next

        Return Math.Round(dblTotalImporte, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
    End Function

    ''' <summary>
    ''' Adds only the rows whose method is the received-voucher code and whose amount is nonzero.
    ''' The result is unrounded and is 0 when no such row exists.
    ''' </summary>
    Private Function CalcularTotalPendiente() As Double
        Dim dblImporte As Double = 0
        With GridView
            For i = 0 To .DataRowCount - 1
                If (.GetRowCellValue(i, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido And .GetRowCellValue(i, "ImporteDivisaOrigen") <> 0) Or _
                   (.GetRowCellValue(i, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido And .GetRowCellValue(i, "ImporteDivisaOrigen") <> 0) Then
                    dblImporte += .GetRowCellValue(i, .Columns("ImporteDivisaOrigen"))
                End If
            Next
        End With
        Return dblImporte
    End Function

    ''' <summary>
    ''' Envía al Visor de Cliente la información para mostrar el ticket parcial sin cerrar.
    ''' </summary>
    ''' <remarks>Respeta los parámetros de Activo y Cambio.</remarks>
    Private Sub MensajeVisorCliente()
        ' Nothing is shown if the display table is missing or empty, or if its first row is not
        ' active.
        If Parametros.VisorCliente.Configuracion.dttVisor IsNot Nothing Then
            If Parametros.VisorCliente.Configuracion.dttVisor.Rows.Count = 0 Then
                Exit Sub
            End If
            If Not Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("Activo") Then
                Exit Sub
            End If
            Try
                With GridView
                    ' Clearing first leaves exactly one totals row when the document is generated.
                    Aplicacion.dttVisorClienteTotales.Rows.Clear()

                    'Carga los Totales del Documento
                    Dim drwVTotales As DataRow = Aplicacion.dttVisorClienteTotales.NewRow
                    drwVTotales("FechaHoraOperacion") = Aplicacion.ObtenerFecha(True).ToString
                    drwVTotales("FechaOperacion") = Aplicacion.ObtenerFecha(False).ToString
                    drwVTotales("HoraOperacion") = Aplicacion.ObtenerFecha(True).TimeOfDay
                    drwVTotales("ImporteTotalVenta") = Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                    drwVTotales("ImporteTotalVentaDivisa1") = Math.Round(Venta.ImporteTotalVenta * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                    ' This is the form's dblImporteCambio from the last ActualizaCambio call,
                    ' formatted as text with the currency decimals, and not Venta.ImporteCambio.
                    drwVTotales("ImporteCambio") = Format(dblImporteCambio, TelviZa.Helpers.String.FormatStringNumeric(Aplicacion.intDecimalesDivisa))
                    drwVTotales("ImporteCambioDivisa1") = Math.Round(Venta.ImporteCambio * Aplicacion.FactorCambioDeDivisa(Aplicacion.strDivisa, Aplicacion.strDivisa1), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                    drwVTotales("TotalLineas") = Aplicacion.Venta.TotalLineas
                    drwVTotales("TotalUnidades") = Aplicacion.Venta.TotalUnidades

                    Aplicacion.dttVisorClienteTotales.Rows.Add(drwVTotales)
                End With

                'Generamos el Documento de Cliente
                Aplicacion.oVisorClienteDocTotales.Generar(Aplicacion.dsVisorCliente)

                'Imprimimos el Documento de Cliente
                Aplicacion.oVisorClienteDocTotales.Imprimir(1, Parametros.VisorCliente.Configuracion.dttVisor)

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Change is the grid total minus the rounded sale total. For a sale of 10.00 with 12.50 paid
    ''' it is 2.50, shown in the positive colour with strCambio. For a return of -5.00 with -7.00
    ''' paid it is -2.00, which also counts as positive because the sale is negative.
    ''' </summary>
    Private Sub ActualizaCambio()
        dblImporteCambio = 0
        For i As Integer = 0 To GridView.DataRowCount - 1
            dblImporteCambio += GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen"))
        Next
        dblImporteCambio = Math.Round(dblImporteCambio, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

        If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) >= 0 Then
            dblImporteCambio = dblImporteCambio - Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
            If dblImporteCambio >= 0 Then
                lblImporteCambio.ForeColor = clrCambioPositivo
                lblCambio.Text = strCambio
            Else
                lblImporteCambio.ForeColor = clrCambioNegativo
                lblCambio.Text = ""
            End If
        Else
            dblImporteCambio = dblImporteCambio - Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
            If dblImporteCambio < 0 Then
                lblImporteCambio.ForeColor = clrCambioPositivo
                lblCambio.Text = strCambio
            Else
                lblImporteCambio.ForeColor = clrCambioNegativo
                lblCambio.Text = ""
            End If
        End If
        lblImporteCambio.Text = Format(dblImporteCambio, TelviZa.Helpers.String.FormatStringNumeric(CType(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"), Integer)))
        ' RestoDelVale keeps the signed value, so it stays negative while a normal sale is
        ' underpaid.
        RestoDelVale = dblImporteCambio
    End Sub

    ''' <summary>
    ''' Looks for the first character of sInicial after nPosActual, ignoring case, and wraps by
    ''' searching the string doubled. For "ABCA", position 4 and "A", InStr starts at 5 in
    ''' "ABCAABCA" and finds 5, and (5-1) Mod 4 + 1 gives 1.
    ''' </summary>
    Private Function SiguientePosicion(ByVal sCadena As String, ByVal nPosActual As Long, ByVal sInicial As String) As Long
        ' procura devolver en el sgte. bucle una secuencia
        ' al, mismo tiempo que se va girando cíclicamente por la cadena
        Dim longitudActual As Long
        longitudActual = Len(sCadena)
        ' Any position outside the string restarts the search from the start.
        If nPosActual < 1 Or nPosActual > longitudActual Then
            nPosActual = 0
        End If
        SiguientePosicion = (InStr(nPosActual + 1, sCadena & sCadena, Mid(sInicial, 1, 1), CompareMethod.Text) - 1) Mod longitudActual + 1

        ' si la función devuelve cero, entonces la busca no dió resultado positivo
        If SiguientePosicion = 0 Then
            ' With no match InStr returns 0, and (0-1) Mod n + 1 is 0 because VB's Mod keeps the
            ' dividend's sign. The function then returns the current position, which may have been
            ' reset to 0.
            SiguientePosicion = nPosActual
        End If
        ' ^^ si toma esa asignación significa que la variable sInicial
        ' no tenía ninguna correspondencia en la cadena buscada.
        ' probablemente se tratará de un carácter alfabético cualquiera
    End Function

    Private Sub CancelarRecibosVale()
        If ImporteValesSeleccionados > 0 AndAlso Venta.ImporteCambioVales > 0 Then
            ' The question is asked only when both the selected vouchers and the voucher change
            ' exceed zero. Yes sets DevolverRestoEnVale, while No leaves it unchanged.
            If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_PreguntarSiEmitirVale", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                DevolverRestoEnVale = True
            End If
        End If
    End Sub


#End Region

End Class
