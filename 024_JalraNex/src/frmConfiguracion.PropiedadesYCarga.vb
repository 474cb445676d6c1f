' Partial class of a configuration form: it holds six settings properties that the caller fills,
' then on load it translates and labels the form and configures two grids before loading data.
' Because Load builds the window title from Seccion, Seccion must be set before the form is shown.
' Keystrokes reaching the form go through ProcesaTecla, and its Boolean result decides whether
' each key is marked handled. CargarDatos runs last, only after both grids are styled.
Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Plain pass-through to sSeccion with no validation; Load appends it to the translated title.
    ''' </summary>
    Property Seccion() As String
        Get
            Return sSeccion
        End Get
        Set(ByVal value As String)
            sSeccion = value
        End Set
    End Property

    ''' <summary>
    ''' Like the properties below, this only stores and returns the value; nothing in this file
    ''' reads it.
    ''' </summary>
    Property Impresora() As String
        Get
            Return sImpresora
        End Get
        Set(ByVal value As String)
            sImpresora = value
        End Set
    End Property

    Property Caja() As Integer
        Get
            Return iCaja
        End Get
        Set(ByVal value As Integer)
            iCaja = value
        End Set
    End Property

    Property Tienda() As Integer
        Get
            Return iTienda
        End Get
        Set(ByVal value As Integer)
            iTienda = value
        End Set
    End Property

    Property Periferico() As Integer
        Get
            Return iPeriferico
        End Get
        Set(ByVal value As Integer)
            iPeriferico = value
        End Set
    End Property

    Property Plantilla() As String
        Get
            Return sPlantilla
        End Get
        Set(ByVal value As String)
            sPlantilla = value
        End Set
    End Property

    ''' <summary>
    ''' A True result from ProcesaTecla sets Handled, so the form's default key processing for that
    ''' key stops.
    ''' </summary>
    Private Sub frmConfiguracion_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)

    End Sub

    Private Sub frmConfiguracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Title is the translated "pnbConfiguracion" text, a space, then Seccion; if Seccion is
        ' Nothing, the title ends with the space.
        Me.Text = CadenaTraducida("Generico", "pnbConfiguracion") + " " + Seccion
        ' Button captions show only key names (F12, Esc, F2–F10); the translated meanings go into
        ' tooltips below.
        pnbAceptar.Text = "F12"
        pnbSalir.Text = "Esc"
        pnbSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
        pnbAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")
        btColores.ImageButton = resImagenes.GetResource("TPVTareas.StocksExistencias.png")
        BtFuenteColores.ImageButton = resImagenes.GetResource("General.ColorFuente.png")
        BtFuentes.ImageButton = resImagenes.GetResource("32x32-General.Descripcion.png")
        BtImpresora1.ImageButton = resImagenes.GetResource("General.Impresora1.png")
        BtImpresora2.ImageButton = resImagenes.GetResource("General.Impresora2.png")
        BtImpresora3.ImageButton = resImagenes.GetResource("General.Impresora3.png")
        BtEliminar.ImageButton = resImagenes.GetResource("General.Borrar.png")
        BtArticulos.ImageButton = resImagenes.GetResource("Carrito.png")
        btImportar.ImageButton = resImagenes.GetResource("32x32-General.Traspasar.png")
        btColores.Text = "F3"
        BtFuentes.Text = "F4"
        BtImpresora1.Text = "F5"
        BtImpresora2.Text = "F8"
        BtImpresora3.Text = "F9"
        BtEliminar.Text = "F6"
        BtFuenteColores.Text = "F2"
        BtArticulos.Text = "F7"
        btImportar.Text = "F10"

        btColores.ToolTip = CadenaTraducida("Generico", "Color")
        BtFuentes.ToolTip = CadenaTraducida("Generico", "Fuente")
        BtImpresora1.ToolTip = CadenaTraducida("Generico", "Impresora") & " 1"
        BtImpresora2.ToolTip = CadenaTraducida("Generico", "Impresora") & " 2"
        BtImpresora3.ToolTip = CadenaTraducida("Generico", "Impresora") & " 3"
        BtEliminar.ToolTip = CadenaTraducida("Generico", "pnbBorrar")
        ' Joins two translated words with a space, reusing the Color and Fuente strings from the
        ' other buttons.
        BtFuenteColores.ToolTip = CadenaTraducida("Generico", "Color") & " " & CadenaTraducida("Generico", "Fuente")
        BtArticulos.ToolTip = CadenaTraducida("Generico", "CodigoDeArticulo")
        btImportar.ToolTip = CadenaTraducida("Generico", "Importar")
        Articulos.Text = CadenaTraducida("Generico", "CodigoDeArticulos")
        Familias.Text = CadenaTraducida("Generico", "Familias")

        ' Tahoma 9pt bold, charset 0, parsed with invariant culture so the current locale cannot
        ' affect it.
        Dim fuen As New System.Drawing.Font("Tahoma", 9, FontStyle.Bold, GraphicsUnit.Point, Byte.Parse("0", System.Globalization.NumberFormatInfo.InvariantInfo))

        ' Each grid gets its own bold Font built from fuen; visual styles are turned off so this
        ' header font takes effect.
        DGV.ColumnHeadersDefaultCellStyle.Font = New Font(fuen, FontStyle.Bold)
        DGV.EnableHeadersVisualStyles = False
        DGV.AllowUserToOrderColumns = False
        DGV.MultiSelect = True

        DGVF.ColumnHeadersDefaultCellStyle.Font = New Font(fuen, FontStyle.Bold)
        DGVF.EnableHeadersVisualStyles = False
        DGVF.AllowUserToOrderColumns = False
        DGVF.MultiSelect = True

        ' Called after both grids are configured, so loaded rows appear with these settings.
        Call CargarDatos()

    End Sub

End Class
