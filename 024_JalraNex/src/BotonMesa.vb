''' <summary>
''' Passes a table key through a custom EventArgs type, and provides a table button control that
''' holds a key, a store, a till and a section. When its label lbNombreMesa is clicked, the control
''' raises ClickBoton with only its PrimaryKey, so listeners must look up anything else from that
''' key. Tienda, Caja and Seccion are plain stored values that the control itself never reads.
''' </summary>
Public Class BarraMesasEventArgs
    Inherits EventArgs
    Private strPrimaryKey As String

    Sub New(ByVal PrimaryKey As String)
        Me.strPrimaryKey = PrimaryKey
    End Sub
    Public ReadOnly Property PrimaryKey() As String
        Get
            PrimaryKey = Me.strPrimaryKey
        End Get
    End Property
End Class

Public Class BotonMesa

    Private strPrimaryKey As String
    Private iTienda As Integer
    Private iCaja As Integer
    Private strSeccion As String

    Public Event ClickBoton(ByVal sPrimaryKey As String)

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, so the designer controls exist and PrimaryKey
        ' is set before the control is registered with the container.
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Starting the key as an empty string means a click before any key is assigned raises
        ' ClickBoton with "" rather than Nothing.
        Me.PrimaryKey = ""

    End Sub

    Public Property PrimaryKey() As String
        Get
            Return Me.strPrimaryKey
        End Get
        Set(ByVal vNewValue As String)
            Me.strPrimaryKey = vNewValue
        End Set
    End Property
    Public Property Tienda() As Integer
        Get
            Return Me.iTienda
        End Get
        Set(ByVal vNewValue As Integer)
            Me.iTienda = vNewValue
        End Set
    End Property

    Public Property Caja() As Integer
        Get
            Return Me.iCaja
        End Get
        Set(ByVal vNewValue As Integer)
            Me.iCaja = vNewValue
        End Set
    End Property

    Public Property Seccion() As String
        Get
            Return Me.strSeccion
        End Get
        Set(ByVal vNewValue As String)
            Me.strSeccion = vNewValue
        End Set
    End Property


    Private Sub lbNombreMesa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbNombreMesa.Click
        RaiseEvent ClickBoton(Me.PrimaryKey)
    End Sub
End Class
