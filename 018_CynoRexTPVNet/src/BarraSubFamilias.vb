' Shows the subfamilies of one family as a grid of equal buttons and reports which one the user
' picks. Load or Reinicializar builds the buttons from the configured rows and columns.
' CargarBarra then queries the subfamilies and their optional images into dttSubFamilias and fills
' the first page. Each press of the next-page button in the last slot fills the following page,
' wrapping back to the start, while a press on any other button raises Click with that subfamily
' code. Resize and ActualizaLayout derive the button size from the control width, and buttons and
' data must exist before MuestraBotones or Existe run.
Option Explicit On 

Imports System.Math
Imports CynoRex.TPV.Net.Helpers

Partial Public Class BarraSubFamilias

    ''' <summary>
    ''' Defaults of 4 columns, 1 row and 70-pixel buttons only hold until Load or Resize replace
    ''' them with the configured values outside the designer.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
        intColumnas = 4
        intFilas = 1
        intAnchoBoton = 70
        intAltoBoton = 70
    End Sub

    ''' <summary>
    ''' PrimaryKey given to the paging button; btnSubFamilia tests it to tell paging apart from a
    ''' real subfamily choice, so no subfamily code may equal it.
    ''' </summary>
    Const strBotonPaginaSiguiente As String = "~>>~"

    Public Delegate Sub BarraSubFamiliasEventHandler(ByVal sender As Object, ByVal e As BarraSubFamiliasEventArgs)

    ''' <summary>
    ''' Raised with the pressed button as sender and its subfamily code in the arguments; the paging
    ''' button never raises it.
    ''' </summary>
    Public Event Click As BarraSubFamiliasEventHandler

    Private intColumnas As Integer
    Private intFilas As Integer
    Private intAnchoBoton As Integer
    Private intAltoBoton As Integer
    ''' <summary>
    ''' One row per subfamily with SubFamilia, Descripcion and an added Imagen blob column; filled
    ''' by CargaDatos and read by MuestraBotones and Existe.
    ''' </summary>
    Private dttSubFamilias As DataTable
    ''' <summary>
    ''' Buttons in row-major order at index row * columns + column; the last slot doubles as the
    ''' paging button.
    ''' </summary>
    Private aBotones() As BotonSubFamilia2
    ''' <summary>
    ''' Row of dttSubFamilias where the next page starts; MuestraBotones advances it after filling
    ''' each page.
    ''' </summary>
    Private intPrimeraSubFamiliaDisplay As Integer

    ''' <summary>
    ''' Picks the panel background from the configured screen appearance, compared in upper case; a
    ''' name not listed leaves BackColor unchanged.
    ''' </summary>
    Private Sub CargarFondo()
        Select Case UCase(Parametros.General.Configuracion.strAspectoPantalla)
            Case "FLAT", "STYLE3D", "SKIN CARAMEL", "SKIN COFFEE", "XP"
                BackColor = Color.FromArgb(220, 214, 197)
            Case "ULTRA FLAT", "OFFICE2003", "SKIN THE ASPHALT WORLD", "SKIN LIQUID SKY", "SKIN MONEY TWINS", "AZUL", "AZUL CLARO", "BLUE"
                BackColor = Color.FromArgb(187, 217, 252)
            Case "SKIN STARDUST", "GRIS OSCURO"
                BackColor = Color.FromArgb(189, 199, 233)
            Case "SKIN GLASS OCEANS"
                BackColor = Color.FromArgb(184, 232, 255)
            Case "TPVNET VERDE", "VERDE"
                BackColor = Color.FromArgb(177, 215, 190)
            Case "CELESTE1", "CELESTE2"
                BackColor = Color.FromArgb(186, 203, 223)
            Case "ROSA"
                BackColor = Color.FromArgb(237, 210, 235)
            Case "MAC", "METALICO", "GRIS", "GRIS CLARO", "PLATA"
                BackColor = Color.FromArgb(202, 202, 202)
            Case "VALENTIN"
                BackColor = Color.FromArgb(255, 212, 212)
            Case "NAVIDAD"
                BackColor = Color.FromArgb(199, 223, 255)
            Case "VERANO"
                BackColor = Color.FromArgb(248, 229, 191)
        End Select
    End Sub

    ''' <summary>
    ''' The inner join to Articulos keeps only subfamilies that have articles of the given family
    ''' passing the shared article filter, and GROUP BY collapses the one row per article back to
    ''' one row per subfamily.
    ''' </summary>
    Private Sub CargaDatos(ByVal CodigoDeFamilia As String)
        Dim strSQL As String

        strSQL = "SELECT SubFamilias.SubFamilia, SubFamilias.Descripcion FROM SubFamilias INNER JOIN Articulos ON"
        strSQL &= " SubFamilias.SubFamilia=Articulos.SubFamilia "
        ' The AND clauses appended below rely on this filter text already opening the WHERE
        ' clause.
        strSQL &= " " & DAL.Rutinas.ObtenerWHEREArticulos()
        ' Single quotes are doubled so a family code containing one stays inside the N'' literal.
        strSQL &= "  AND Articulos.Familia=N'" & Replace(CodigoDeFamilia, "'", "''") & "'"
        ' With the family–subfamily hierarchy on, the subfamily must also be recorded under this
        ' family, not merely have articles in it.
        If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia = True Then
            strSQL &= "  AND SubFamilias.Familia=N'" & Replace(CodigoDeFamilia, "'", "''") & "'"
        End If
        strSQL &= " GROUP BY SubFamilias.SubFamilia, SubFamilias.Descripcion"

        If Parametros.SubFamilias.Formulario.blnOrdenarPorDescripcion Then
            strSQL &= " ORDER BY SubFamilias.Descripcion "
        Else
            strSQL &= " ORDER BY SubFamilias.SubFamilia "
        End If

        dttSubFamilias = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        'Se aña‡ade columna Imagen que almacenar SIEMPRE la imagen como BLOB
        dttSubFamilias.Columns.Add("Imagen", GetType(Byte()))

        'En la propiedad dttSubFamilas.Rows(X)("Imagen") se carga el blob de la imagen
        ' sea cual sea la ubicacion (BBDD o FICHERO). Para liberarnos de movidas posteriores.

        If Parametros.SubFamilias.Formulario.blnBarraMostrarImagen Then
            ' One scalar query per row loads that subfamily's blob; when images are not shown this
            ' is skipped and the column stays null.
            For intRowDataTable As Integer = 0 To dttSubFamilias.Rows.Count - 1
                dttSubFamilias.Rows(intRowDataTable)("Imagen") = VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Subfamilias WHERE SubFamilia=N'" & Replace(dttSubFamilias.Rows(intRowDataTable)("SubFamilia").ToString(), "'", "''") & "'", True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates the columns × rows buttons once, hidden and empty, and wires their handlers;
    ''' MuestraBotones later fills their text, key and image.
    ''' </summary>
    Private Sub InicializaBotones()
        Dim intNumFila As Integer
        Dim intNumColumna As Integer
        Dim objBoton As BotonSubFamilia2

        ' ReDim takes the upper bound, so 4 columns × 1 row gives slots 0 to 3.
        ReDim aBotones(intColumnas * intFilas - 1)

        For intNumFila = 0 To intFilas - 1
            For intNumColumna = 0 To intColumnas - 1

                objBoton = New BotonSubFamilia2

                ' Coloured buttons get their own skin look so the per-button colour is not
                ' overridden by the default look.
                If Parametros.SubFamilias.Formulario.blnBarraUsarColores Then
                    With objBoton.LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If

                With objBoton.Appearance.TextOptions
                    .VAlignment = DevExpress.Utils.VertAlignment.Center
                    .Trimming = DevExpress.Utils.Trimming.Word
                    .WordWrap = DevExpress.Utils.WordWrap.Wrap
                End With

                With objBoton.Appearance.Options
                    .UseBackColor = True
                    .UseImage = False
                    .UseTextOptions = True
                    .UseFont = True
                End With

                ' A 2-pixel gap separates buttons: with 70-pixel width, column 2 starts at 2*2 +
                ' 2*70 = 144.
                objBoton.Left = 2 * intNumColumna + intNumColumna * intAnchoBoton
                objBoton.Top = 2 * intNumFila + intNumFila * intAltoBoton
                objBoton.Name = "btnSubFamilia" & (intNumFila * intColumnas + intNumColumna).ToString()
                objBoton.Text = "btnSubFamilia" & (intNumFila * intColumnas + intNumColumna).ToString()
                objBoton.Size = New Size(intAnchoBoton, intAltoBoton)
                objBoton.Appearance.Font = Parametros.SubFamilias.Formulario.fntBarraFuente
                ' Stays hidden until MuestraBotones assigns it a subfamily.
                objBoton.Visible = False
                objBoton.TabStop = False

                ' Reinicializar removes these same handlers before disposing the buttons.
                AddHandler objBoton.Click, AddressOf btnSubFamilia
                AddHandler objBoton.MouseDown, AddressOf ClickDerechoEnBoton
                Me.Controls.Add(objBoton)

                aBotones(intColumnas * intNumFila + intNumColumna) = objBoton
            Next
        Next
        CargarFondo()
    End Sub

    ''' <summary>
    ''' Fills one page of buttons starting at intPrimeraSubFamiliaDisplay. When there are more rows
    ''' than slots, the last slot is kept for the paging button, so each page shows one fewer
    ''' subfamily. With 4 slots and 10 rows the pages show rows 0–2, 3–5, 6–8 and then 9 with slots
    ''' 1 and 2 hidden; the start then becomes 12, past the end, so the next press restarts at row
    ''' 0.
    ''' </summary>
    Private Sub MuestraBotones()
        Dim y As Integer, x As Integer
        Dim intContador As Integer
        Dim intIndice As Integer
        Dim objBotonControl As BotonSubFamilia2
        Dim blnPintaSiguiente As Boolean = True
        Dim clrDefault As Color

        intContador = 0

        intIndice = 0
        x = 0
        y = intFilas * intColumnas - 1

        ' Un botón menos porque el último es el de siguiente
        If y + 1 >= dttSubFamilias.Rows.Count Then
            blnPintaSiguiente = False
            y = y + 1
        End If

        ' Wraps back to the first page once the previous page ran past the last row.
        If intPrimeraSubFamiliaDisplay > dttSubFamilias.Rows.Count - 1 Then intPrimeraSubFamiliaDisplay = 0

        For intIndice = x To y - 1

            ' Slots beyond the last row fall to the Else branch and are hidden with an empty key.
            If intContador + intPrimeraSubFamiliaDisplay <= dttSubFamilias.Rows.Count - 1 Then
                objBotonControl = aBotones(intIndice)
                objBotonControl.Visible = True
                x = intContador + intPrimeraSubFamiliaDisplay
                ' A null description shows the subfamily code instead.
                If dttSubFamilias.Rows(x).Item("Descripcion") Is System.DBNull.Value Then
                    objBotonControl.Text = dttSubFamilias.Rows(x).Item("SubFamilia")
                Else
                    objBotonControl.Text = dttSubFamilias.Rows(x).Item("Descripcion")
                End If

                objBotonControl.PrimaryKey = dttSubFamilias.Rows(x).Item("SubFamilia")

                If Parametros.SubFamilias.Formulario.arlBarraListaColores.Count > 0 Then
                    ' Colours repeat by slot position, not by subfamily: with 3 colours, slot 4
                    ' takes colour 4 Mod 3 = 1.
                    objBotonControl.ColorBoton = CType(Parametros.SubFamilias.Formulario.arlBarraListaColores(intIndice Mod Parametros.SubFamilias.Formulario.arlBarraListaColores.Count), Color)
                End If
                objBotonControl.ColorFuente = ColorTranslator.FromWin32(&HA)
                ' The previous page's bitmap is disposed before the slot is reused, so paging does
                ' not pile up old images.
                If objBotonControl.ImageButton IsNot Nothing Then objBotonControl.ImageButton.Dispose()
                objBotonControl.ImageButton = Nothing


                Dim dimensionArray As Byte()
                Dim mstream As System.IO.MemoryStream
                Dim fichero As String
                If Parametros.SubFamilias.Formulario.blnBarraMostrarImagen Then
                    ' Values below 4 read the image from the blob already loaded in the Imagen
                    ' column; otherwise it comes from a file named directory + code + extension.
                    If Parametros.SubFamilias.Formulario.intBarraCampoImagen < 4 Then
                        If Not dttSubFamilias.Rows(x).IsNull("Imagen") Then
                            dimensionArray = dttSubFamilias.Rows(x).Item("Imagen")
                            mstream = New System.IO.MemoryStream(dimensionArray)
                            ' A blob that is not a readable image leaves the button without one
                            ' instead of stopping the page.
                            Try
                                objBotonControl.ImageButton = New Bitmap(mstream)
                            Catch ex As Exception
                            End Try
                        End If
                    Else
                        fichero = Parametros.SubFamilias.Formulario.strBarraDirectorioImagenes & dttSubFamilias.Rows(x).Item("SubFamilia") & Parametros.SubFamilias.Formulario.strBarraExtensionFicheroImagen
                        If System.IO.File.Exists(fichero) Then
                            objBotonControl.ImageButton = New Bitmap(fichero)
                        End If
                    End If
                End If
                objBotonControl.Fuente = Parametros.SubFamilias.Formulario.fntBarraFuente
            Else
                objBotonControl = aBotones(intIndice)
                objBotonControl.Visible = False
                objBotonControl.PrimaryKey = ""
                If objBotonControl.ImageButton IsNot Nothing Then objBotonControl.ImageButton.Dispose()
                objBotonControl.ImageButton = Nothing
            End If

            aBotones(intIndice).Refrescar = True

            intContador += 1
        Next intIndice

        ' Moves the start by the number of subfamily slots just walked, whether or not rows
        ' remained for all of them.
        intPrimeraSubFamiliaDisplay = intPrimeraSubFamiliaDisplay + y

        If blnPintaSiguiente Then
            ' The paging button always takes the last slot, which the loop above left untouched.
            objBotonControl = aBotones(intFilas * intColumnas - 1)
            objBotonControl.Visible = True
            objBotonControl.Text = "u"
            objBotonControl.PrimaryKey = strBotonPaginaSiguiente

            If Parametros.SubFamilias.Formulario.arlBarraListaColores.Count > 0 Then
                objBotonControl.ColorBoton = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Control)
            End If

            objBotonControl.Fuente = Parametros.General.Configuracion.fntFuenteNavegacion
            objBotonControl.ColorFuente = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText)

            objBotonControl.RefrescarSiguiente = True
        Else
            intPrimeraSubFamiliaDisplay -= 1
        End If
    End Sub

    ''' <summary>
    ''' Shared Click handler for every button: the paging key shows the next page, and any other key
    ''' is passed to the owner through the Click event.
    ''' </summary>
    Private Sub btnSubFamilia(ByVal sender As Object, ByVal e As EventArgs)
        Dim objBotonControl As BotonSubFamilia2
        objBotonControl = sender

        If objBotonControl.PrimaryKey = strBotonPaginaSiguiente Then
            Call MuestraBotones()
        Else
            Dim blaEventArgs As BarraSubFamiliasEventArgs
            blaEventArgs = New BarraSubFamiliasEventArgs(objBotonControl.PrimaryKey)
            RaiseEvent Click(objBotonControl, blaEventArgs)
        End If
    End Sub

    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' In the application's design-mode state a right mouse press is treated like a click, so
        ' it pages or raises Click just the same.
        If Aplicacion.bEstadoModoDiseño AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            btnSubFamilia(sender, Nothing)
        End If
    End Sub

    Public ReadOnly Property Columnas() As Integer
        Get
            Return intColumnas
        End Get
    End Property

    Public ReadOnly Property Filas() As Integer
        Get
            Return intFilas
        End Get
    End Property

    Public ReadOnly Property AnchoBoton() As Integer
        Get
            Return intAnchoBoton
        End Get
    End Property

    Public ReadOnly Property AltoBoton() As Integer
        Get
            Return intAltoBoton
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the grid after the configured rows or columns change; old buttons are unhooked,
    ''' removed and disposed before InicializaBotones creates the new set.
    ''' </summary>
    Public Sub Reinicializar()
        intColumnas = Parametros.SubFamilias.Formulario.intBarraColumnas
        intFilas = Parametros.SubFamilias.Formulario.intBarraFilas

        'Cuela AddHandler's duplicados por esta zona
        'RemoveHandlers de botones antes de borrarlos de memoria
        Dim myBoton As BotonSubFamilia2
        ' Handlers are detached first so none stays attached to a button that is about to be
        ' disposed.
        For Each myBoton In Me.Controls
            RemoveHandler myBoton.Click, AddressOf btnSubFamilia
            RemoveHandler myBoton.MouseDown, AddressOf ClickDerechoEnBoton
        Next

        Dim bucle As Boolean = True
        Dim itemIndex As Integer
        ' Each pass walks the collection backwards so RemoveAt does not shift controls not yet
        ' visited; passes repeat until one finds no button left.
        While bucle
            bucle = False
            For itemIndex = Me.Controls.Count - 1 To 0 Step -1
                ' Buttons are matched by full type name, so other child controls are kept.
                If Me.Controls(itemIndex).GetType.ToString.ToUpper = "CYNOREX.TPV.NET.BOTONSUBFAMILIA2" Then
                    bucle = True
                    Dim ctlBoton As Control = Me.Controls(itemIndex)
                    Me.Controls.RemoveAt(itemIndex)
                    ctlBoton.Dispose()
                End If
            Next itemIndex
        End While

        InicializaBotones()
    End Sub

    ''' <summary>
    ''' Entry point per family: reload the data, restart at the first page and draw it.
    ''' </summary>
    Public Sub CargarBarra(ByVal CodigoDeFamilia As String)
        CargaDatos(CodigoDeFamilia)
        intPrimeraSubFamiliaDisplay = 0
        MuestraBotones()
    End Sub

    ''' <summary>
    ''' Recomputes the button size through the Resize handler, then moves and resizes the existing
    ''' buttons to match; before the buttons exist only the size is recomputed.
    ''' </summary>
    Public Sub ActualizaLayout()
        BarraSubFamilias_Resize(Me, New EventArgs)

        If Not aBotones Is Nothing Then
            For x As Integer = 0 To intFilas - 1
                For y As Integer = 0 To intColumnas - 1
                    Dim objBoton As BotonSubFamilia2
                    objBoton = aBotones(intColumnas * x + y)
                    objBoton.Location = New Point(2 * y + y * intAnchoBoton, 2 * x + x * intAltoBoton)
                    objBoton.Size = New Size(intAnchoBoton, intAltoBoton)
                    objBoton.Dimensiones(intAnchoBoton, intAltoBoton)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Linear search of the loaded subfamily codes; CargarBarra must have run first so that
    ''' dttSubFamilias is set.
    ''' </summary>
    Public Function Existe(ByVal SubFamilia As String) As Boolean
        Dim intContador As Integer
        Dim blnResultado As Boolean = False

        For intContador = 0 To dttSubFamilias.Rows.Count - 1
            If SubFamilia = dttSubFamilias.Rows(intContador).Item("SubFamilia") Then
                blnResultado = True
                Exit For
            End If
        Next intContador

        Return blnResultado

    End Function

    ''' <summary>
    ''' Outside the designer the grid size comes from configuration and the buttons are built here.
    ''' </summary>
    Private Sub BarraSubFamilias_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Exit Sub
        intColumnas = Parametros.SubFamilias.Formulario.intBarraColumnas
        intFilas = Parametros.SubFamilias.Formulario.intBarraFilas
        InicializaBotones()
    End Sub

    ''' <summary>
    ''' Splits the width among the columns after the 2-pixel gaps, makes buttons square, then sets
    ''' the height to fit the rows. For example, width 300 and 4 columns give (300 - 6) \ 4 = 73, so
    ''' buttons are 73 square unless the configured maximum height is smaller.
    ''' </summary>
    Private Sub BarraSubFamilias_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Guards the division by the column count below.
        If Columnas <= 0 Then Exit Sub
        If Not Me.DesignMode Then
            intColumnas = Parametros.SubFamilias.Formulario.intBarraColumnas
            intFilas = Parametros.SubFamilias.Formulario.intBarraFilas
        End If
        intAnchoBoton = (Me.Width - (2 * (Me.Columnas - 1))) \ Me.Columnas
        If Not Me.DesignMode Then
            intAltoBoton = intAnchoBoton
            intAltoBoton = Min(Parametros.SubFamilias.Formulario.intBarraMaxAltoBoton, intAltoBoton)
        Else
            intAltoBoton = intAnchoBoton
        End If
        ' For example, 73-pixel buttons in 2 rows give 73*2 + 2 = 148.
        Me.Height = (intAltoBoton * Me.Filas) + (2 * (Me.Filas - 1))
    End Sub

End Class

''' <summary>
''' Carries the subfamily code of the pressed button to Click handlers; set once in the constructor
''' and read-only afterwards.
''' </summary>
Public Class BarraSubFamiliasEventArgs
    Inherits System.EventArgs

    Private strPrimaryKey As String

    Public Sub New(ByVal PrimaryKey As String)
        strPrimaryKey = PrimaryKey
    End Sub

    Public ReadOnly Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
    End Property
End Class
