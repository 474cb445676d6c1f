' Sizes and positions the payment form's controls to suit the configured screen type, then places
' the form relative to the sales window. A touch-screen layout puts the grid on the left half,
' with the keypad, the cash-denomination buttons and the action-button column to its right.
' Otherwise the form is fixed at 490 pixels wide, with the grid at three quarters of the width
' beside a single button column. An optional e-ticket step then fixes the height and aligns its
' controls. OnActivated uses the blnCargando flag to call a grid helper on the first activation
' only.
Imports Microsoft.PointOfService
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports TelviZa.Win.Controls

Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Most positions chain off previously set values, so statements must stay in order. In touch
    ''' mode, with Width 1024: intTam is 994, and the grid is 497 wide. The keypad starts at 507, is
    ''' Int(331.33)+25 = 356 wide, and starts halfway down the form. The denomination buttons form
    ''' two columns (Int(353/2) = 176 each), and the coins take half a column each (87). Each of
    ''' those buttons is Int(Height/8)-5 tall. The action buttons are Int(356/2)-40 = 138 wide, at
    ''' Left 1024-138-20 = 866.
    ''' </summary>
    Private Sub RedimensionarControles()

        '   Podemos disponer de una pantalla táctil
        '    en ese caso, sacamos  todos los botones y el teclado a un lado
Linea1: If Parametros.General.Configuracion.blnPantallaTactil Then
1:          Dim intTam As Integer = Me.Width - 30

2:          Grid.Width = Int(intTam / 2)
3:          Grid.Height = Me.Height - 120

4:          PnCobro.Top = Grid.Top + Grid.Height + 2
5:          PnCobro.Width = Grid.Width
6:          PnCobro.Height = 75
7:          lblImporteVenta.Left = PnCobro.Width - lblImporteVenta.Width
8:          lblImporteCambio.Left = PnCobro.Width - lblImporteCambio.Width


9:          TecladoCobros1.Left = Grid.Width + 10
10:         TecladoCobros1.Top = (Me.Height - 10) / 2
11:         TecladoCobros1.Width = Int(intTam / 3) + 25
12:         TecladoCobros1.Height = TecladoCobros1.Top - 27

13:         pnbEurBillete200.Width = Int((TecladoCobros1.Width - 3) / 2)
14:         pnbEurBillete100.Width = Int((TecladoCobros1.Width - 3) / 2)
15:         pnbEurBillete50.Width = Int((TecladoCobros1.Width - 3) / 2)
16:         pnbEurBillete20.Width = Int((TecladoCobros1.Width - 3) / 2)
17:         pnbEurBillete10.Width = Int((TecladoCobros1.Width - 3) / 2)
18:         pnbEurBillete5.Width = Int((TecladoCobros1.Width - 3) / 2)
19:         pnbEurMoneda2.Width = Int(pnbEurBillete5.Width / 2) - 1
20:         pnbEurMoneda1.Width = Int(pnbEurBillete5.Width / 2) - 1
21:         pnbEurMoneda050.Width = Int(pnbEurBillete5.Width / 2) - 1
22:         pnbEurMoneda020.Width = Int(pnbEurBillete5.Width / 2) - 1

23:         pnbEurBillete200.Left = TecladoCobros1.Left
24:         pnbEurBillete50.Left = TecladoCobros1.Left
25:         pnbEurBillete10.Left = TecladoCobros1.Left
26:         pnbEurMoneda2.Left = TecladoCobros1.Left
27:         pnbEurMoneda1.Left = pnbEurMoneda2.Left + pnbEurMoneda2.Width + 1

28:         pnbEurBillete100.Left = pnbEurBillete200.Left + pnbEurBillete200.Width + 3
29:         pnbEurBillete20.Left = pnbEurBillete100.Left
30:         pnbEurBillete5.Left = pnbEurBillete100.Left
31:         pnbEurMoneda050.Left = pnbEurBillete100.Left
32:         pnbEurMoneda020.Left = pnbEurMoneda050.Left + pnbEurMoneda050.Width + 1



33:         Dim intHeight As Integer = Int(Me.Height / 2 / 4) - 5
34:         pnbEurBillete200.Height = intHeight
35:         pnbEurBillete100.Height = intHeight
36:         pnbEurBillete50.Height = intHeight
37:         pnbEurBillete20.Height = intHeight
38:         pnbEurBillete10.Height = intHeight
39:         pnbEurBillete5.Height = intHeight
40:         pnbEurMoneda2.Height = intHeight
41:         pnbEurMoneda1.Height = intHeight
42:         pnbEurMoneda050.Height = intHeight
43:         pnbEurMoneda020.Height = intHeight

44:         pnbEurBillete50.Top = pnbEurBillete200.Top + pnbEurBillete200.Height + 1
45:         pnbEurBillete10.Top = pnbEurBillete50.Top + pnbEurBillete50.Height + 1

46:         pnbEurMoneda2.Top = pnbEurBillete10.Top + pnbEurBillete10.Height + 1


47:         pnbEurMoneda1.Top = pnbEurMoneda2.Top
48:         pnbEurBillete20.Top = pnbEurBillete50.Top
49:         pnbEurBillete5.Top = pnbEurBillete10.Top
50:         pnbEurMoneda050.Top = pnbEurMoneda2.Top
51:         pnbEurMoneda020.Top = pnbEurMoneda2.Top


            'Colocamos los botones
            Dim intBoton As Integer = Int((Me.Height - 75) / 8)
53:         BtVendedor.Height = intBoton
54:         BtCliente.Height = intBoton
55:         BtPuntos.Height = intBoton
56:         BtFacCob.Height = intBoton
57:         BtRedondeo.Height = intBoton
58:         BtRecibos.Height = intBoton
59:         BtCancelar.Height = intBoton
60:         BtAceptar.Height = intBoton

61:         BtCliente.Top = BtVendedor.Height + BtVendedor.Top + 4
62:         BtPuntos.Top = BtCliente.Height + BtCliente.Top + 4
63:         BtFacCob.Top = BtPuntos.Height + BtPuntos.Top + 4
64:         BtRedondeo.Top = BtFacCob.Height + BtFacCob.Top + 4

65:         BtRecibos.Top = BtRedondeo.Height + BtRedondeo.Top + 4
66:         BtCancelar.Top = BtRecibos.Height + BtRecibos.Top + 12
67:         BtAceptar.Top = BtCancelar.Height + BtCancelar.Top + 4

68:         BtVendedor.Width = Int(TecladoCobros1.Width / 2) - 40
69:         BtCliente.Width = BtVendedor.Width
70:         BtPuntos.Width = BtVendedor.Width
71:         BtFacCob.Width = BtVendedor.Width
72:         BtRedondeo.Width = BtVendedor.Width
73:         BtRecibos.Width = BtVendedor.Width
74:         BtCancelar.Width = BtVendedor.Width
75:         BtAceptar.Width = BtVendedor.Width

76:         BtVendedor.Left = Me.Width - BtVendedor.Width - 20
77:         BtCliente.Left = BtVendedor.Left
78:         BtPuntos.Left = BtVendedor.Left
79:         BtFacCob.Left = BtVendedor.Left
80:         BtRedondeo.Left = BtVendedor.Left
81:         BtRecibos.Left = BtVendedor.Left
82:         BtCancelar.Left = BtVendedor.Left
83:         BtAceptar.Left = BtVendedor.Left

        Else
            'Pero si no lo hay
            Me.Width = 490

            Dim intTam As Integer = Me.Width - 30

            ' With Width 490, intTam is 460, so the grid gets Int(460/4*3) = 345 pixels.
            Grid.Width = Int(intTam / 4 * 3)
            ' Leaves 120 pixels below the grid, of which the 75-pixel PnCobro panel takes most.
            Grid.Height = Me.Height - 120

            PnCobro.Top = Grid.Top + Grid.Height + 2
            PnCobro.Width = Grid.Width
            PnCobro.Height = 75
            ' Right-aligns each amount label inside PnCobro by subtracting its own width from the
            ' panel width.
            lblImporteVenta.Left = PnCobro.Width - lblImporteVenta.Width
            lblImporteCambio.Left = PnCobro.Width - lblImporteCambio.Width

            'Colocamos los botones
            Dim intBoton As Integer = Int((Me.Height - 75) / 8)
            ' Eight buttons share the height less 75; for Height 600, each is Int(525/8) = 65. The
            ' stack totals 8 × 65 + 6 × 4 + 12 = 556 pixels below BtVendedor.Top.
            BtVendedor.Height = intBoton
            BtCliente.Height = intBoton
            BtPuntos.Height = intBoton
            BtFacCob.Height = intBoton
            BtRedondeo.Height = intBoton
            BtRecibos.Height = intBoton
            BtCancelar.Height = intBoton
            BtAceptar.Height = intBoton

            ' Each button is placed 4 pixels below the one above, so BtVendedor's Top anchors the
            ' whole column.
            BtCliente.Top = BtVendedor.Height + BtVendedor.Top + 4
            BtPuntos.Top = BtCliente.Height + BtCliente.Top + 4
            BtFacCob.Top = BtPuntos.Height + BtPuntos.Top + 4
            BtRedondeo.Top = BtFacCob.Height + BtFacCob.Top + 4

            BtRecibos.Top = BtRedondeo.Height + BtRedondeo.Top + 4
            ' A wider 12-pixel gap separates Cancelar and Aceptar from the other buttons.
            BtCancelar.Top = BtRecibos.Height + BtRecibos.Top + 12
            BtAceptar.Top = BtCancelar.Height + BtCancelar.Top + 4

            ' Int(460/4) = 115 pixels, the quarter of intTam not used by the grid.
            BtVendedor.Width = Int(intTam / 4)
            BtCliente.Width = BtVendedor.Width
            BtPuntos.Width = BtVendedor.Width
            BtFacCob.Width = BtVendedor.Width
            BtRedondeo.Width = BtVendedor.Width
            BtRecibos.Width = BtVendedor.Width
            BtCancelar.Width = BtVendedor.Width
            BtAceptar.Width = BtVendedor.Width

            ' 490 - 115 - 15 = 360, which leaves 15 pixels of margin on the right.
            BtVendedor.Left = Me.Width - BtVendedor.Width - 15
            BtCliente.Left = BtVendedor.Left
            BtPuntos.Left = BtVendedor.Left
            BtFacCob.Left = BtVendedor.Left
            BtRedondeo.Left = BtVendedor.Left
            BtRecibos.Left = BtVendedor.Left
            BtCancelar.Left = BtVendedor.Left
            BtAceptar.Left = BtVendedor.Left

        End If

        'Ajustamos todas las columnas
        GridView.Columns("DocumentoDePago").BestFit()
        ' Column best-fit runs after the grid has been resized, so widths match the new layout.
        GridView.Columns("Importe").BestFit()

        'Vemos si hay que hacer un ajuste adicional para el tiquet
        If Parametros.Impresion.Ticket.blneTicket Then
            ' With e-ticket enabled, the form height is forced to 600 regardless of the branch
            ' above.
            Me.Height = 600

            ' Right-aligns the e-ticket box inside PnCobro, reserving space for the delete button
            ' plus a 5-pixel gap.
            txteTicket.Left = PnCobro.Left + PnCobro.Width - (BtEliminareTicket.Width + 5) - txteTicket.Width
            BtEliminareTicket.Left = txteTicket.Left + txteTicket.Width + 5

            ' The print checkbox lines up with the keypad in touch mode, otherwise with the button
            ' column.
            If Parametros.General.Configuracion.blnPantallaTactil Then
                ckTbPrint.Left = TecladoCobros1.Left
                ckTbPrint.Width = TecladoCobros1.Width
            Else
                ckTbPrint.Left = BtVendedor.Left
                ckTbPrint.Width = BtVendedor.Width
            End If

        End If

        ' Puts the form's bottom edge two HeightStatus heights above the bottom of the sales
        ' window (TopVenta + HeightVenta). Me.Height must already be final here.
        Me.Top = HeightVenta - (HeightStatus + Me.Height) - HeightStatus + TopVenta
        ' Aligns the form's right edge with the sales window's right edge.
        Me.Left = intWidthVenta - Me.Width + intLeftVenta
        ' If either coordinate falls off the top or left of the screen, the computed position is
        ' discarded in favour of centring.
        If Me.Top < 0 Or Me.Left < 0 Then
            Me.CenterToScreen()
        End If


    End Sub


    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        ' The base call comes first, so the Activated event is raised before the grid helper runs.
        MyBase.OnActivated(e)

        ' The flag is cleared right away, so later activations of the form skip the helper.
        If blnCargando Then
            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
            blnCargando = False
        End If
    End Sub

End Class
