''' <summary>
''' Wraps the inner button BtSeccion as a section selector whose text and size are set through this
''' control. Clicking the button raises ClickBoton with PrimaryKey, not with the visible text.
''' Activo only stores the active flag. Marcar stores the same flag and also turns the button text
''' red when true and black when false, so callers wanting a visible highlight must use Marcar.
''' </summary>
Public Class BotonSeccion

    Private strPrimaryKey As String
    Private blnActivo As Boolean

    Public Event ClickBoton(ByVal sSeccion As String)

    Public Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

    End Sub

    Public Property PrimaryKey() As String
        Get
            Return Me.strPrimaryKey
        End Get
        Set(ByVal vNewValue As String)
            Me.strPrimaryKey = vNewValue
        End Set
    End Property

    Public Property Texto() As String
        Get
            Return Me.BtSeccion.Text
        End Get

        Set(ByVal vNewValue As String)
            Me.BtSeccion.Text = vNewValue
        End Set
    End Property
    Public Property HeightBoton() As Integer
        Get
            Return BtSeccion.Height
        End Get
        Set(ByVal Value As Integer)
            BtSeccion.Height = Value
            ' The outer control is kept 2 pixels taller than the button, for example a button
            ' height of 40 gives a control height of 42.
            Me.Height = BtSeccion.Height + 2
        End Set
    End Property

    Public Property WeightBoton() As Integer
        Get
            Return BtSeccion.Width
        End Get
        Set(ByVal Value As Integer)
            BtSeccion.Width = Value
            ' Width follows the same rule as height, for example a button width of 100 gives a
            ' control width of 102.
            Me.Width = BtSeccion.Width + 2
        End Set
    End Property


    Public Property Activo() As Boolean
        Get
            Return Me.blnActivo
        End Get

        Set(ByVal vNewValue As Boolean)
            ' Only the flag changes here, so the text colour stays whatever Marcar last set.
            blnActivo = vNewValue

        End Set
    End Property

    Public Property Marcar() As Boolean

        Get
        End Get

        Set(ByVal vNewValue As Boolean)
            ' Shares blnActivo with Activo, so reading Activo afterwards returns the value passed
            ' here.
            blnActivo = vNewValue
            If vNewValue = True Then
                Me.BtSeccion.ForeColor = Color.Red
            Else
                Me.BtSeccion.ForeColor = Color.Black
            End If

        End Set
    End Property

    Private Sub BtSeccion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSeccion.Click
        ' PrimaryKey has no default in this control, so the event carries Nothing until a key is
        ' assigned.
        RaiseEvent ClickBoton(Me.PrimaryKey)
    End Sub
End Class
