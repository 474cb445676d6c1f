''' <summary>
''' Collects either a single number or a piece of text from the user in a modal dialog, with an
''' optional print position. The caller sets the properties before showing the form: caption, label,
''' text or numeric mode, masking, initial value and whether to show the position. The Load handler
''' copies them into the controls once. The buttons, the configured keys and Enter all go through
''' ProcesaTecla, which closes the form by setting DialogResult. After OK, the caller reads Valor or
''' sValor, depending on the mode, together with Posicion.
''' </summary>
Public Class frmIntroducirNumero

    Private iValor As Integer
    Private iPosicion As Integer
    Private sEtiqueta As String
    Private sTextoForm As String
    Private blnEsTexto As Boolean
    Private strValor As String
    ''' <summary>
    ''' Masking only takes effect in text mode; PreparaLayout ignores this flag for numeric input.
    ''' </summary>
    Private blnEncriptado As Boolean = False
    Private blnMostrarPosicion As Boolean = False

    ' Propiedades para acceder a los valores externos
    Public Property Valor() As Integer
        Get
            Return iValor
        End Get
        Set(ByVal value As Integer)
            iValor = value
        End Set
    End Property

    Public Property Posicion() As Integer
        Get
            Return iPosicion
        End Get
        Set(ByVal value As Integer)
            iPosicion = value
        End Set
    End Property

    Public Property TextoEtiqueta() As String
        Get
            Return sEtiqueta
        End Get
        Set(ByVal value As String)
            sEtiqueta = value
        End Set
    End Property

    Public Property TextoForm() As String
        Get
            Return sTextoForm
        End Get
        Set(ByVal Value As String)
            sTextoForm = Value
        End Set
    End Property

    Public Property EsTexto() As Boolean
        Get
            Return blnEsTexto
        End Get
        Set(ByVal Value As Boolean)
            blnEsTexto = Value
        End Set
    End Property

    Public Property sValor() As String
        Get
            Return strValor
        End Get
        Set(ByVal Value As String)
            strValor = Value
        End Set
    End Property

    Public Property Encriptado() As Boolean
        Get
            Return blnEncriptado
        End Get
        Set(ByVal Value As Boolean)
            blnEncriptado = Value
        End Set
    End Property

    Public Property MostrarPosicion() As Boolean
        Get
            Return blnMostrarPosicion
        End Get
        Set(ByVal Value As Boolean)
            blnMostrarPosicion = Value
        End Set
    End Property

    Private Sub frmIntroducirNumero_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreparaLayout()
    End Sub

    ''' <summary>
    ''' Runs once during Load, so the properties must be set beforehand; changing them later does
    ''' not update the controls. Numeric mode restricts the editor to digits and shows Valor, while
    ''' text mode allows any character and shows sValor.
    ''' </summary>
    Private Sub PreparaLayout()
        With Me
            .txNumero.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .Text = TextoForm
            .BtSalir.Text = Parametros.Navegacion.strSalir
            .BtAceptar.Text = Parametros.Navegacion.strAceptar
            lb.Text = TextoEtiqueta
            Me.lbPosicion.Text = Aplicacion.CadenaTraducida("Generico", "ImprimirPosicion", False)
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                .BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            End If
            If EsTexto Then
                If Encriptado Then
                    Me.txNumero.Properties.PasswordChar = "*"c
                End If
                Me.txNumero.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
                Me.txNumero.Text = sValor
            Else
                Me.txNumero.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Numbers
                ' The integer is converted implicitly to text, so an unset Valor of 0 appears as
                ' "0".
                Me.txNumero.Text = Me.Valor
            End If
            lbPosicion.Visible = MostrarPosicion
            SEPosicion.Visible = MostrarPosicion
        End With
    End Sub

    ''' <summary>
    ''' Returns True for keys it acts on, so the KeyDown handler marks them as handled. Any other
    ''' key returns False and keeps its normal processing. The button handlers ignore the result.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ProcesaTecla = True
        Select Case Key
            Case Parametros.Navegacion.keySalir
                ' Cancelling leaves Valor, sValor and Posicion unchanged.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyAceptar, Keys.Enter
                ' Only the property for the current mode is written; the other keeps whatever
                ' value it had before.
                If Me.EsTexto Then
                    Me.sValor = Me.txNumero.Text
                Else
                    Me.Valor = Me.txNumero.Text
                End If
                ' Posicion is read from the spin editor on every accept, even when the editor is
                ' hidden because MostrarPosicion is False.
                Me.Posicion = CType(Me.SEPosicion.Value, Integer)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case Else
                ProcesaTecla = False
        End Select
    End Function

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub frmIntroducirNumero_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub txNumero_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txNumero.EditValueChanged
        ' In numeric mode, any non-numeric content, including an empty box, is replaced with 1.
        ' For example, deleting every digit leaves "1" in the editor.
        If Me.EsTexto = False Then
            If IsNumeric(Me.txNumero.Text) = False Then
                Me.txNumero.Text = 1
            End If
        End If
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

End Class
