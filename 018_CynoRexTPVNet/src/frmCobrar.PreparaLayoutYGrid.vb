' Sets up the look of the payment form from configuration before it is used. PreparaLayout sets
' translated captions, shows or hides buttons and moves them up to close gaps, picks images, and
' fills the ten denomination buttons for the active currency. Each of those buttons keeps a
' "pnbEur" name whatever the currency, and its Tag holds that button's value as a string with a
' dot decimal. PreparaGrid sets the grid's columns and fonts, restores the saved layout, and only
' then locks column moving and hides three columns. The grid's amount column and the txtImporte
' mask both take their decimal count from the first row of the company table.
Imports CynoRex.TPV.Net.Parametros

Imports TelviZa.Win.Controls
Imports TelviZa.Win.Helpers.Validacion
Imports TelviZa.Win.Helpers.ControlesDeUsuario

Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Preparar Layout "

    Private Sub PreparaLayout()

        Me.Text = " "

        ' Only a positive configured height replaces the row height; zero or a negative value
        ' keeps the designer's height.
        If General.Configuracion.intAltoFilaEnGrids > 0 Then
            Me.GridView.RowHeight = General.Configuracion.intAltoFilaEnGrids
        End If

        Me.BtCliente.Text = Navegacion.strClientes
        Me.BtVendedor.Text = Navegacion.strVendedores
        Me.BtFacCob.Text = Navegacion.strFacturarYCobrar

        Me.BtCancelar.Text = Navegacion.strCancelar
        Me.BtAceptar.Text = Navegacion.strAceptar
        ' The rounding button's Tag starts as "D" only when rounding is allowed; otherwise the
        ' button is hidden and its Tag is left as it was.
        If Cobros.Configuracion.blnPermitirRedondeo Then
            Me.BtRedondeo.Text = Navegacion.strRedondeo
            Me.BtRedondeo.Tag = "D"
        Else
            Me.BtRedondeo.Visible = False
        End If


        ' This second flag can still hide the button when rounding is allowed, so the button stays
        ' visible only when both settings are true.
        If Not Cobros.Formulario.blnMostrarBotonRedondeo Then Me.BtRedondeo.Visible = False

        ' The sector code is compared in upper case, so "res" also matches; in that sector, with
        ' vouchers off, this button is labelled as splitting the bill instead of as vouchers.
        If General.Configuracion.strSector.ToUpper() = "RES" AndAlso Not Cobros.Configuracion.blnActivarValesRES Then
            Me.BtRecibos.Text = CadenaTraducida("Generico", "SepararCuentas", False)
        Else
            Me.BtRecibos.Text = Navegacion.strVales
        End If


        ' The points button needs both the company loyalty flag and the loyalty card flag.
        Me.BtPuntos.Visible = (General.Empresa.blnFidelizacion AndAlso LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion)

        ' When the points button is hidden, each button below takes the Top of the one above it,
        ' which closes the gap. The order matters because each line reads a Top before it is
        ' overwritten: Recibos gets Redondeo's old Top, Redondeo gets FacCob's old Top, and FacCob
        ' gets Puntos' Top.
        If Not General.Empresa.blnFidelizacion OrElse Not LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion Then
            Me.BtRecibos.Top = Me.BtRedondeo.Top
            Me.BtRedondeo.Top = Me.BtFacCob.Top
            Me.BtFacCob.Top = Me.BtPuntos.Top
        End If

        If Not Cobros.Configuracion.blnPermitirRedondeo OrElse Not Cobros.Formulario.blnMostrarBotonRedondeo Then
            Me.BtRecibos.Top = Me.BtRedondeo.Top
        End If


        Me.lblImporte.Text = CadenaTraducida(Me.Name, "lblImporte", False)

        ' The translated change caption is kept in the strCambio field as well as being shown on
        ' the label.
        Me.strCambio = CadenaTraducida(Me.Name, "lblCambio", False)

        Me.lblCambio.Text = Me.strCambio

        ' Images are set only when the main screen's setting for showing button images is on;
        ' otherwise the buttons keep whatever images the designer gave them.
        If PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            Me.BtFacCob.ImageButton = resImagenes.GetResource("Cobro.Facturar.png")
            Me.BtRedondeo.ImageButton = resImagenes.GetResource("General.Desactivado.png")
            Me.BtRecibos.ImageButton = resImagenes.GetResource("General.Seleccionar.png")

            Me.BtCancelar.ImageButton = resImagenes.GetResource("General.Cancelar.png")
            Me.BtAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")

            Me.BtPuntos.ImageButton = resImagenes.GetResource("General.Puntos.png")
        End If


        ' Each currency sets the image and Tag of all ten buttons, and the value in a Tag does not
        ' have to match the button's name. In GBP, for example, pnbEurMoneda020 is worth "0.05"
        ' and pnbEurBillete5 is worth "1".
        Select Case strDivisa.ToUpper

            Case "EUR"
                Me.pnbEurMoneda020.ImageButton = resImagenes.GetResource("Moneda20Cent.gif")
                Me.pnbEurMoneda050.ImageButton = resImagenes.GetResource("Moneda50Cent.gif")
                Me.pnbEurMoneda1.ImageButton = resImagenes.GetResource("Moneda1Euro.gif")
                Me.pnbEurMoneda2.ImageButton = resImagenes.GetResource("Moneda2Euro.gif")
                Me.pnbEurBillete5.ImageButton = resImagenes.GetResource("Moneda5Euro.gif")
                Me.pnbEurBillete10.ImageButton = resImagenes.GetResource("Moneda10Euro.gif")
                Me.pnbEurBillete20.ImageButton = resImagenes.GetResource("Moneda20Euro.gif")
                Me.pnbEurBillete50.ImageButton = resImagenes.GetResource("Moneda50Euro.gif")
                Me.pnbEurBillete100.ImageButton = resImagenes.GetResource("Moneda100Euro.gif")
                Me.pnbEurBillete200.ImageButton = resImagenes.GetResource("Moneda200Euro.gif")

                Me.pnbEurMoneda020.Tag = "0.2"
                Me.pnbEurMoneda050.Tag = "0.5"
                Me.pnbEurMoneda1.Tag = "1"
                Me.pnbEurMoneda2.Tag = "2"
                Me.pnbEurBillete5.Tag = "5"
                Me.pnbEurBillete10.Tag = "10"
                Me.pnbEurBillete20.Tag = "20"
                Me.pnbEurBillete50.Tag = "50"
                Me.pnbEurBillete100.Tag = "100"
                Me.pnbEurBillete200.Tag = "200"

            ' USD has no image for the last button, so it shows the centred text "200" instead,
            ' while its Tag is still "200".
            Case "USD"
                Me.pnbEurMoneda020.ImageButton = resImagenes.GetResource("Moneda25CDolar")
                Me.pnbEurMoneda050.ImageButton = resImagenes.GetResource("Moneda50CDolar")
                Me.pnbEurMoneda1.ImageButton = resImagenes.GetResource("Moneda1Dolar")
                Me.pnbEurMoneda2.ImageButton = resImagenes.GetResource("Moneda2Dolar")
                Me.pnbEurBillete5.ImageButton = resImagenes.GetResource("Moneda5Dolar")
                Me.pnbEurBillete10.ImageButton = resImagenes.GetResource("Moneda10Dolar")
                Me.pnbEurBillete20.ImageButton = resImagenes.GetResource("Moneda20Dolar")
                Me.pnbEurBillete50.ImageButton = resImagenes.GetResource("Moneda50Dolar")
                Me.pnbEurBillete100.ImageButton = resImagenes.GetResource("Moneda100Dolar")
                Me.pnbEurBillete200.ImageButton = Nothing
                Me.pnbEurBillete200.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurBillete200.Text = "200"


                Me.pnbEurMoneda020.Tag = "0.25"
                Me.pnbEurMoneda050.Tag = "0.5"
                Me.pnbEurMoneda1.Tag = "1"
                Me.pnbEurMoneda2.Tag = "2"
                Me.pnbEurBillete5.Tag = "5"
                Me.pnbEurBillete10.Tag = "10"
                Me.pnbEurBillete20.Tag = "20"
                Me.pnbEurBillete50.Tag = "50"
                Me.pnbEurBillete100.Tag = "100"
                Me.pnbEurBillete200.Tag = "200"

            ' GBP moves every button down the scale: the ten buttons run from 5p to 50 pounds
            ' instead of from 0.2 to 200.
            Case "GBP"
                Me.pnbEurMoneda020.ImageButton = resImagenes.GetResource("Moneda5p")
                Me.pnbEurMoneda050.ImageButton = resImagenes.GetResource("Moneda10p")
                Me.pnbEurMoneda1.ImageButton = resImagenes.GetResource("Moneda20p")
                Me.pnbEurMoneda2.ImageButton = resImagenes.GetResource("Moneda50p")
                Me.pnbEurBillete5.ImageButton = resImagenes.GetResource("Moneda1Libra")
                Me.pnbEurBillete10.ImageButton = resImagenes.GetResource("Moneda2Libra")
                Me.pnbEurBillete20.ImageButton = resImagenes.GetResource("Moneda5Libra")
                Me.pnbEurBillete50.ImageButton = resImagenes.GetResource("Moneda10Libra")
                Me.pnbEurBillete100.ImageButton = resImagenes.GetResource("Moneda20Libra")
                Me.pnbEurBillete200.ImageButton = resImagenes.GetResource("Moneda50Libra")

                Me.pnbEurMoneda020.Tag = "0.05"
                Me.pnbEurMoneda050.Tag = "0.1"
                Me.pnbEurMoneda1.Tag = "0.2"
                Me.pnbEurMoneda2.Tag = "0.5"
                Me.pnbEurBillete5.Tag = "1"
                Me.pnbEurBillete10.Tag = "2"
                Me.pnbEurBillete20.Tag = "5"
                Me.pnbEurBillete50.Tag = "10"
                Me.pnbEurBillete100.Tag = "20"
                Me.pnbEurBillete200.Tag = "50"

            ' JPY uses whole numbers only, from 1 to 10000, so no Tag has a decimal part.
            Case "JPY"
                Me.pnbEurMoneda020.ImageButton = resImagenes.GetResource("Moneda1yen")
                Me.pnbEurMoneda050.ImageButton = resImagenes.GetResource("Moneda5yen")
                Me.pnbEurMoneda1.ImageButton = resImagenes.GetResource("Moneda10yen")
                Me.pnbEurMoneda2.ImageButton = resImagenes.GetResource("Moneda50yen")
                Me.pnbEurBillete5.ImageButton = resImagenes.GetResource("Moneda100yen")
                Me.pnbEurBillete10.ImageButton = resImagenes.GetResource("Moneda500yen")
                Me.pnbEurBillete20.ImageButton = resImagenes.GetResource("Moneda1000yen")
                Me.pnbEurBillete50.ImageButton = resImagenes.GetResource("Moneda2000yen")
                Me.pnbEurBillete100.ImageButton = resImagenes.GetResource("Moneda5000yen")
                Me.pnbEurBillete200.ImageButton = resImagenes.GetResource("Moneda10000yen")

                Me.pnbEurMoneda020.Tag = "1"
                Me.pnbEurMoneda050.Tag = "5"
                Me.pnbEurMoneda1.Tag = "10"
                Me.pnbEurMoneda2.Tag = "50"
                Me.pnbEurBillete5.Tag = "100"
                Me.pnbEurBillete10.Tag = "500"
                Me.pnbEurBillete20.Tag = "1000"
                Me.pnbEurBillete50.Tag = "2000"
                Me.pnbEurBillete100.Tag = "5000"
                Me.pnbEurBillete200.Tag = "10000"

            ' Any other currency gets text buttons instead of images: a symbol is chosen from the
            ' currency code and added in front of each value.
            Case Else
                Dim strMoneda As String

                ' A code that matches none of the cases falls back to its own lower-case code;
                ' "CHF", for example, shows as "chf 200" on the last button.
                Select Case Aplicacion.strDivisa.ToUpper
                    Case "COP", "ARS", "CLP", "MXN", "CAD", "HKD", "AUD", "CLP", "NZD", "SGD"
                        strMoneda = "$"
                    Case "EGP"
                        strMoneda = "£"
                    Case "BGN", "LEV"
                        strMoneda = "Lv"
                    Case "INR"
                        strMoneda = "₹"
                    Case "AOA"
                        strMoneda = "Kz"
                    Case "ZAR"
                        strMoneda = "R"
                    Case "PHP"
                        strMoneda = "₱"
                    Case "PKR", "LKR"
                        strMoneda = "Rs"
                    Case "IDR"
                        strMoneda = "Rp"
                    Case "NGN"
                        strMoneda = "₦"
                    Case "AED"
                        strMoneda = "د.إ"
                    Case "BDT"
                        strMoneda = "৳"
                    Case "THB"
                        strMoneda = "฿"
                    Case "MYR"
                        strMoneda = "RM"
                    Case "NAD"
                        strMoneda = "N$"
                    Case "KRW"
                        strMoneda = "₩"
                    Case Else
                        strMoneda = Aplicacion.strDivisa.ToLower()
                End Select

                Me.pnbEurBillete200.ImageButton = Nothing
                pnbEurBillete200.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                pnbEurBillete200.Text = strMoneda & " 200"

                ' The images are cleared so that the text set below is the only thing the buttons
                ' show.
                Me.pnbEurMoneda020.ImageButton = Nothing
                Me.pnbEurMoneda050.ImageButton = Nothing
                Me.pnbEurMoneda1.ImageButton = Nothing
                Me.pnbEurMoneda2.ImageButton = Nothing
                Me.pnbEurBillete5.ImageButton = Nothing
                Me.pnbEurBillete10.ImageButton = Nothing
                Me.pnbEurBillete20.ImageButton = Nothing
                Me.pnbEurBillete50.ImageButton = Nothing
                Me.pnbEurBillete100.ImageButton = Nothing
                Me.pnbEurBillete200.ImageButton = Nothing

                Me.pnbEurMoneda020.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurMoneda050.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurMoneda1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurMoneda2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurBillete5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurBillete10.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurBillete20.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurBillete50.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurBillete100.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                Me.pnbEurBillete200.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center

                ' In this fallback case the first button is labelled and tagged 0.1, not 0.2 as in
                ' EUR; the text and the Tag have to agree for each button.
                Me.pnbEurMoneda020.Text = strMoneda & " 0.1"
                Me.pnbEurMoneda050.Text = strMoneda & " 0.5"
                Me.pnbEurMoneda1.Text = strMoneda & " 1"
                Me.pnbEurMoneda2.Text = strMoneda & " 2"
                Me.pnbEurBillete5.Text = strMoneda & " 5"
                Me.pnbEurBillete10.Text = strMoneda & " 10"
                Me.pnbEurBillete20.Text = strMoneda & " 20"
                Me.pnbEurBillete50.Text = strMoneda & " 50"
                Me.pnbEurBillete100.Text = strMoneda & " 100"
                Me.pnbEurBillete200.Text = strMoneda & " 200"


                Me.pnbEurMoneda020.Tag = "0.1"
                Me.pnbEurMoneda050.Tag = "0.5"
                Me.pnbEurMoneda1.Tag = "1"
                Me.pnbEurMoneda2.Tag = "2"
                Me.pnbEurBillete5.Tag = "5"
                Me.pnbEurBillete10.Tag = "10"
                Me.pnbEurBillete20.Tag = "20"
                Me.pnbEurBillete50.Tag = "50"
                Me.pnbEurBillete100.Tag = "100"
                Me.pnbEurBillete200.Tag = "200"

        End Select

        Me.lbeTicket.Visible = Impresion.Ticket.blneTicket
        Me.txteTicket.Visible = Impresion.Ticket.blneTicket
        Me.ckTbPrint.Visible = Impresion.Ticket.blneTicket


        Me.lbeTicket.Text = CadenaTraducida("Generico", "eTicket", False)
        Me.ckTbPrint.Text = CadenaTraducida("Generico", "TambienImprimir", False)

    End Sub

#End Region

#Region " Preparar Grid "

    ''' <summary>
    ''' The columns are set up before the saved layout is restored, and the final settings come
    ''' after it, so those always win over anything in the restored layout.
    ''' </summary>
    Private Sub PreparaGrid()

        Dim objColumna As DevExpress.XtraGrid.Columns.GridColumn

        ' ColumnByName looks a column up by its Name; setting VisibleIndex to -1 removes it from
        ' the visible columns.
        objColumna = Me.GridView.Columns.ColumnByName("ColFormaDePago")
        With objColumna
            .VisibleIndex = -1
        End With

        ' The payment document column is display only: it cannot be edited or focused, and its
        ' width is fixed at 300.
        objColumna = Me.GridView.Columns.ColumnByName("ColDocumentoDePago")
        With objColumna
            .Caption = CadenaTraducida(Me.Name, "Grid_Col_DocumentoDePago", False)
            .Width = 300
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
        End With


        objColumna = Me.GridView.Columns.ColumnByName("ColImporte")
        With objColumna
            .Caption = CadenaTraducida(Me.Name, "Grid_Col_Importe", False)

            .AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The format is "n" followed by the company's decimal count. For example,
            ' DecimalesImporte 2 gives "n2", which shows 1234.5 with two decimals and group
            ' separators in the current culture. This line reads Rows(0), so the company table
            ' must have at least one row.
            .DisplayFormat.FormatString = "n" & General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            TelviZa.Win.Helpers.Grid.SetColumnHAlignment(objColumna, DevExpress.Utils.HorzAlignment.Far)
            .Width = 90
        End With

        ' The entry box uses the same "n" mask as the grid column, so typed amounts have the same
        ' number of decimals as those shown. Negatives are refused, and the editor's built-in
        ' buttons are removed.
        With Me.txtImporte
            .AllowNegatives = False
            .Mask.EditMask = "n" & General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            .Buttons.Clear()
        End With

        ' The header and row fonts are set separately, each from its own payment form setting.
        TelviZa.Win.Helpers.Grid.SetFont(Me.GridView, GridSection.Cabecera, Cobros.Formulario.fntFuenteCabecera)
        TelviZa.Win.Helpers.Grid.SetFont(Me.GridView, GridSection.Filas, Cobros.Formulario.fntFuenteLineas)

        ' The grid is initialized first so that its view and columns exist before the saved layout
        ' is applied to them.
        Me.Grid.ForceInitialize()
        Aplicacion.RecuperaGridLayout(strSeccionLayout, Me.GridView)

        ' Column moving is turned off after the restore, so the user cannot reorder the columns
        ' that the restored layout has just set.
        Me.GridView.OptionsCustomization.AllowColumnMoving = False

        ' These columns are looked up through the collection's indexer instead of by name, and
        ' they are hidden last, so they end up hidden whatever the restored layout contains.
        Me.GridView.Columns("FormaDePago").Visible = False
        Me.GridView.Columns("ImporteDivisaOrigen").Visible = False
        Me.GridView.Columns("FactorCambioDivisa").Visible = False

    End Sub

#End Region

End Class
