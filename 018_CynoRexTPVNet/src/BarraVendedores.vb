#Region " // IMPORTS "

Imports System.IO
Imports System.Data
Imports System.Collections.Generic

#End Region

#Region " // TELVIZA NAMESPACE "

#End Region

#Region " // CLASS BarraVendedores "

Public Class BarraVendedores : Inherits DevExpress.XtraEditors.XtraUserControl

#Region "  // DECLARACIONES"

    ''' <summary>
    ''' Key stored on the next-page button. btnVendedor pages on this value instead of raising
    ''' Click.
    ''' </summary>
    Private Const strBotonPaginaSiguiente As String = "~>>~"

    Public Delegate Sub BarraVendedoresEventHandler(ByVal sender As Object, ByVal e As BarraVendedoresEventArgs)

    Public Event Click As BarraVendedoresEventHandler


    Private intColumnas As Int32
    Private intFilas As Int32
    Private intAnchoBoton As Int32
    Private intAltoBoton As Int32
    Private dttVendedores As DataTable
    Private aBotones() As BotonVendedor

    Private intPrimerVendedorDisplay As Int32 = 0

    Private oImagenGenerica As Image
    Private oImagenCarrito As Image
    Private lstFotos As New List(Of Image)

#End Region

#Region "  // CONSTRUCTOR DE LA CLASE"

    Public Sub New()

        InitializeComponent()

        ' Valores por defecto.
        Me.intColumnas = 4
        Me.intFilas = 1
        Me.intAnchoBoton = 70
        Me.intAltoBoton = 70

    End Sub

#End Region

#Region "  // PROPIEDADES "

    ''' <summary>
    ''' Devuelve el número de columnas del TileBar.
    ''' </summary>
    Public ReadOnly Property Columnas() As Int32
        Get
            Return Me.intColumnas
        End Get
    End Property

    ''' <summary>
    ''' Devuelve el número de filas del TileBar.
    ''' </summary>
    Public ReadOnly Property Filas() As Int32
        Get
            Return Me.intFilas
        End Get
    End Property

    Public ReadOnly Property AnchoBoton() As Int32
        Get
            Return Me.intAnchoBoton
        End Get
    End Property

    Public ReadOnly Property AltoBoton() As Int32
        Get
            Return Me.intAltoBoton
        End Get
    End Property
#End Region

#Region "  // METODOS PÚBLICOS "

    Public Sub Reinicializar()

        Me.intColumnas = Parametros.Vendedores.Formulario.intBarraColumnas
        Me.intFilas = Parametros.Vendedores.Formulario.intBarraFilas

        ' The loop casts every child to BotonVendedor, so only buttons may be added to this
        ' control.
        Dim boton As BotonVendedor
        For Each boton In Me.Controls
            RemoveHandler boton.Click, AddressOf btnVendedor
            RemoveHandler boton.MouseDown, AddressOf ClickDerechoEnBoton
        Next

        ' Borramos cada control de la barra
        Dim encontrado As Boolean = True
        Dim i As Int32

        While (encontrado)

            encontrado = False

            ' Walks backwards so RemoveAt does not shift the indexes still to be visited. The
            ' outer loop repeats until a pass removes nothing.
            For i = Me.Controls.Count - 1 To 0 Step -1
                ' Matches by full type name, upper-cased. Renaming the class or namespace
                ' would leave the old buttons in place.
                If Me.Controls(i).GetType.ToString.ToUpper = "CYNOREX.TPV.NET.BOTONVENDEDOR" Then
                    encontrado = True
                    Dim ctlBoton As Control = Me.Controls(i)
                    Me.Controls.RemoveAt(i)
                    ctlBoton.Dispose()
                End If
            Next
        End While

        ' Iniciamos de nuevo todos los botones
        InicializaBotones()

        ' Cargamos los nuevos datos
        CargaDatos()

        ' Cantidad a desplazar
        intPrimerVendedorDisplay = 0

        ' Actualizamos layout
        ActualizaLayout()

        ' Repintamos botones
        MuestraBotones()

    End Sub

    ''' <summary>
    ''' Reloads the data and repaints from the first page while keeping the existing buttons.
    ''' Reinicializar is needed when rows or columns change.
    ''' </summary>
    Public Sub CargarBarra()

        ' Cargamos los nuevos datos
        CargaDatos()

        ' Cantidad a desplazar
        intPrimerVendedorDisplay = 0

        ' Repintamos botones
        MuestraBotones()

    End Sub

    ''' <summary>
    ''' Permite actualizar el Layout del formulario ante cambios de tamaño en el mismo, etc.
    ''' </summary>
    Public Sub ActualizaLayout()

        ' Forzamos un resize de los botones de la TileBar.
        Dim oEAResize As New System.EventArgs()
        ' Recomputes button sizes first, so the positions below use the current width.
        Me.BarraVendedores_Resize(Me, oEAResize)

        ' Redimensionamos únicamente si se han generado los botones.
        If Not Me.aBotones Is Nothing Then

            ' Desplazamos todos los botones de su posición anterior
            Dim intFila As Int32
            Dim intColumna As Int32
            Dim boton As BotonVendedor
            For intFila = 0 To Me.intFilas - 1

                For intColumna = 0 To Me.intColumnas - 1

                    ' aBotones must hold exactly Columnas*Filas buttons. If the parameters
                    ' change, Reinicializar has to rebuild the array first.
                    boton = Me.aBotones(Me.intColumnas * intFila + intColumna)
                    ' Buttons are spaced 2 px apart. Example: with width 72, column 2 starts
                    ' at x = 2*2 + 2*72 = 148.
                    boton.Location = New Point(2 * intColumna + (intColumna * intAnchoBoton), 2 * intFila + (intFila * intAltoBoton))
                    boton.Size = New Size(intAnchoBoton, intAltoBoton)

                Next intColumna

            Next intFila

        End If

    End Sub

    Public Sub PosicionaControles()

        Dim oEAResize As New System.EventArgs()

        If Parametros.PantallaPrincipal.Vendedores.blnVertical Then

            intAnchoBoton = Parametros.Vendedores.Formulario.intBarraMaxAltoBoton
            ' Vertical bar: the width is fixed and the height is split among rows, with 2 px
            ' per row removed. Example: height 150 with 2 rows gives Int(146/2) = 73.
            intAltoBoton = Int((Me.Height - (Me.intFilas * 2)) / Me.intFilas)

        Else

            ' Horizontal bar: 2 px per column is removed. Example: width 296 with 4 columns
            ' gives Int(288/4) = 72.
            intAnchoBoton = Int((Me.Width - (Me.intColumnas * 2)) / Me.intColumnas)
            intAltoBoton = Parametros.Vendedores.Formulario.intBarraMaxAltoBoton

        End If

        ' Redimensionamos únicamente si se han generado los botones.
        If Not Me.aBotones Is Nothing Then

            ' Desplazamos todos los botones de su posición anterior
            Dim intFila As Int32
            Dim intColumna As Int32
            Dim boton As BotonVendedor
            For intFila = 0 To Me.intFilas - 1

                For intColumna = 0 To Me.intColumnas - 1

                    boton = Me.aBotones(Me.intColumnas * intFila + intColumna)
                    boton.Location = New Point(2 * intColumna + (intColumna * intAnchoBoton), 2 * intFila + (intFila * intAltoBoton))
                    boton.Size = New Size(intAnchoBoton, intAltoBoton)

                Next intColumna

            Next intFila

        End If

    End Sub
    ''' <summary>
    ''' Busca el vendedor, Y DEVUELVE UN 0 EN iCodigoVendedor SI NO LO ENCUENTRA
    ''' </summary>
    Public Function Existe(ByVal sValorABuscar As String, ByRef iCodigoVendedor As Int32) As Boolean

        Existe = False
        iCodigoVendedor = 0

        Dim dttVen As DataTable
        Dim blnOk As Boolean
        Dim sSQL As String

        ' Buscamos por la clave si esta opcion esta activada
        If Parametros.General.Configuracion.blnPedirVendedorContraseña Then

            ' In password mode the entered value is first matched as a password. Quotes are
            ' doubled so it stays inside the SQL literal.
            sSQL = "SELECT Vendedor FROM Vendedores WHERE Clave='{0}' AND " & Aplicacion.VendedoresWHERE
            sSQL = String.Format(sSQL, Replace(sValorABuscar, "'", "''"))

            dttVen = VGSQL.ExecuteSQL2DT(sSQL, False, True)

            If dttVen.Rows.Count > 0 Then

                ' Only the first matching row is used if several sellers share a password.
                iCodigoVendedor = dttVen.Rows(0).Item("Vendedor")
                Existe = True

            Else

                ' Si no es numérico, no hacemos nada más
                If Not IsNumeric(sValorABuscar) Then
                    Existe = False
                    Exit Function
                End If

                ' Buscamos por el numero de vendedor, pero en los que no tienen clave. Si se activa la opcion PedirVendedorContraseña, 
                ' todos los vendedores introducidos deben tener contraseña
                sSQL = "SELECT Vendedor FROM Vendedores WHERE Vendedor={0} AND (Clave='' OR Clave is null) AND " & Aplicacion.VendedoresWHERE
                sSQL = String.Format(sSQL, sValorABuscar)

                dttVen = VGSQL.ExecuteSQL2DT(sSQL, False, True)

                If dttVen.Rows.Count > 0 Then

                    iCodigoVendedor = dttVen.Rows(0).Item("Vendedor")
                    Existe = True

                Else

                    Existe = False

                End If

            End If

            ' Buscamos por numero de vendedor
        Else

            ' Si no es numérico, no lo buscamos
            If Not IsNumeric(sValorABuscar) Then
                Existe = False
                Exit Function
            End If

            sSQL = "SELECT Vendedor FROM Vendedores WHERE Vendedor={0} AND " & Aplicacion.VendedoresWHERE

            Try
                ' IsNumeric also accepts values that CInt rounds or cannot convert. "1.6"
                ' looks up seller 2, and a value outside Int32 throws.
                sSQL = String.Format(sSQL, CInt(sValorABuscar))
            Catch ex As Exception
                ' On a failed conversion this returns False, and iCodigoVendedor stays 0.
                Return blnOk
            End Try

            dttVen = VGSQL.ExecuteSQL2DT(sSQL, False, True)

            If dttVen.Rows.Count > 0 Then

                iCodigoVendedor = dttVen.Rows(0).Item("Vendedor")
                Existe = True

            Else

                Existe = False

            End If

        End If

    End Function

#End Region

#Region "  // METODOS PRIVADOS "


    Private Sub CargaDatos()

        dttVendedores = Aplicacion.dttVendedores

    End Sub

    Private Sub InicializaBotones()

        ' Instanciamos un array de botones con la cantidad máxima de botones
        ReDim aBotones(Me.intColumnas * Me.intFilas - 1)

        Dim intFila As Int32
        Dim intColumna As Int32
        Dim botonMesa As BotonVendedor

        ' Le aplicamos la apariencia en función de la configuración
        For intFila = 0 To Me.intFilas - 1
            For intColumna = 0 To Me.intColumnas - 1

                ' Instanciamos el botón
                botonMesa = New BotonVendedor()

                ' Apariencia
                If Parametros.Vendedores.Formulario.blnBarraUsarColores Then
                    With botonMesa.LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If

                With botonMesa.Appearance.Options
                    .UseBackColor = True
                    .UseImage = False
                    .UseTextOptions = True
                    .UseFont = True
                End With

                If Parametros.Vendedores.Formulario.blnBarraMostrarFoto Then
                    botonMesa.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
                    botonMesa.ImageAutoScale = True
                    botonMesa.ImageDrawBorder = False

                    ' Pintamos la imagen, y la texto debajo
                    botonMesa.ImagePadding = 5
                    With botonMesa.Appearance.TextOptions
                        .Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
                        .WordWrap = DevExpress.Utils.WordWrap.Wrap
                    End With
                Else

                    botonMesa.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
                    With botonMesa.Appearance.TextOptions
                        .Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
                        .WordWrap = DevExpress.Utils.WordWrap.NoWrap
                    End With

                End If

                ' Posicionamiento
                botonMesa.Left = (intColumna * 2) + (intColumna * Me.intAnchoBoton)
                botonMesa.Top = (intFila * 2) + (intFila * Me.intAltoBoton)

                ' Añadimos el nombre por el que identificaremos al botón
                botonMesa.Name = "btnVendedor" & intFila * Me.intColumnas + intColumna
                botonMesa.Text = "btnVendedor" & intFila * Me.intColumnas + intColumna
                botonMesa.Size = New Size(intAnchoBoton, intAltoBoton)

                ' Propiedades
                botonMesa.Appearance.Font = Parametros.Vendedores.Formulario.fntBarraFuente

                ' Buttons stay hidden until MuestraBotones gives them a seller.
                botonMesa.Visible = False
                botonMesa.TabStop = False

                ' Vinculamos el método a su evento Click.
                AddHandler botonMesa.Click, AddressOf btnVendedor
                ' Vinculamos el método a su evento MouseDown.
                AddHandler botonMesa.MouseDown, AddressOf ClickDerechoEnBoton

                ' Lo añadimos al formulario
                Me.Controls.Add(botonMesa)

                ' Lo almacenamos en el array botones
                Me.aBotones(Me.intColumnas * intFila + intColumna) = botonMesa

            Next intColumna
        Next intFila

    End Sub

    Private Sub MuestraBotones()

        Dim blnQuedanVendedores As Boolean = True

        Dim colorSinDefinir As Color

        Dim bImagen() As Byte
        Dim ms As MemoryStream
        Dim ex As Exception
        Dim intAux As Int32 = 0
        Dim dttTmp As DataTable

        Dim sSQL As String

        Dim lstFotosAnteriores As List(Of Image) = Me.lstFotos
        Me.lstFotos = New List(Of Image)

        Dim i As Int32
        Dim x As Int32 = 0
        Dim y As Int32 = 0
        i = 0
        x = 0
        y = 0

        ' Establecemos el primer e intento último indice del array a mostrar
        i = Me.intFilas * Me.intColumnas - 1

        ' Caben todos los vendedores
        If i + 1 >= Me.dttVendedores.Rows.Count Then

            blnQuedanVendedores = False

            ' Se acabó
            i = i + 1

        End If


        ' Wraps back to the first page once the offset passes the last row. This is what makes
        ' the next-page arrow cycle forever.
        If intPrimerVendedorDisplay > dttVendedores.Rows.Count - 1 Then intPrimerVendedorDisplay = 0

        ' Leemos todos los vendedores
        For x = 0 To i - 1

            If intAux + intPrimerVendedorDisplay <= Me.dttVendedores.Rows.Count - 1 Then

                ' Identificarlo por el código del vendedor le va a venir muy bien cuando tenga acceso a la base de datos.
                With Me.aBotones(x)

                    y = intAux + intPrimerVendedorDisplay

                    .PrimaryKey = dttVendedores.Rows(y).Item("Vendedor")

                    If Parametros.Vendedores.Formulario.blnOcultarSupervisores Then
                        .Visible = dttVendedores.Rows(y).Item("TipoTrabajador") <> "S"
                    Else
                        .Visible = True
                    End If

                    If Parametros.Vendedores.Formulario.blnBarraUsarColores AndAlso _
                            dttVendedores.Rows(y).Item("NumColor") IsNot DBNull.Value AndAlso IsNumeric(dttVendedores.Rows(y).Item("NumColor")) Then
                        ' si está parametrizado el numero de COLOR en la propia tabla de vendedores (para usarlo, hay que marcar "usar colores")
                        ' si viene de trabajadores viene parametrizado
                        Aplicacion.dttVendedores.Rows(y).Item("Color") = ColorTranslator.FromWin32(dttVendedores.Rows(y).Item("NumColor"))
                    ElseIf Parametros.Vendedores.Formulario.blnBarraUsarColores AndAlso Parametros.Vendedores.Formulario.arlBarraListaColores.Count > 0 Then
                        'si tenemos que ponerlos por orden del listado de la pantalla de parametrización
                        Aplicacion.dttVendedores.Rows(y).Item("Color") = Parametros.Vendedores.Formulario.arlBarraListaColores(y Mod Parametros.Vendedores.Formulario.arlBarraListaColores.Count)
                    ElseIf Parametros.SeleccionMesa.Formulario.blnBarraUsarColores AndAlso Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count > 0 Then
                        ' ponemos los colores de selección de vendedores
                        Aplicacion.dttVendedores.Rows(y).Item("Color") = Parametros.SeleccionMesa.Formulario.arlBarraListaColores(y Mod Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count)
                    End If

                    If Aplicacion.dttVendedores.Rows(y).Item("Color") IsNot DBNull.Value Then
                        .Appearance.BackColor = Aplicacion.dttVendedores.Rows(y).Item("Color")
                    ElseIf Parametros.Vendedores.Formulario.arlBarraListaColores.Count > 0 Then
                        .Appearance.BackColor = Parametros.Vendedores.Formulario.arlBarraListaColores(y Mod Parametros.Vendedores.Formulario.arlBarraListaColores.Count)
                    End If

                    'No se porqué, pero para que autoescale la imagen, y se adapte el tamaño, hay que redefinir antes el tamaño de los botones, y ponerle antes la imagen
                    .ImageAutoScale = False

                    If Parametros.Vendedores.Formulario.blnBarraMostrarFoto Then

                        If Not dttVendedores.Rows(y).IsNull("Imagen") Then

                            ' Si tiene imagen, cargamos la foto y se la mostramos 
                            bImagen = dttVendedores.Rows(y).Item("Imagen")
                            ms = New MemoryStream(bImagen)

                            ' Modificamos esto para que no falle si el binario está corrupto, o el campo tiene cualquier cosa en la imagen
                            Try
                                ' An empty byte array is treated like a missing photo.
                                If ms.Length > 0 Then

                                    Dim oBitmap As Bitmap = New Bitmap(ms)
                                    Me.lstFotos.Add(oBitmap)
                                    .ImageButton = oBitmap

                                    If Parametros.Vendedores.Formulario.blnVerNombreConFoto Then
                                        .Text = dttVendedores.Rows(y).Item("Vendedor") & "-" & dttVendedores.Rows(y).Item("Nombre")
                                    Else
                                        .Text = ""
                                    End If

                                    If Parametros.Vendedores.Formulario.blnVerNombreConFoto Then
                                        .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
                                    End If

                                Else

                                    .ImageButton = Me.oImagenGenerica

                                    .Text = dttVendedores.Rows(y).Item("Vendedor") & "-" & dttVendedores.Rows(y).Item("Nombre")
                                    .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom

                                End If
                            Catch ex
                                .ImageButton = Me.oImagenGenerica

                                .Text = dttVendedores.Rows(y).Item("Vendedor") & "-" & dttVendedores.Rows(y).Item("Nombre")
                                .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
                            End Try

                        Else

                            .ImageButton = Me.oImagenGenerica

                            .Text = dttVendedores.Rows(y).Item("Vendedor") & "-" & dttVendedores.Rows(y).Item("Nombre")
                            .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom

                        End If
                    Else

                        .ImageButton = Me.oImagenGenerica

                        .Text = dttVendedores.Rows(y).Item("Vendedor") & "-" & dttVendedores.Rows(y).Item("Nombre")
                        .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom

                    End If

                    .Appearance.Font = Parametros.Vendedores.Formulario.fntBarraFuente

                    ' De momento, sólo cuando está activada la carga de ventas puntuales en reposo en el TPV
                    If Parametros.Vendedores.Formulario.blnVincularVentaUnica Then

                        Dim sWhere As String

                        If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                            sWhere = "CodigoDeVendedor={0} AND NumeroDeTienda={1} AND SeccionId='{2}'"
                            sWhere = String.Format(sWhere, .PrimaryKey, Aplicacion.intNumeroDeTienda, Aplicacion.Seccion)
                        Else
                            sWhere = "CodigoDeVendedor={0} AND NumeroDeTienda={1} AND SeccionId='{2}' AND NumeroDeCaja={3}"
                            sWhere = String.Format(sWhere, .PrimaryKey, Aplicacion.intNumeroDeTienda, Aplicacion.Seccion, Aplicacion.intNumeroDeCaja)
                        End If

                        sSQL = "SELECT * FROM TPVVentasEnReposoLin WHERE " & sWhere & " ORDER BY Contador"
                        dttTmp = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                        ' Any parked-sale line for this seller replaces the photo with the
                        ' cart image. Lines are matched by shop and section, and also by till
                        ' unless sales of all tills are shown.
                        If dttTmp.Rows.Count > 0 Then
                            .ImageButton = Me.oImagenCarrito
                        End If

                    End If

                End With

                ' Counts rows consumed, including hidden supervisors, so a hidden supervisor
                ' still takes up its slot on the page.
                intAux = intAux + 1

            Else

                ' Ponemos el botón invisible
                With Me.aBotones(x)

                    .Visible = False
                    ' An empty key keeps a hidden button from still carrying a seller from an
                    ' earlier page.
                    .PrimaryKey = ""
                    .ImageButton = Nothing
                    .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center

                End With

            End If

        Next

        ' Establecemos los vendedores que se han mostrado
        Me.intPrimerVendedorDisplay = Me.intPrimerVendedorDisplay + i

        ' Si quedan más vendedores, ponemos en el último botón el botón de siguiente
        If blnQuedanVendedores Then

            ' The arrow always takes the last slot, which the loop above left empty when
            ' paging.
            With Me.aBotones(Me.intFilas * Me.intColumnas - 1)

                .Visible = True
                .Text = ""
                ' The sentinel cannot collide with a seller, because seller codes are numeric.
                .PrimaryKey = BarraVendedores.strBotonPaginaSiguiente
                .Appearance.BackColor = Color.Transparent
                .ImageButton = Aplicacion.resImagenes.GetResource("FlechaSiguiente")
                .ImageAutoScale = False

            End With

        Else

            ' When everything fits no arrow is placed, so this method is not reached again
            ' through a click. The shown callers always reset the offset to 0 before calling
            ' it.
            Me.intPrimerVendedorDisplay = Me.intPrimerVendedorDisplay - 1

        End If

        For Each oFotoAnterior As Image In lstFotosAnteriores
            oFotoAnterior.Dispose()
        Next


    End Sub

#End Region

#Region "  // EVENTOS "

    Private Sub btnVendedor(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim boton As BotonVendedor = DirectCast(sender, BotonVendedor)

        ' Según el botón, elegimos qué hacer
        Select Case boton.PrimaryKey

            Case BarraVendedores.strBotonPaginaSiguiente

                MuestraBotones()

            Case Else

                ' The colour sent is the button's current background, so it matches the tile
                ' on screen.
                Dim Barra As New BarraVendedoresEventArgs(boton.PrimaryKey, boton.Appearance.BackColor)
                RaiseEvent Click(boton, Barra)


        End Select

    End Sub


    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' In design mode a right-click acts as a click, including on the next-page arrow.
        If Aplicacion.bEstadoModoDiseño AndAlso e.Button = MouseButtons.Right Then
            btnVendedor(sender, Nothing)

        End If
    End Sub


    Private Sub BarraVendedores_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Cargamos los valores por defecto, y la configuración guardada en la base de datos
        If Not Me.DesignMode Then

            Me.intColumnas = Parametros.Vendedores.Formulario.intBarraColumnas
            Me.intFilas = Parametros.Vendedores.Formulario.intBarraFilas

            If Parametros.General.Configuracion.strSector = "RES" Then
                Me.oImagenGenerica = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoCamarero.png")
            Else
                Me.oImagenGenerica = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoVendedores.png")
            End If
            Me.oImagenCarrito = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoArticulos.png")


            ' Inicializamos los botones a la cantidad cargada
            Me.InicializaBotones()
        End If

        ' Buttons are created before the data is loaded and painted, because MuestraBotones
        ' indexes aBotones.
        If Not Me.DesignMode Then

            ' Cargamos datos
            Me.CargaDatos()

            ' Cantidad a desplazar
            Me.intPrimerVendedorDisplay = 0

            ' Actualizamos layout
            Me.ActualizaLayout()

            ' Pintamos primera página
            Me.MuestraBotones()

        End If

    End Sub

    Private Sub BarraVendedores_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Sizes are only recomputed while this flag is False.
        If Parametros.PantallaPrincipal.Vendedores.blnBarraVisible = True Then Exit Sub

        ' Guards the integer division against zero columns.
        If Me.Columnas > 0 Then

            ' At design time the parameters are not read, so the constructor defaults stay in
            ' use.
            If Not Me.DesignMode Then
                intColumnas = Parametros.Vendedores.Formulario.intBarraColumnas
                intFilas = Parametros.Vendedores.Formulario.intBarraFilas
            End If

            ' Only the gaps between columns are removed here. Example: width 296 with 4
            ' columns gives (296-6)\4 = 72.
            intAnchoBoton = (Me.Width - ((Me.Columnas - 1) * 2)) \ Me.Columnas

            If Not Me.DesignMode Then
                intAltoBoton = intAnchoBoton
                ' At run time the height always comes from the configured maximum, whatever
                ' the width is.
                intAltoBoton = Parametros.Vendedores.Formulario.intBarraMaxAltoBoton
            Else
                intAltoBoton = intAnchoBoton
            End If

        End If

    End Sub

#End Region

End Class

#End Region

#Region " // CLASE EventArgs PARA ENVIAR UN OBJETO EN LA PROPIEDAD "

''' <summary>
''' Immutable arguments for Click. They carry the chosen seller's key and its tile colour.
''' </summary>
Public Class BarraVendedoresEventArgs : Inherits EventArgs

    Private strPrimaryKey As String
    Private cColor As Color

    Public Sub New(ByVal PrimaryKey As String, ByVal ColorFondo As Color)

        strPrimaryKey = PrimaryKey
        cColor = ColorFondo


    End Sub

    Public ReadOnly Property PrimaryKey() As String

        Get
            Return strPrimaryKey
        End Get

    End Property

    Public ReadOnly Property ColorFondo() As Color

        Get
            Return cColor
        End Get

    End Property

End Class

#End Region

#Region " // TELVIZA NAMESPACE "


#End Region
