' A touch tile for one article variant: a large button whose caption is a running quantity, with
' overlaid labels for colour, size, stock and price. On Load the labels are made transparent
' children of the button, take the configured font, and are shrunk in steps of 2 until they fit
' the button, with ResituarLabels placing them on each pass. Setting Color looks the id up in the
' Colores table and picks a text colour from keywords in the description. Every click on the
' button or any label bumps the caption count and raises ClickBoton with the stored key.
Imports VGSQL
Public Class BotonModelo
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Declare"
    ''' <summary>
    ''' Key sent with ClickBoton; it is set only through PrimaryKey.
    ''' </summary>
    Private strPrimaryKey As String
    ''' <summary>
    ''' Written and read only through Cantidad; the click handlers count in the caption (Texto), not
    ''' here.
    ''' </summary>
    Private iCantidad As Integer
    Private dPrecio As Double
    Private dStock As Double
    Private dDto As Double
    ''' <summary>
    ''' Held for callers through Fila and Columna; nothing in this class reads them.
    ''' </summary>
    Private iFila, iColumna As Integer
    ''' <summary>
    ''' Raised after the caption count has been updated, so a handler reading Texto sees the new
    ''' quantity.
    ''' </summary>
    Public Event ClickBoton(ByVal sArticulo As String)
    ''' <summary>
    ''' Height given to lbTalla and lbPrecio in ResituarLabels. It stays 0 until Load sets it from
    ''' the font height, so a layout pass before Load gives those labels zero height.
    ''' </summary>
    Private dFuente As Single
#End Region

#Region "Atributos"
    Public Property Color() As String
        Get
            Return Me.lbColor.Text
        End Get
        Set(ByVal Value As String)
            ' The value is a colour id; the label shows the Descripcion found for it, and single
            ' quotes are doubled so a quote in the id stays inside the SQL literal.
            Me.lbColor.Text = ExecuteSQLScalar("SELECT Descripcion FROM Colores WHERE IdColor='" & Replace(Value, "'", "''") & "'", True)
            ' Fixed 14 pt bold in the main screen's bar font family. Load later replaces
            ' lbColor.Font, so this font is lost if Color is set before the control loads.
            Me.lbColor.Font = New Font(Parametros.PantallaPrincipal.Articulos.fntBarraFuente.FontFamily, 14, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            ' Black is the fallback when no keyword below matches.
            Me.lbColor.ForeColor = System.Drawing.Color.Black
            ' Upper-cased so the keyword tests, which use Spanish, English and Catalan word stems,
            ' match regardless of case.
            Dim sColor As String = Me.lbColor.Text.ToUpper
            ' Each test is a separate If, not ElseIf, so the last matching test decides. For
            ' example "VERDE LIMA" first gets Green from VERD and then Lime from LIMA.
            If InStr(sColor, "NEGRO") > 0 Or InStr(sColor, "BLACK") > 0 Or InStr(sColor, "NEGRE") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Black
            End If
            If InStr(sColor, "MARRO") > 0 Or InStr(sColor, "BROWN") > 0 Or InStr(sColor, "MARRÓ") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Brown
            End If
            If InStr(sColor, "GRIS") > 0 Or InStr(sColor, "GRAY") > 0 Or InStr(sColor, "GREY") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Gray
            End If
            If InStr(sColor, "AZUL") > 0 Or InStr(sColor, "BLUE") > 0 Or InStr(sColor, "BLAU") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Blue
            End If
            If InStr(sColor, "ROJO") > 0 Or InStr(sColor, "RED") > 0 Or InStr(sColor, "VERMEL") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Red
            End If
            If InStr(sColor, "VERD") > 0 Or InStr(sColor, "GREEN") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Green
            End If
            If InStr(sColor, "AMARILLO") > 0 Or InStr(sColor, "YELLOW") > 0 Or InStr(sColor, "GROC") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Yellow
            End If
            If InStr(sColor, "BLANC") > 0 Or InStr(sColor, "WHITE") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.White
            End If
            If InStr(sColor, "BEIG") > 0 Or InStr(sColor, "NATURAL") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Beige
            End If
            If InStr(sColor, "FUCSIA") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Fuchsia
            End If
            ' Or and OrElse are mixed here; every term leads to the same DarkOrange result.
            If InStr(sColor, "MELOCOT") > 0 Or InStr(sColor, "PEACH") > 0 Or InStr(sColor, "TARONJ") > 0 Or InStr(sColor, "ORANG") > 0 Or InStr(sColor, "TRONJ") > 0 OrElse InStr(sColor, "NARANJ") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.DarkOrange
            End If
            If InStr(sColor, "GRANAT") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.DarkRed
            End If
            If InStr(sColor, "NAVY") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Navy
            End If
            If InStr(sColor, "LILA") > 0 Or InStr(sColor, "VIOL") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Violet
            End If
            If InStr(sColor, "OLIV") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.OliveDrab
            End If
            If InStr(sColor, "CAQUI") > 0 Or InStr(sColor, "KHAKI") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Khaki
            End If
            If InStr(sColor, "ORO") > 0 Or InStr(sColor, "GOLD") > 0 Or InStr(sColor, "ROYAL") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Gold
            End If
            If InStr(sColor, "SALM") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Salmon
            End If
            If InStr(sColor, "TURQ") > 0 OrElse InStr(sColor, "AQUA") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Turquoise
            End If
            If InStr(sColor, "PURPU") > 0 Or InStr(sColor, "PÚRPU") > 0 OrElse InStr(sColor, "MALVA") > 0 OrElse InStr(sColor, "MORAD") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Purple
            End If
            If InStr(sColor, "MAGEN") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Magenta
            End If
            If InStr(sColor, "LIMA") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Lime
            End If
            If InStr(sColor, "LIMO") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.LemonChiffon
            End If
            If InStr(sColor, "INDIG") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Indigo
            End If
            If InStr(sColor, "AZUR") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Azure
            End If
            If InStr(sColor, "SAND") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.SandyBrown
            End If
            ' CEL is a short substring, so any description containing it, such as CELESTE, turns
            ' SkyBlue unless a later test also matches.
            If InStr(sColor, "CEL") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.SkyBlue
            End If
            If InStr(sColor, "CORAL") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Coral
            End If
            If InStr(sColor, "PISTAC") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.GreenYellow
            End If
            If InStr(sColor, "ROSA") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Pink
            End If
            If InStr(sColor, "CHOCO") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.Chocolate
            End If
            If InStr(sColor, "LAVAND") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.BlueViolet
            End If
            If InStr(sColor, "BURDE") > 0 Then
                Me.lbColor.ForeColor = System.Drawing.Color.MediumVioletRed
            End If

        End Set
    End Property

    ''' <summary>
    ''' Plain pass-through to the size label.
    ''' </summary>
    Public Property Talla() As String
        Get
            Return Me.lbTalla.Text
        End Get
        Set(ByVal Value As String)
            Me.lbTalla.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Button caption, which the click handlers treat as the quantity counter.
    ''' </summary>
    Public Property Texto() As String
        Get
            Return Me.BtModelo.Text
        End Get
        Set(ByVal Value As String)
            Me.BtModelo.Text = Value
        End Set
    End Property

    Public Property ToolTip() As String
        Get
            Return Me.BtModelo.ToolTip
        End Get
        Set(ByVal Value As String)
            Me.BtModelo.ToolTip = Value
        End Set
    End Property

    ''' <summary>
    ''' The control is resized along with the button so the tile has no margin around it.
    ''' </summary>
    Public Property HeightBoton() As Integer
        Get
            Return Me.BtModelo.Height
        End Get
        Set(ByVal Value As Integer)
            Me.BtModelo.Height = Value
            Me.Height = BtModelo.Height
        End Set
    End Property
    ''' <summary>
    ''' Sets the width, as the height property does for height.
    ''' </summary>
    Public Property WeightBoton() As Integer
        Get
            Return Me.BtModelo.Width
        End Get
        Set(ByVal Value As Integer)
            Me.BtModelo.Width = Value
            Me.Width = BtModelo.Width
        End Set
    End Property

    Public Property Cantidad() As Integer
        Get
            Return iCantidad
        End Get
        Set(ByVal Value As Integer)
            iCantidad = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes text: the label shows it unchanged and the number is kept through implicit conversion,
    ''' so non-numeric text throws after the label has already changed. The getter returns the
    ''' stored number as text, which can differ from the label, e.g. "5.0" reads back as "5".
    ''' </summary>
    Public Property Precio() As String
        Get
            Return dPrecio
        End Get
        Set(ByVal Value As String)
            Me.lbPrecio.Text = Value
            dPrecio = Value
        End Set
    End Property

    ''' <summary>
    ''' The label shows the number through implicit conversion to text.
    ''' </summary>
    Public Property Stock() As Double
        Get
            Return dStock
        End Get
        Set(ByVal Value As Double)
            dStock = Value
            Me.lbStock.Text = dStock
        End Set
    End Property

    ''' <summary>
    ''' Stored only; nothing in this class uses it.
    ''' </summary>
    Public Property Dto() As Double
        Get
            Return dDto
        End Get
        Set(ByVal Value As Double)
            dDto = Value
        End Set
    End Property

    Public Property Columna() As Integer
        Get
            Return iColumna
        End Get
        Set(ByVal Value As Integer)
            iColumna = Value
        End Set
    End Property

    Public Property Fila() As Integer
        Get
            Return iFila
        End Get
        Set(ByVal Value As Integer)
            iFila = Value
        End Set
    End Property

    Public Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
        Set(ByVal Value As String)
            strPrimaryKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Places the labels relative to the button and uses dFuente for the bottom-row height, so it
    ''' gives a sensible layout only after Load has set that value.
    ''' </summary>
    Public Sub ResituarLabels()
        ' Colour sits 5 down and 7 in from the button's top-left corner, with stock directly below
        ' it.
        Me.lbColor.Top = Me.BtModelo.Top + 5
        Me.lbColor.Left = Me.BtModelo.Left + 7
        Me.lbStock.Left = Me.lbColor.Left
        Me.lbStock.Top = Me.lbColor.Top + Me.lbColor.Height

        ' Top is worked out from lbTalla's current height, before that height is set to dFuente
        ' further down, so the bottom row lines up exactly only once the height already equals
        ' dFuente.
        Me.lbTalla.Top = Me.BtModelo.Top + Me.BtModelo.Height - Me.lbTalla.Height

        ' Without the price, size spans the whole width. With it, size takes the right half and
        ' price the left. E.g. width 121 gives size Left 60 and Width 60.
        If Parametros.Articulos.Desglose.blnVerModeloPrecio = False Then
            Me.lbTalla.Left = Me.BtModelo.Left
            Me.lbTalla.Width = Me.BtModelo.Width
        Else
            Me.lbTalla.Left = Int(Me.BtModelo.Width / 2)
            Me.lbTalla.Width = Int(Me.BtModelo.Width / 2)
        End If

        Me.lbTalla.Height = dFuente
        ' Colour label is 10 narrower than the button.
        Me.lbColor.Width = Me.BtModelo.Width - 10

        ' Price shares the size label's row, width and height.
        Me.lbPrecio.Top = Me.lbTalla.Top
        Me.lbPrecio.Left = Me.lbColor.Left
        Me.lbPrecio.Width = Me.lbTalla.Width
        Me.lbPrecio.Height = Me.lbTalla.Height
    End Sub

#End Region

    ''' <summary>
    ''' Sets up the labels and then shrinks fonts until they fit the button.
    ''' </summary>
    Private Sub BotonModelo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lbTalla.BackColor = System.Drawing.Color.Transparent
        Me.lbColor.BackColor = System.Drawing.Color.Transparent
        Me.lbStock.BackColor = System.Drawing.Color.Transparent
        Me.lbPrecio.BackColor = System.Drawing.Color.Transparent

        ' Reparenting onto the button lets the transparent backgrounds show the button behind the
        ' labels.
        Me.lbTalla.Parent = Me.BtModelo
        Me.lbColor.Parent = Me.BtModelo
        Me.lbStock.Parent = Me.BtModelo
        Me.lbPrecio.Parent = Me.BtModelo

        ' Stock and price labels are shown only when the breakdown settings ask for them.
        Me.lbStock.Visible = Parametros.Articulos.Desglose.blnVerModeloStock
        Me.lbPrecio.Visible = Parametros.Articulos.Desglose.blnVerModeloPrecio

        ' dFuente starts at the font's line height and sngFuente at its point size. The loop below
        ' lowers both by 2 each pass.
        Me.dFuente = Parametros.Articulos.Desglose.fntFuente.Height
        Dim sngFuente As Single = Parametros.Articulos.Desglose.fntFuente.Size
        ' fuentes
        Me.lbTalla.Font = Parametros.Articulos.Desglose.fntFuente
        Me.lbPrecio.Font = Parametros.Articulos.Desglose.fntFuente
        Me.lbColor.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))
        Me.lbStock.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))
        ' The quantity caption starts at twice the label size.
        Me.BtModelo.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente * 2, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))

        Me.ResituarLabels()
        ' Shrinks while the colour, stock and size rows are too tall for the button or the size
        ' row overlaps stock. E.g. button height 80, colour top 5 and height 20, stock top 25,
        ' size top 60 and height 20: 5+20+35+20=80 is not over 80, and 60 is not below 45, so
        ' nothing shrinks.
        While Me.lbColor.Top + Me.lbColor.Height + (Me.lbTalla.Top - Me.lbStock.Top) + Me.lbTalla.Height > Me.BtModelo.Height OrElse Me.lbTalla.Top < Me.lbStock.Top + Me.lbStock.Height
            Me.dFuente -= 2
            sngFuente -= 2
            ' Any exception here is swallowed, and the loop goes on with the next smaller size
            ' unless the size floor below has been reached.
            Try
                Me.lbTalla.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))
                Me.lbPrecio.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))
                Me.lbColor.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))
                Me.lbStock.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))
                ' On shrink passes the caption drops to twice the size minus 6, below its first
                ' size.
                Me.BtModelo.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente * 2 - 6, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))
                ' Makes the button use its own font in place of the appearance default.
                Me.BtModelo.Appearance.Options.UseFont = True
                Me.ResituarLabels()
                ' Stops once another step would reach 2 points or less. E.g. starting at 12, the
                ' passes try 10, 8, 6 and 4 and exit at 4, unless the labels fit sooner.
                If sngFuente - 2 <= 2 Then
                    Me.lbColor.Font = New Font(Parametros.Articulos.Desglose.fntFuente.FontFamily, sngFuente, Parametros.Articulos.Desglose.fntFuente.Style, GraphicsUnit.Point, CType(0, Byte))
                    Exit While
                End If
            Catch ex As Exception
                If sngFuente - 2 <= 2 Then
                    Exit While
                End If
            End Try
        End While
    End Sub


    ''' <summary>
    ''' An empty caption becomes the default sale quantity; otherwise it goes up by one, e.g. "3"
    ''' becomes "4". A non-numeric caption makes CInt throw, the error is swallowed, and no event is
    ''' raised.
    ''' </summary>
    Private Sub BtModelo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtModelo.Click
        Try
            If Me.Texto = "" Then
                Me.Texto = Venta.CantidadPorDefecto
            Else
                Me.Texto = CInt(Me.Texto) + 1
            End If
            RaiseEvent ClickBoton(strPrimaryKey)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Label clicks repeat the button logic, so a tap anywhere on the tile counts.
    ''' </summary>
    Private Sub lbColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbColor.Click
        Try
            If Me.Texto = "" Then
                Me.Texto = Venta.CantidadPorDefecto
            Else
                Me.Texto = CInt(Me.Texto) + 1
            End If
            RaiseEvent ClickBoton(strPrimaryKey)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same count-and-raise logic as the button click.
    ''' </summary>
    Private Sub lbTalla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbTalla.Click
        Try
            If Me.Texto = "" Then
                Me.Texto = Venta.CantidadPorDefecto
            Else
                Me.Texto = CInt(Me.Texto) + 1
            End If
            RaiseEvent ClickBoton(strPrimaryKey)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same count-and-raise logic as the button click; it fires only when the stock label is
    ''' visible.
    ''' </summary>
    Private Sub lbStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbStock.Click
        Try
            If Me.Texto = "" Then
                Me.Texto = Venta.CantidadPorDefecto
            Else
                Me.Texto = CInt(Me.Texto) + 1
            End If
            RaiseEvent ClickBoton(strPrimaryKey)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same count-and-raise logic as the button click; it fires only when the price label is
    ''' visible.
    ''' </summary>
    Private Sub lbPrecio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbPrecio.Click
        Try
            If Me.Texto = "" Then
                Me.Texto = Venta.CantidadPorDefecto
            Else
                Me.Texto = CInt(Me.Texto) + 1
            End If
            RaiseEvent ClickBoton(strPrimaryKey)
        Catch ex As Exception

        End Try
    End Sub

End Class
