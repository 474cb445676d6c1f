
''' <summary>
''' A sales display user control that shows either the running amount of a sale, with the current
''' client's details, or the collection figures (total, amount received, change), each on its own
''' transparent panel laid over a skin image. The skin image and background colour come from the
''' configured screen look, and a configuration flag chooses between a wide layout with an article
''' photo and a narrow one without it. Callers push data in through properties: Importe and Cliente
''' fill the sale panel, while ImporteTot, Recibido and Cambio fill the collection panel.
''' VentaCobrada decides which panel those setters bring forward. Clicks on the child controls are
''' turned into the control's own events, or into ClickDiseño while the application's design-mode
''' flag is set.
''' </summary>
Public Class VisorVenta

#Region "Eventos"


    ''' <summary>
    ''' Raised by PnlCobro_Click when the design-mode flag is off, for clicks on either amount label
    ''' or on any label of the collection panel.
    ''' </summary>
    Public Event ClickPanel()
    Public Event DoubleClickPanel()
    Public Event ClickMensaje()
    Public Event ClickImagen()
    Public Event ClickCliente()

    'Para los eventos del interface y el diseñador.
    Public Event ClickDiseño()
#End Region

#Region "Propiedades públicas y variables de objeto"

    ''' <summary>
    ''' Public entry point for re-applying the skin image and background colour after the screen
    ''' look or the photo flag has changed; it does the same work as Load but leaves the layout
    ''' alone.
    ''' </summary>
    Public Sub Refrescar()
        MostrarSkin()
    End Sub
    ''' <summary>
    ''' Chooses the skin bitmap for PiVisor, then sets the background colour through CargarFondo.
    ''' For each skin, the resource whose name ends in L is used when the article photo is shown
    ''' (the 370-wide layout from Ancho), and the one ending in C otherwise.
    ''' </summary>
    Private Sub MostrarSkin()

        ' The configured look is upper-cased first, so "Verde" and "VERDE" both match the same
        ' branch.
        Select Case UCase(Parametros.General.Configuracion.strAspectoPantalla)
            Case "GRIS", "GRIS OSCURO"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.GrisClaroL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.GrisClaroC.png"), Image)

                End If
            Case "SKIN THE ASPHALT WORLD"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorGrisL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorGrisC.png"), Image)

                End If
            ' Unlike the other skins, this pair of resources is looked up by names that have no
            ' "Visor." prefix and no extension.
            Case "MAC"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor_MacL"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor_MacC"), Image)

                End If
            Case "SKIN GLASS OCEANS"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorCelesteFL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorCelesteFC.png"), Image)
                End If


            Case "SKIN STARDUST"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorStardustL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorStardustC.png"), Image)
                End If
            ' Several unrelated looks share the Caramel bitmaps, and likewise in the grouped cases
            ' below.
            Case "SKIN CARAMEL", _
                  "SKIN COFFEE", _
                  "FLAT", _
                  "ULTRAFLAT", _
                  "STYLE3D", _
                  "XP"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorCaramelL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorCaramelC.png"), Image)
                End If

            Case "TPVNET VERDE", "VERDE"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VerdeL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VerdeC.png"), Image)
                End If

            Case "SKIN LIQUID SKY"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorCelesteL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorCelesteC.png"), Image)
                End If
            Case "CELESTE1", _
                 "CELESTE2", _
                 "AZUL CLARO", _
                 "AZUL"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.AzulL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.AzulC.png"), Image)
                End If

            Case "METALICO", _
                  "GRIS CLARO"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.MetalicoL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.MetalicoC.png"), Image)
                End If

            Case "OFFICE2003", _
                 "SKIN MONEY TWINS", _
                 "BLUE"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorOffice2003L.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VisorOffice2003C.png"), Image)
                End If

            Case "NAVIDAD"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.AzulLNieve.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.AzulCNieve.png"), Image)
                End If
            Case "VALENTIN"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.ValentinL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.ValentinC.png"), Image)
                End If
            Case "ROSA"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.RosaL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.RosaC.png"), Image)
                End If
            Case "PLATA"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.PlataL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.PlataC.png"), Image)
                End If
            Case "VERANO"
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VeranoL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.VeranoC.png"), Image)
                End If
            ' Any look not listed above, including an empty setting, gets the Metalico bitmaps, so
            ' PiVisor always receives an image here.
            Case Else
                If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.MetalicoL.png"), Image)
                Else
                    PiVisor.Image = CType(Aplicacion.resImagenes.GetResource("Visor.MetalicoC.png"), Image)
                End If

        End Select

        ' Must run after the image is chosen; CargarFondo only changes BackColor and leaves
        ' PiVisor alone.
        CargarFondo()
    End Sub
    ''' <summary>
    ''' Sets the size and skin, then re-parents the labels onto the panels and the panels onto
    ''' PiVisor so their transparent backgrounds show the skin image. It finishes with the sale
    ''' labels and mail icons hidden.
    ''' </summary>
    Private Sub VisorVenta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' With StretchImage the skin bitmap scales to whatever size Resize later gives PiVisor.
        PiVisor.SizeMode = PictureBoxSizeMode.StretchImage
        ' In the designer the configuration objects are not consulted, so the control keeps its
        ' designed size and no skin is loaded.
        If Not Me.DesignMode Then
            If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                ' The wide layout takes its width from Ancho (370). Otherwise PiVisor keeps its
                ' designed width.
                PiVisor.Width = CInt(Me.Ancho)
            End If
            MostrarSkin()

            PiMailCobro.Image = CType(Aplicacion.resImagenes.GetResource("Visor.NuevoMail.png"), Image)
            PiMailVenta.Image = CType(Aplicacion.resImagenes.GetResource("Visor.NuevoMail.png"), Image)
            ' Formats the amount label and brings PnlVenta forward through the Importe setter.
            ' lbImporte is hidden again further down this handler, so the amount only shows after
            ' the next Importe assignment.
            Me.Importe = 0
        End If
        ' The control takes PiVisor's size. Changing the size raises Resize, which then stretches
        ' PiVisor back over the whole control and places every child.
        Me.Height = PiVisor.Height
        Me.Width = PiVisor.Width

        ' A Transparent BackColor in WinForms paints the parent's background, so it only shows the
        ' skin once the Parent assignments below make PiVisor (or the panel) the parent.
        lbImporteTot.BackColor = Color.Transparent
        lbR.BackColor = Color.Transparent
        lbRecibido.BackColor = Color.Transparent
        lbC.BackColor = Color.Transparent
        lbCambio.BackColor = Color.Transparent
        PnlCobro.BackColor = Color.Transparent

        ' Both panels sit inside PiVisor, and each label sits inside its panel, so switching a
        ' panel's Visible flag shows or hides its whole group of labels.
        PnlCobro.Parent = PiVisor
        lbImporteTot.Parent = PnlCobro
        lbR.Parent = PnlCobro
        lbRecibido.Parent = PnlCobro
        lbC.Parent = PnlCobro
        lbCambio.Parent = PnlCobro

        ' The client and room labels stay hidden until the Cliente setter, or other code, makes
        ' them visible.
        lbImporte.Visible = False
        lbCliente.Visible = False
        lbSala.Visible = False

        lbImporte.BackColor = Color.Transparent
        lbCliente.BackColor = Color.Transparent
        PnlVenta.BackColor = Color.Transparent
        lbSala.BackColor = Color.Transparent

        PnlVenta.Parent = PiVisor
        lbImporte.Parent = PnlVenta
        lbCliente.Parent = PnlVenta
        lbSala.Parent = PnlVenta


        ' VerNuevoMail turns these icons on; they start hidden.
        PiMailCobro.Visible = False
        PiMailVenta.Visible = False

    End Sub
    ''' <summary>
    ''' Sets the control's BackColor for the configured look. Looks that match no case keep whatever
    ''' BackColor the control already had.
    ''' </summary>
    Private Sub CargarFondo()
        ' The list of names here differs from MostrarSkin's; the two selections are independent,
        ' so adding a skin means updating both.
        Select Case UCase(Parametros.General.Configuracion.strAspectoPantalla)
            Case "FLAT", _
                "STYLE3D", _
               "SKIN CARAMEL", _
               "SKIN COFFEE", _
                "XP"
                Me.BackColor = Color.FromArgb(220, 214, 197)

            Case "ULTRA FLAT", "ULTRAFLAT", _
                 "OFFICE2003", _
                 "SKIN THE ASPHALT WORLD", _
                 "SKIN LIQUID SKY", _
                 "SKIN MONEY TWINS", _
                 "AZUL", _
               "AZUL CLARO", _
               "BLUE"
                Me.BackColor = Color.FromArgb(187, 217, 252)

            Case "SKIN STARDUST", _
           "GRIS OSCURO"
                Me.BackColor = Color.FromArgb(189, 199, 233)
            Case "SKIN GLASS OCEANS"
                Me.BackColor = Color.FromArgb(184, 232, 255)
            Case "TPVNET VERDE", "VERDE"
                Me.BackColor = Color.FromArgb(177, 215, 190)
            Case "CELESTE1", "CELESTE2"
                Me.BackColor = Color.FromArgb(186, 203, 223)
            Case "ROSA"
                Me.BackColor = Color.FromArgb(237, 210, 235)
            Case "MAC", _
                 "METALICO", _
                 "GRIS", _
                  "GRIS CLARO", _
                  "PLATA"
                Me.BackColor = Color.FromArgb(202, 202, 202)
            ' These seasonal looks use a transparent background.
            Case "VALENTIN", "NAVIDAD", "VERANO"
                Me.BackColor = Color.Transparent
        End Select
    End Sub

    ''' <summary>
    ''' Backing field for Importe, the sale amount shown on PnlVenta.
    ''' </summary>
    Private dImporte As Double
    Public Property Importe() As Double
        Get
            Return dImporte
        End Get

        Set(ByVal value As Double)
            dImporte = value
            ' The number of decimals comes from the DecimalesImporte column of the first company
            ' row, so the company table must have at least one row. The formatted number is
            ' written before the currency symbol is added.
            lbImporte.Text = Format(dImporte, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
            ' Outside the designer, the currency code held by Aplicacion.strDivisa is mapped to a
            ' display symbol. Codes not listed fall through to the code itself.
            If Not (Me.DesignMode) Then


                Dim strSimboloDivisa As String

                ' Each comparison upper-cases the code, so "eur" and "EUR" behave alike.
                If (Aplicacion.strDivisa.ToUpper = "EUR") Then
                    strSimboloDivisa = "€"
                ElseIf (Aplicacion.strDivisa.ToUpper = "USD") OrElse _
                     (Aplicacion.strDivisa.ToUpper = "COP") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "ARS") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "CLP") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "MXN") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "CAD") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "HKD") OrElse _
                     (Aplicacion.strDivisa.ToUpper = "AUD") OrElse _
                                (Aplicacion.strDivisa.ToUpper = "CLP") OrElse _
                                  (Aplicacion.strDivisa.ToUpper = "NZD") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "SGD") Then
                    strSimboloDivisa = "$"
                ElseIf (Aplicacion.strDivisa.ToUpper = "GBP") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "EGP") Then
                    strSimboloDivisa = "£"
                ElseIf (Aplicacion.strDivisa.ToUpper = "JPY") Then
                    strSimboloDivisa = "¥"
                ElseIf (Aplicacion.strDivisa.ToUpper = "BGN") OrElse _
                       (Aplicacion.strDivisa.ToUpper = "LEV") Then
                    strSimboloDivisa = "Lv"
                ElseIf (Aplicacion.strDivisa.ToUpper = "INR") Then
                    strSimboloDivisa = "₹"
                ElseIf (Aplicacion.strDivisa.ToUpper = "AOA") Then
                    strSimboloDivisa = "Kz"
                ElseIf (Aplicacion.strDivisa.ToUpper = "ZAR") Then
                    strSimboloDivisa = "R"
                ElseIf (Aplicacion.strDivisa.ToUpper = "PHP") Then
                    strSimboloDivisa = "₱"
                ElseIf (Aplicacion.strDivisa.ToUpper = "PKR") OrElse (Aplicacion.strDivisa.ToUpper = "LKR") Then
                    strSimboloDivisa = "Rs"
                ElseIf (Aplicacion.strDivisa.ToUpper = "IDR") Then
                    strSimboloDivisa = "Rp"
                ElseIf (Aplicacion.strDivisa.ToUpper = "NGN") Then
                    strSimboloDivisa = "₦"
                ElseIf (Aplicacion.strDivisa.ToUpper = "AED") Then
                    strSimboloDivisa = "د.إ"
                ElseIf (Aplicacion.strDivisa.ToUpper = "BDT") Then
                    strSimboloDivisa = "৳"
                ElseIf (Aplicacion.strDivisa.ToUpper = "THB") Then
                    strSimboloDivisa = "฿"
                ElseIf (Aplicacion.strDivisa.ToUpper = "MYR") Then
                    strSimboloDivisa = "RM"
                ElseIf (Aplicacion.strDivisa.ToUpper = "NAD") Then
                    strSimboloDivisa = "N$"
                ElseIf (Aplicacion.strDivisa.ToUpper = "KRW") Then
                    strSimboloDivisa = "₩"
                Else
                    ' Fallback to the raw code: for "CHF" the label reads "CHF " followed by the
                    ' formatted amount.
                    strSimboloDivisa = Aplicacion.strDivisa
                End If
                lbImporte.Visible = True
                ' While the sale is not yet collected, setting an amount brings the sale panel
                ' forward. Once VentaCobrada is True, the panels are left as they are.
                If Not (VentaCobrada) Then
                    PnlCobro.Visible = False
                    PnlVenta.Visible = True
                End If


                ' The euro symbol goes after the number with a space ("12,50 €" style). Every
                ' other symbol goes before it, as in "$ " followed by the number.
                If (Aplicacion.strDivisa.ToUpper <> "EUR") Then
                    lbImporte.Text = strSimboloDivisa & " " & lbImporte.Text
                Else
                    lbImporte.Text = lbImporte.Text & " " & strSimboloDivisa
                End If

                ' For these codes the amount label switches to 24-point bold Arial. Nothing in
                ' this control restores the earlier font if the currency later changes.
                If (Aplicacion.strDivisa.ToUpper = "COP") OrElse _
                   (Aplicacion.strDivisa.ToUpper = "CLP") OrElse _
                    (Aplicacion.strDivisa.ToUpper = "BGN") OrElse _
                     (Aplicacion.strDivisa.ToUpper = "LEV") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "AOA") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "PKR") OrElse _
                    (Aplicacion.strDivisa.ToUpper = "IDR") OrElse _
                    (Aplicacion.strDivisa.ToUpper = "AED") OrElse _
                       (Aplicacion.strDivisa.ToUpper = "BDT") Then
                    lbImporte.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If
            End If
        End Set
    End Property
    Private dImporteTot As Double
    ''' <summary>
    ''' Collection total shown on PnlCobro. It uses the same decimal and currency-symbol rules as
    ''' Importe, but it never changes which panel is visible.
    ''' </summary>
    Public Property ImporteTot() As Double
        Get
            Return dImporteTot
        End Get

        Set(ByVal value As Double)
            dImporteTot = value
            ' Formatted with the company's DecimalesImporte, exactly as in the Importe setter.
            lbImporteTot.Text = Format(dImporteTot, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))

            If Not (Me.DesignMode) Then


                Dim strSimboloDivisa As String

                If (Aplicacion.strDivisa.ToUpper = "EUR") Then
                    strSimboloDivisa = "€"
                ElseIf (Aplicacion.strDivisa.ToUpper = "USD") OrElse _
                     (Aplicacion.strDivisa.ToUpper = "COP") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "ARS") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "CLP") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "MXN") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "CAD") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "HKD") OrElse _
                     (Aplicacion.strDivisa.ToUpper = "AUD") OrElse _
                                (Aplicacion.strDivisa.ToUpper = "CLP") OrElse _
                                  (Aplicacion.strDivisa.ToUpper = "NZD") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "SGD") Then
                    strSimboloDivisa = "$"
                ElseIf (Aplicacion.strDivisa.ToUpper = "GBP") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "EGP") Then
                    strSimboloDivisa = "£"
                ElseIf (Aplicacion.strDivisa.ToUpper = "JPY") Then
                    strSimboloDivisa = "¥"
                ElseIf (Aplicacion.strDivisa.ToUpper = "BGN") OrElse _
                       (Aplicacion.strDivisa.ToUpper = "LEV") Then
                    strSimboloDivisa = "Lv"
                ElseIf (Aplicacion.strDivisa.ToUpper = "INR") Then
                    strSimboloDivisa = "₹"
                ElseIf (Aplicacion.strDivisa.ToUpper = "AOA") Then
                    strSimboloDivisa = "Kz"
                ElseIf (Aplicacion.strDivisa.ToUpper = "ZAR") Then
                    strSimboloDivisa = "R"
                ElseIf (Aplicacion.strDivisa.ToUpper = "PHP") Then
                    strSimboloDivisa = "₱"
                ElseIf (Aplicacion.strDivisa.ToUpper = "PKR") OrElse (Aplicacion.strDivisa.ToUpper = "LKR") Then
                    strSimboloDivisa = "Rs"
                ElseIf (Aplicacion.strDivisa.ToUpper = "IDR") Then
                    strSimboloDivisa = "Rp"
                ElseIf (Aplicacion.strDivisa.ToUpper = "NGN") Then
                    strSimboloDivisa = "₦"
                ElseIf (Aplicacion.strDivisa.ToUpper = "AED") Then
                    strSimboloDivisa = "د.إ"
                ElseIf (Aplicacion.strDivisa.ToUpper = "BDT") Then
                    strSimboloDivisa = "৳"
                ElseIf (Aplicacion.strDivisa.ToUpper = "THB") Then
                    strSimboloDivisa = "฿"
                ElseIf (Aplicacion.strDivisa.ToUpper = "MYR") Then
                    strSimboloDivisa = "RM"
                ElseIf (Aplicacion.strDivisa.ToUpper = "NAD") Then
                    strSimboloDivisa = "N$"
                ElseIf (Aplicacion.strDivisa.ToUpper = "KRW") Then
                    strSimboloDivisa = "₩"
                Else
                    strSimboloDivisa = Aplicacion.strDivisa
                End If


                ' Same placement rule as Importe: the symbol follows the number for EUR and
                ' precedes it for every other code.
                If (Aplicacion.strDivisa.ToUpper <> "EUR") Then
                    lbImporteTot.Text = strSimboloDivisa & " " & lbImporteTot.Text
                Else
                    lbImporteTot.Text = lbImporteTot.Text & " " & strSimboloDivisa
                End If

                ' The same set of currencies as in Importe gets the larger font here, and the
                ' received and change figures also get 16-point bold.
                If (Aplicacion.strDivisa.ToUpper = "COP") OrElse _
                   (Aplicacion.strDivisa.ToUpper = "CLP") OrElse _
                    (Aplicacion.strDivisa.ToUpper = "BGN") OrElse _
                     (Aplicacion.strDivisa.ToUpper = "LEV") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "AOA") OrElse _
                      (Aplicacion.strDivisa.ToUpper = "PKR") OrElse _
                    (Aplicacion.strDivisa.ToUpper = "IDR") OrElse _
                    (Aplicacion.strDivisa.ToUpper = "AED") OrElse _
                       (Aplicacion.strDivisa.ToUpper = "BDT") Then
                    lbImporteTot.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    ' lbR and lbC are restyled here, not in their own setters, so their larger
                    ' font depends on ImporteTot having been set at least once.
                    lbR.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    lbC.Font = New System.Drawing.Font("Arial", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If
            End If
        End Set
    End Property
    Private dRecibido As Double
    ''' <summary>
    ''' Amount received, written to lbR with the company's decimals but without any currency symbol.
    ''' </summary>
    Public Property Recibido() As Double
        Get
            Return dRecibido
        End Get

        Set(ByVal value As Double)
            dRecibido = value
            ' The label is formatted from the incoming value, so the text and dRecibido always
            ' agree after a set.
            lbR.Text = Format(value, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
        End Set
    End Property
    Private dCambio As Double
    ''' <summary>
    ''' Change to return, shown in lbC and formatted like Recibido, with no currency symbol.
    ''' </summary>
    Public Property Cambio() As Double
        Get
            Return dCambio
        End Get

        Set(ByVal value As Double)
            dCambio = value
            lbC.Text = Format(value, TelviZa.Helpers.String.FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
        End Set
    End Property
    Private bVentaCobrada As Boolean = False
    ''' <summary>
    ''' Only a flag; setting it shows nothing by itself. The Importe and Cliente setters read it:
    ''' while True, Importe leaves the panels alone and Cliente switches to PnlCobro.
    ''' </summary>
    Public Property VentaCobrada() As Boolean
        Get
            Return bVentaCobrada
        End Get

        Set(ByVal value As Boolean)
            bVentaCobrada = value
        End Set
    End Property
    ''' <summary>
    ''' Caption for the change figure. It reads and writes lbCambio directly and keeps no field of
    ''' its own.
    ''' </summary>
    Public Property CambioTexto() As String
        Get
            Return lbCambio.Text
        End Get

        Set(ByVal value As String)
            lbCambio.Text = value
        End Set
    End Property
    Public Property RecibidoTexto() As String
        Get
            Return lbRecibido.Text
        End Get

        Set(ByVal value As String)
            lbRecibido.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Shows or hides both mail icons together. The getter reports True if either icon is visible.
    ''' </summary>
    Public Property VerNuevoMail() As Boolean
        Get
            ' Or, not OrElse: both sides are Boolean and cheap, so evaluating both gives the same
            ' result.
            Return PiMailCobro.Visible Or PiMailVenta.Visible
        End Get

        Set(ByVal value As Boolean)
            PiMailCobro.Visible = value
            PiMailVenta.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Width used for the wide layout in Load: 370 when the article photo is shown, 256 otherwise.
    ''' Values assigned through the setter are ignored.
    ''' </summary>
    Public Property Ancho() As Double
        Get
            If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
                Return 370
            Else
                Return 256
            End If
        End Get

        Set(ByVal value As Double)

        End Set
    End Property

    ''' <summary>
    ''' Private copy of the last article table passed in; LimpiarArticulo clears it.
    ''' </summary>
    Private oArticulo As DataTable
    ''' <summary>
    ''' The bitmap loaded from an image file, kept so it can be disposed when the next file image
    ''' replaces it.
    ''' </summary>
    Private imgArticuloFichero As Image
    Public Property Articulo() As DataTable
        Get
            Return oArticulo
        End Get
        Set(ByVal value As DataTable)
            ' Assigning Nothing returns at once, leaving the previous article and picture in
            ' place; LimpiarArticulo is the way to clear them.
            If value Is Nothing Then Exit Property
            Dim byBinarioImagen As Byte()
            Dim msMemoryStream As System.IO.MemoryStream
            Dim strSQL As String
            Dim odttModeloArticulo As DataTable
            Dim strRutaFichImagen As String


            ' DataTable.Copy duplicates structure and rows, so later changes to the caller's table
            ' do not affect oArticulo. Row 0 is read unguarded below, so the table must hold at
            ' least one row.
            oArticulo = value.Copy
            ' Settings below 4 read the image from a binary database column. A setting of 4 or
            ' more loads a file named after the article code.
            If Parametros.Articulos.Formulario.intCampoImagen < 4 Then

                ' With size/colour variants enabled and a model code present, the picture comes
                ' from the model's record instead of the article's own row.
                If Parametros.General.Empresa.blnTallasColores AndAlso Not IsDBNull(oArticulo.Rows(0).Item("Modelo")) Then

                    ' Single quotes in the model code are doubled so the value stays one Unicode
                    ' string literal: O'Neil becomes N'O''Neil'.
                    strSQL = "SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(CStr(oArticulo.Rows(0).Item("Modelo")), "'", "''") & "'"

                    ' If this returns Nothing or no rows, no case below runs, and the previous
                    ' picture and visibility stay as they were.
                    odttModeloArticulo = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                    ' Only the first matching model row is used.
                    If Not (odttModeloArticulo Is Nothing) AndAlso odttModeloArticulo.Rows.Count > 0 Then

                        ' Setting 0 or 1 reads column Imagen, 2 reads Imagen1 and 3 reads Imagen2.
                        ' A negative setting matches no case and leaves the picture unchanged.
                        Select Case Parametros.Articulos.Formulario.intCampoImagen
                            Case 0, 1
                                ' DBNull and Nothing both mean no stored image, and the generic
                                ' 48x48 article icon is shown instead.
                                If odttModeloArticulo.Rows(0).Item("Imagen") IsNot DBNull.Value AndAlso Not odttModeloArticulo.Rows(0).Item("Imagen") Is Nothing Then
                                    byBinarioImagen = CType(odttModeloArticulo.Rows(0).Item("Imagen"), Byte())
                                    ' The stream stays open; a Bitmap built from a stream needs
                                    ' that stream for as long as the Bitmap is in use.
                                    msMemoryStream = New System.IO.MemoryStream(byBinarioImagen)
                                    Try
                                        ' Bytes that are not a readable image make the Bitmap
                                        ' constructor throw, and the catch substitutes the generic
                                        ' icon.
                                        Me.PiArticulo.Image = New Bitmap(msMemoryStream)
                                    Catch ex As Exception
                                        PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                    End Try
                                Else
                                    PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                End If
                                Me.PiArticulo.Visible = True
                            Case 2
                                If odttModeloArticulo.Rows(0).Item("Imagen1") IsNot DBNull.Value AndAlso Not odttModeloArticulo.Rows(0).Item("Imagen1") Is Nothing Then
                                    byBinarioImagen = CType(odttModeloArticulo.Rows(0).Item("Imagen1"), Byte())
                                    msMemoryStream = New System.IO.MemoryStream(byBinarioImagen)
                                    Try
                                        Me.PiArticulo.Image = New Bitmap(msMemoryStream)
                                    Catch ex As Exception
                                        PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                    End Try
                                Else
                                    PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                End If
                                Me.PiArticulo.Visible = True
                            Case 3
                                If odttModeloArticulo.Rows(0).Item("Imagen2") IsNot DBNull.Value AndAlso Not odttModeloArticulo.Rows(0).Item("Imagen2") Is Nothing Then
                                    byBinarioImagen = CType(odttModeloArticulo.Rows(0).Item("Imagen2"), Byte())
                                    msMemoryStream = New System.IO.MemoryStream(byBinarioImagen)
                                    Try
                                        Me.PiArticulo.Image = New Bitmap(msMemoryStream)
                                    Catch ex As Exception
                                        PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                    End Try
                                Else
                                    PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                End If
                                Me.PiArticulo.Visible = True
                        End Select

                    End If

                Else

                    ' Same column choice as above, read from the article row itself.
                    Select Case Parametros.Articulos.Formulario.intCampoImagen
                        Case 0, 1
                            If oArticulo.Rows(0).Item("Imagen") IsNot DBNull.Value AndAlso Not oArticulo.Rows(0).Item("Imagen") Is Nothing Then
                                byBinarioImagen = CType(oArticulo.Rows(0).Item("Imagen"), Byte())
                                msMemoryStream = New System.IO.MemoryStream(byBinarioImagen)
                                Try
                                    Me.PiArticulo.Image = New Bitmap(msMemoryStream)
                                Catch ex As Exception
                                    PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                End Try
                            Else
                                PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                            End If
                            Me.PiArticulo.Visible = True
                        Case 2
                            If oArticulo.Rows(0).Item("Imagen1") IsNot DBNull.Value AndAlso Not oArticulo.Rows(0).Item("Imagen1") Is Nothing Then
                                byBinarioImagen = CType(oArticulo.Rows(0).Item("Imagen1"), Byte())
                                msMemoryStream = New System.IO.MemoryStream(byBinarioImagen)
                                Try
                                    Me.PiArticulo.Image = New Bitmap(msMemoryStream)
                                Catch ex As Exception
                                    PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                End Try
                            Else
                                PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                            End If
                            Me.PiArticulo.Visible = True
                        Case 3
                            If oArticulo.Rows(0).Item("Imagen2") IsNot DBNull.Value AndAlso Not oArticulo.Rows(0).Item("Imagen2") Is Nothing Then
                                byBinarioImagen = CType(oArticulo.Rows(0).Item("Imagen2"), Byte())
                                msMemoryStream = New System.IO.MemoryStream(byBinarioImagen)
                                Try
                                    Me.PiArticulo.Image = New Bitmap(msMemoryStream)
                                Catch ex As Exception
                                    PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                                End Try
                            Else
                                PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                            End If
                            Me.PiArticulo.Visible = True
                    End Select

                End If
            Else
                ' The path is the directory, the article code and the extension joined as given,
                ' so the directory setting must end with a separator: with "C:\Img\", code "A12"
                ' and ".jpg" the path is C:\Img\A12.jpg.
                strRutaFichImagen = Parametros.Articulos.Formulario.strDirectorioImagenes & oArticulo.Rows(0).Item("CodigoDeArticulo") & Parametros.Articulos.Formulario.strExtensionFicheroImagen
                If System.IO.File.Exists(strRutaFichImagen) Then
                    Dim imgAnterior As Image = imgArticuloFichero
                    ' A Bitmap opened from a file keeps that file locked; copying it into a new
                    ' Bitmap and disposing the original inside Using releases the file at once.
                    Using bmpFichero As New Bitmap(strRutaFichImagen)
                        imgArticuloFichero = New Bitmap(bmpFichero)
                    End Using
                    Me.PiArticulo.Image = imgArticuloFichero
                    ' The old file image is disposed only after PiArticulo points at the new one,
                    ' so the control never shows a disposed image.
                    If imgAnterior IsNot Nothing Then imgAnterior.Dispose()

                Else
                    PiArticulo.Image = CType(Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png"), Image)
                End If
                Me.PiArticulo.Visible = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used as a command: assigning True hides the photo and forgets the article. The getter always
    ''' returns True and assigning False does nothing.
    ''' </summary>
    Public Property LimpiarArticulo() As Boolean
        Get
            ' Returns a constant; it carries no state.
            Return True
        End Get
        Set(ByVal value As Boolean)
            If value Then
                PiArticulo.Image = Nothing
                Me.PiArticulo.Visible = False
                oArticulo = Nothing
            End If
        End Set
    End Property
    Private oCliente As DataTable
    ''' <summary>
    ''' Sets the client shown on the sale panel. While the sale is not collected, it builds a
    ''' one-line summary and colours it by the client's balance; once collected, it clears the
    ''' client text and switches to the collection panel. Row 0 of the table is read, so a non-empty
    ''' table must hold a row.
    ''' </summary>
    Public Property Cliente() As DataTable
        Get
            Return oCliente
        End Get
        Set(ByVal value As DataTable)
            ' The panel switch happens before the value is checked, so assigning Nothing still
            ' brings PnlVenta forward.
            If Not VentaCobrada Then
                PnlVenta.Visible = True
                PnlCobro.Visible = False

                ' The table reference is stored as given, not copied as Articulo does.
                If Not value Is Nothing Then
                    oCliente = value
                    lbCliente.Visible = True
                    Dim dSaldoCliente As Double
                    Dim strData As String = ""

                    ' The balance comes from the helper; its sign then chooses the colour below.
                    dSaldoCliente = Helpers.DAL.Rutinas.ObtenerSaldoCliente(value)


                    ' Name, phone, balance, address, postcode and town are joined with " - ",
                    ' skipping null fields. If the name is null the text starts with " - ".
                    If oCliente.Rows(0).Item("Nombre") IsNot DBNull.Value Then
                        strData = CStr(oCliente.Rows(0).Item("Nombre"))
                    End If
                    If oCliente.Rows(0).Item("Telefono1") IsNot DBNull.Value Then
                        strData = strData & " - " & oCliente.Rows(0).Item("Telefono1")
                    End If
                    'controlamos si es cliente tarjeta regalo porque hay unos valores negativos que no corresponden
                    If (Parametros.LectorTarjetas.TarjetaRegalo.intClienteTarjeta) AndAlso (oCliente.Rows(0).Item("CodigoDeCliente") = Parametros.LectorTarjetas.TarjetaRegalo.intClienteTarjeta) Then
                        dSaldoCliente = 0
                    End If


                    ' A zero balance, including the one forced for the gift-card client, is left
                    ' out of the text.
                    If dSaldoCliente <> 0 Then
                        ' The caption comes from the translation table and is upper-cased. The
                        ' absolute value is shown, so the sign is conveyed only by the colour: a
                        ' balance of -25 reads "… - SALDO: 25" in green.
                        strData = strData & " - " & UCase(Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "GridResumen_Col_Saldo", False)) & ": " & Math.Abs(dSaldoCliente)
                    End If

                    If oCliente.Rows(0).Item("Domicilio") IsNot DBNull.Value Then
                        strData = strData & " - " & oCliente.Rows(0).Item("Domicilio")
                    End If
                    If oCliente.Rows(0).Item("CodigoPostal") IsNot DBNull.Value Then
                        strData = strData & " - " & oCliente.Rows(0).Item("CodigoPostal")
                    End If
                    If oCliente.Rows(0).Item("Poblacion") IsNot DBNull.Value Then
                        strData = strData & " - " & oCliente.Rows(0).Item("Poblacion")
                    End If

                    lbCliente.Text = strData
                    ' The amount moves up from 28 to 20 to leave room for the client line under
                    ' it.
                    lbImporte.Top = 20


                    ' Positive balances show red, negative ones green and zero black. All three
                    ' use the same 7.5-point font.
                    If dSaldoCliente > 0 Then
                        lbCliente.ForeColor = Color.Red
                        lbCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    ElseIf dSaldoCliente < 0 Then
                        lbCliente.ForeColor = Color.Green
                        lbCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    Else
                        lbCliente.ForeColor = Color.Black
                        lbCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

                    End If
                Else
                    ' Clearing the client hides the line and puts the amount back at its default
                    ' top of 28.
                    oCliente = Nothing
                    lbCliente.Visible = False
                    lbCliente.Text = ""
                    lbImporte.Top = 28

                End If
            Else

                ' The client table is kept, but its text is cleared and the collection panel
                ' replaces the sale panel.
                lbCliente.Text = ""
                PnlVenta.Visible = False
                PnlCobro.Visible = True
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' One handler covers the collection panel, all its labels and also lbImporte on the sale
    ''' panel.
    ''' </summary>
    Private Sub PnlCobro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _
      PnlCobro.Click, _
      lbImporte.Click, _
      lbR.Click, _
      lbC.Click, _
      lbImporteTot.Click, _
      lbCambio.Click, _
      lbRecibido.Click

        ' While the application's design-mode flag is set, clicks raise ClickDiseño instead of the
        ' normal event; the other click handlers follow the same rule.
        If Aplicacion.bEstadoModoDiseño Then
            RaiseEvent ClickDiseño()
        Else
            RaiseEvent ClickPanel()
        End If
    End Sub

    Private Sub PiMailCobro_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PiMailCobro.Click
        ' The mail icons react only while visible.
        If VerNuevoMail Then
            RaiseEvent ClickMensaje()
        End If
    End Sub

    Private Sub PiMailVenta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PiMailVenta.Click
        If VerNuevoMail Then
            RaiseEvent ClickMensaje()
        End If
    End Sub

    Private Sub PiArticulo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PiArticulo.Click
        ' The photo raises events only while it is visible, that is, after Articulo has set an
        ' image and before LimpiarArticulo hides it.
        If (PiArticulo.Visible) Then
            If Aplicacion.bEstadoModoDiseño Then
                RaiseEvent ClickDiseño()
            Else
                RaiseEvent ClickImagen()
            End If
        End If
    End Sub

    Private Sub lbCliente_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lbCliente.Click
        ' Clicks on the client line do nothing while no client is set.
        If Cliente IsNot Nothing Then

            If Aplicacion.bEstadoModoDiseño Then
                RaiseEvent ClickDiseño()
            Else
                RaiseEvent ClickCliente()
            End If
        End If
    End Sub

    Private Sub PnlVenta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PnlVenta.Click
        ' Unlike the other handlers, this one raises ClickDiseño whatever the design-mode flag
        ' says.
        RaiseEvent ClickDiseño()
    End Sub

    ''' <summary>
    ''' Places every child from the control's current size: PiVisor fills the control, both panels
    ''' get the same inset, and labels are positioned by fixed offsets. The flag that selects the
    ''' article photo changes the left column.
    ''' </summary>
    Private Sub VisorVenta_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize


        PiVisor.Left = 0
        PiVisor.Top = 0
        PiVisor.Width = Me.Width
        PiVisor.Height = Me.Height


        ' Both panels are inset 12 from the top and 14 from the left, and are 37 shorter and 27
        ' narrower than PiVisor. At 370 wide the panel is 343 wide.
        PnlCobro.Top = 12
        PnlCobro.Left = 14
        PnlCobro.Height = PiVisor.Height - 37
        PnlCobro.Width = PiVisor.Width - 27

        lbImporteTot.Top = 8
        ' Both captions sit 10 below the total, and the figures sit 2 below their captions, so the
        ' vertical layout follows the total's label height.
        lbRecibido.Top = lbImporteTot.Height + 10
        lbCambio.Top = lbImporteTot.Height + 10
        lbC.Top = lbCambio.Top + lbCambio.Height + 2
        lbR.Top = lbRecibido.Top + lbRecibido.Height + 2

        ' Positions are measured from the panel's right edge. At a panel width of 343, the change
        ' column starts at 243 and the received column at 123, each 120 wide.
        lbC.Left = PnlCobro.Width - 100
        lbCambio.Left = lbC.Left

        ' The received column starts 220 from the right edge, which is 120 wide plus 100 for the
        ' change column.
        lbR.Left = PnlCobro.Width - 220
        lbRecibido.Left = lbR.Left

        lbR.Width = 120
        lbRecibido.Width = lbR.Width

        lbC.Width = lbR.Width
        lbCambio.Width = lbC.Width

        PnlVenta.Top = 12
        PnlVenta.Left = 14
        PnlVenta.Height = PiVisor.Height - 37
        PnlVenta.Width = PiVisor.Width - 27

        lbImporte.Top = 28
        lbCliente.Top = PnlVenta.Height - lbCliente.Height - 5
        lbSala.Top = 1


        ' With the photo, the amounts start at 112 and the client line at 150, leaving the left
        ' side for PiArticulo. Without it, all of them start at the panel's left edge.
        If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then
            lbImporte.Left = 112
            lbImporteTot.Left = 112

            lbCliente.Left = 150
            lbCliente.Width = PnlVenta.Width - 150
        Else
            lbImporteTot.Left = 0
            lbImporte.Left = 0
            lbCliente.Left = 0
            lbCliente.Width = PnlVenta.Width


        End If
        lbSala.Left = lbCliente.Left
        lbSala.Width = lbCliente.Width

        PiMailCobro.Top = 2
        PiMailCobro.Left = 2

        PiMailVenta.Top = PiMailCobro.Top
        PiMailVenta.Left = PiMailCobro.Left


        If (Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo) Then

            ' The photo is 38 shorter than PiVisor and 45 wider than tall, and its right edge ends
            ' 15 past lbImporte's left. For PiVisor height 100 this gives 62 by 107 at left 20.
            PiArticulo.Height = PiVisor.Height - 38
            PiArticulo.Width = PiArticulo.Height + 45
            PiArticulo.Top = 1
            PiArticulo.Left = lbImporte.Left - PiArticulo.Width + 15
        Else
            ' Without the photo flag, PiArticulo shrinks to a single pixel in the corner.
            PiArticulo.Width = 1
            PiArticulo.Height = 1

            PiArticulo.Top = 2
            PiArticulo.Left = 2

        End If
    End Sub

End Class
