' Shows the rows of a concepts table as a grid of buttons, one page at a time, and reports the key
' of the pressed concept through its own Click event. On Load the control reads rows and columns
' from the Parametros settings and creates the buttons once. CargarBarra stores the table and
' fills the first page. Each press on the paging button fills the next page, and paging wraps back
' to the start after the last page. Resize and ActualizaLayout recompute the button size from the
' control width and move the existing buttons. The buttons must exist before CargarBarra is
' called, because the display code indexes the button array directly.
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports DevExpress.Utils

Public Class BarraMovimientoFondos

#Region "Variables"
    ''' <summary>
    ''' Key stored on the paging button. The click handler compares against it to tell paging apart
    ''' from a concept press, so a concept whose NumConcepto equals this text would page instead of
    ''' raising Click.
    ''' </summary>
    Const strBotonPaginaSiguiente As String = "~>>~"

    ''' <summary>
    ''' Shadows the control's own Click so that subscribers receive the pressed concept's key rather
    ''' than a plain EventArgs.
    ''' </summary>
    Public Shadows Event Click As BarraMovimientoFondosEventHandler
#End Region

#Region " Definiciones "
    Private intColumnas As Integer
    Private intFilas As Integer
    Private intAnchoBoton As Integer
    Private intAltoBoton As Integer

    Private dttConceptos As DataTable
    ''' <summary>
    ''' Buttons in row-major order: the slot index is columns * row + column, so the last slot is
    ''' the bottom-right button, which is used for paging.
    ''' </summary>
    Private aBotones() As BotonMovimientoFondos
    ''' <summary>
    ''' Index of the table row shown in the first slot of the next page. MuestraBotones advances it
    ''' and resets it to zero once it passes the last row.
    ''' </summary>
    Private intPrimerConceptoDisplay As Integer
#End Region

#Region " Programación del Control "

#Region " Básico "
    ''' <summary>
    ''' These defaults apply only until Load, outside design mode, replaces the rows and columns
    ''' with the settings values.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        ' Inicializamos la barra vacía de 4 columnas y una fila
        Me.intColumnas = 4
        Me.intFilas = 1
        Me.intAnchoBoton = 70
        Me.intAltoBoton = 70
    End Sub
#End Region

#Region " Métodos Privados "
    Private Sub CargaDatos(ByVal Conceptos As DataTable)
        Me.dttConceptos = Conceptos
    End Sub

    Private Sub InicializaBotones()
        Dim r As Integer
        Dim c As Integer
        Dim btnNuevo As BotonMovimientoFondos

        ' Creamos la barra con las dimensiones especificadas
        Me.aBotones = New BotonMovimientoFondos(Me.intColumnas * Me.intFilas - 1) {}
        For r = 0 To Me.intFilas - 1
            For c = 0 To Me.intColumnas - 1
                btnNuevo = New BotonMovimientoFondos

                'Configura el aspecto del botón
                If Parametros.MovimientoDeFondos.Formulario.blnBarraUsarColores Then
                    With btnNuevo.LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If
                With btnNuevo.Appearance.TextOptions
                    .VAlignment = VertAlignment.Center
                    .Trimming = Trimming.EllipsisCharacter
                    .WordWrap = WordWrap.NoWrap
                End With

                'Posición
                btnNuevo.Left = 2 * c + c * Me.intAnchoBoton
                btnNuevo.Top = 2 * r + r * Me.intAltoBoton

                'Texto
                btnNuevo.Name = "btnArticulo" & (r * Me.intColumnas + c).ToString
                ' Placeholder text; MuestraBotones replaces it on every slot it shows.
                btnNuevo.Text = "btnArticulo" & (r * Me.intColumnas + c).ToString

                'Tamaño
                With btnNuevo
                    .Size = New Size(Me.intAnchoBoton, Me.intAltoBoton)
                    .Appearance.Font = Parametros.MovimientoDeFondos.Formulario.fntBarraFuente
                    ' Stays hidden until MuestraBotones assigns a concept to it.
                    .Visible = False
                    .TabStop = False
                End With

                'Evento
                AddHandler btnNuevo.Click, AddressOf btnMovimientoFondos

                'Lo metemos en el control
                Me.Controls.Add(btnNuevo)

                'Lo metemos en la estructura
                Me.aBotones(Me.intColumnas * r + c) = btnNuevo
            Next
        Next
    End Sub

    Private Sub MuestraBotones()
        Dim blnUltimoBoton As Boolean
        Dim r As Integer
        Dim c As Integer
        Dim intFilaStart As Integer
        Dim strConcepto As String
        Dim btnNuevo As BotonMovimientoFondos
        Dim intNumConcepto As Integer

        intFilaStart = 0

        ' Calculos:
        blnUltimoBoton = True

        ' Comprobamos si el número de conceptos a mostrar es superior al calculado
        ' para la página:
        intNumConcepto = 0
        ' c starts as the slot count minus one, which reserves the last slot for paging. If every
        ' concept fits in all the slots, paging is dropped and c covers all of them. With 4 slots,
        ' 4 concepts give c = 4 with no paging, and 10 concepts give c = 3 plus a paging button.
        c = Me.intFilas * Me.intColumnas - 1
        If c + 1 >= Me.dttConceptos.Rows.Count Then
            blnUltimoBoton = False
            c += 1
        End If

        ' Wraps to the first page once the previous advance went past the last row. With 10
        ' concepts and 3 per page, pages start at 0, 3, 6 and 9; the next start, 12, resets to 0.
        If Me.intPrimerConceptoDisplay > Me.dttConceptos.Rows.Count - 1 Then
            Me.intPrimerConceptoDisplay = 0
        End If

        ' Visualmente:

        ' Conceptos normales:
        For r = 0 To c - 1
            ' Slots beyond the last remaining row are hidden and their key is cleared, so they
            ' hold no key from an earlier page.
            If intFilaStart + Me.intPrimerConceptoDisplay <= Me.dttConceptos.Rows.Count - 1 Then
                btnNuevo = Me.aBotones(r)
                btnNuevo.Visible = True
                intNumConcepto = intFilaStart + Me.intPrimerConceptoDisplay
                With Me.dttConceptos
                    strConcepto = .Rows(intNumConcepto).Item("NumConcepto") _
                        & vbCrLf _
                        & .Rows(intNumConcepto).Item("Descripcion")
                End With
                btnNuevo.Text = strConcepto
                btnNuevo.PrimaryKey = dttConceptos.Rows(intNumConcepto).Item("NumConcepto")
                If Parametros.MovimientoDeFondos.Formulario.arlBarraListaColores.Count > 0 Then
                    ' Colours cycle by slot, not by concept: with 3 colours, slot 4 takes colour 1
                    ' on every page.
                    btnNuevo.Appearance.BackColor = CType(Parametros.MovimientoDeFondos.Formulario.arlBarraListaColores(r Mod Parametros.MovimientoDeFondos.Formulario.arlBarraListaColores.Count), System.Drawing.Color)
                End If
                btnNuevo.Appearance.Font = Parametros.MovimientoDeFondos.Formulario.fntBarraFuente

                intFilaStart += 1
            Else
                With Me.aBotones(r)
                    .Visible = False
                    .PrimaryKey = ""
                End With
            End If
        Next

        ' Advances by the number of concept slots even when some were left empty; the wrap check
        ' above handles the overshoot on the next call.
        Me.intPrimerConceptoDisplay += c

        ' Botón paginación:
        If blnUltimoBoton Then
            ' The paging slot lies outside the loop range 0 to c-1, so only this block sets it. It
            ' gets the plain control colour and the navigation font instead of the concept
            ' styling.
            With Me.aBotones(Me.intFilas * Me.intColumnas - 1)
                .Visible = True
                .Text = "u"
                .PrimaryKey = strBotonPaginaSiguiente
                .Appearance.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Control)
                .Appearance.Font = Parametros.General.Configuracion.fntFuenteNavegacion
            End With
        Else
            Me.intPrimerConceptoDisplay -= 1
        End If
    End Sub
#End Region

#Region " Métodos Públicos "
    Public Delegate Sub BarraMovimientoFondosEventHandler(ByVal sender As Object, ByVal e As BarraMovimientoFondosEventArgs)
#End Region

#Region " Eventos "
    Private Sub btnMovimientoFondos(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim btnActivo As BotonMovimientoFondos
        Dim e2 As BarraMovimientoFondosEventArgs
        Dim strKey As String

        btnActivo = CType(sender, BotonMovimientoFondos)
        strKey = btnActivo.PrimaryKey

        ' The paging button loads the next page in place; any other button raises Click with its
        ' concept key.
        If strKey = strBotonPaginaSiguiente Then
            MuestraBotones()
        Else
            e2 = New BarraMovimientoFondosEventArgs(btnActivo.PrimaryKey)
            RaiseEvent Click(btnActivo, e2)
        End If
    End Sub
#End Region

#End Region

#Region " Programación de la Uso "

#Region " Propiedades "
    ''' <summary>
    ''' Número de columnas de la barra.
    ''' </summary>
    Public ReadOnly Property Columnas() As Integer
        Get
            Return Me.intColumnas
        End Get
    End Property

    ''' <summary>
    ''' Número de filas de la barra.
    ''' </summary>
    Public ReadOnly Property Filas() As Integer
        Get
            Return Me.intFilas
        End Get
    End Property

    ''' <summary>
    ''' Anchura de los botones.
    ''' </summary>
    Public ReadOnly Property AnchoBoton() As Integer
        Get
            Return Me.intAnchoBoton
        End Get
    End Property

    ''' <summary>
    ''' Altura de los botones.
    ''' </summary>
    Public ReadOnly Property AltoBoton() As Integer
        Get
            Return Me.intAltoBoton
        End Get
    End Property
#End Region

#Region " Métodos Públicos "
    ''' <summary>
    ''' Carga los conceptos en la barra.
    ''' </summary>
    ''' <param name="Conceptos">La tabla maestra con los conceptos a mostrar.</param>
    Public Sub CargarBarra(ByVal Conceptos As DataTable)
        Me.CargaDatos(Conceptos)

        ' Carga la primera página:
        Me.intPrimerConceptoDisplay = 0
        Me.MuestraBotones()

    End Sub

    ''' <summary>
    ''' Recomputes the button size by calling the Resize handler, then moves and resizes the
    ''' existing buttons. Before Load has created the buttons, it only resizes the control.
    ''' </summary>
    Public Sub ActualizaLayout()
        Dim c As Integer
        Dim r As Integer
        Dim btnActual As BotonMovimientoFondos

        Me.BarraMovimientoFondos_Resize(Me, New System.EventArgs)

        If Not (Me.aBotones Is Nothing) Then
            For r = 0 To Me.intFilas - 1
                For c = 0 To Me.intColumnas - 1
                    btnActual = Me.aBotones(Me.intColumnas * r + c)
                    btnActual.Location = New Point(2 * c + c * Me.intAnchoBoton, 2 * r + r * Me.intAltoBoton)
                    btnActual.Size = New Size(Me.intAnchoBoton, Me.intAltoBoton)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Comprueba si el concepto indicado está cargado en la barra.
    ''' </summary>
    ''' <param name="NumConcepto">Es el número de concepto a comprobar si 
    ''' existe como botón dentro de la barra de botones.</param>
    Public Function Existe(ByVal NumConcepto As Integer) As Boolean
        Dim blnRet As Boolean
        Dim i As Integer

        blnRet = False
        ' Linear scan of the loaded table that stops at the first match. CargarBarra must have run
        ' first, because this reads the stored table.
        For i = 0 To Me.dttConceptos.Rows.Count - 1
            ' Item returns Object, so Visual Basic compares it with the integer at run time.
            If NumConcepto = Me.dttConceptos.Rows(i).Item("NumConcepto") Then
                blnRet = True
                Exit For
            End If
        Next i

        Existe = blnRet
    End Function
#End Region

#Region " Eventos "
    Private Sub BarraMovimientoFondos_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' In the designer this step is skipped, so the settings are not read and no buttons are
        ' created.
        If Not Me.DesignMode Then
            ' Cargamos el layout de la barra:
            Me.intColumnas = Parametros.MovimientoDeFondos.Formulario.intBarraColumnas
            Me.intFilas = Parametros.MovimientoDeFondos.Formulario.intBarraFilas
            Me.InicializaBotones()
        End If
    End Sub

    Private Sub BarraMovimientoFondos_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Configuramos el tamaño de la barra basándonos en las dimensiones del control:
        If Me.Columnas > 0 Then
            ' Recalculamos el ancho del botón:
            If Not Me.DesignMode Then

                ' Outside the designer, rows and columns are re-read from the settings on every
                ' resize, which keeps the size calculation tied to the configured layout.
                Me.intColumnas = Parametros.MovimientoDeFondos.Formulario.intBarraColumnas
                Me.intFilas = Parametros.MovimientoDeFondos.Formulario.intBarraFilas
            End If

            ' The width is shared among the columns after removing the 2-pixel gaps: a width of
            ' 300 with 4 columns gives (300 - 6) \ 4 = 73.
            Me.intAnchoBoton = (Me.Width - 2 * (Me.Columnas - 1)) \ Me.Columnas

            If Not Me.DesignMode Then
                ' Buttons are square unless the configured maximum height is smaller. The control
                ' height below then fits every row with 2-pixel gaps; for example, 2 rows of 73
                ' give 148.
                Me.intAltoBoton = Me.intAnchoBoton
                Me.intAltoBoton = Math.Min(Parametros.MovimientoDeFondos.Formulario.intMaxAltoBoton, Me.intAltoBoton)
            Else
                Me.intAltoBoton = Me.intAnchoBoton
                Me.intAltoBoton = Me.intAltoBoton
            End If

            Me.Height = Me.intAltoBoton * Me.Filas + 2 * (Me.Filas - 1)

        End If
    End Sub
#End Region

#End Region

End Class 'BarraMovimientoFondos

#Region "Eventos"
''' <summary>
''' Carries the key of the pressed concept button to whoever handles BarraMovimientoFondos.Click.
''' </summary>
Public Class BarraMovimientoFondosEventArgs
    Inherits EventArgs

    Private strPrimaryKey As String

    Public Sub New(ByVal PrimaryKey As String)
        strPrimaryKey = PrimaryKey
    End Sub

    Public ReadOnly Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
    End Property

End Class 'BarraMovimientoFondosEventArgs
#End Region
