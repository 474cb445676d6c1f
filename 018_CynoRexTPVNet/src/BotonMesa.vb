' Defines a panel button that holds identifying values set by its caller: a primary key, Tienda,
' Caja, Seccion and Nombre. When its lbNombreMesa label is clicked it raises ClickBoton with the
' current primary key. The properties only store and return these values and do not change what
' the control shows.
Imports TelviZa.Win.Controls
Imports System.ComponentModel.Container
Imports System.ComponentModel


Public Class BotonMesa
    Inherits TelviZa.Win.Controls.WiCPanelButton

    Dim strPrimaryKey As String
    Dim iTienda As Integer
    Dim iCaja As Integer
    Dim strSeccion As String
    Dim strNombreMesa As String

    ' Interface
    ' PrimaryKey, Tienda, Caja, Seccion, Nombre, ClickBoton

    Public Event ClickBoton(ByVal sPrimaryKey As String)

    ''' <summary>
    ''' Runs the parameterless constructor first and then registers the control with the designer
    ''' container.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Starts the key as an empty string, so a click before any assignment passes "" and not
        ' Nothing.
        Me.PrimaryKey = ""
    End Sub

#Region " Property Get & Set "

    Public Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
        Set(ByVal Value As String)
            strPrimaryKey = Value
        End Set
    End Property

    Public Property Tienda() As Integer
        Get
            Return iTienda
        End Get
        Set(ByVal Value As Integer)
            iTienda = Value
        End Set
    End Property

    Public Property Caja() As Integer
        Get
            Return iCaja
        End Get
        Set(ByVal Value As Integer)
            iCaja = Value
        End Set
    End Property

    Public Property Seccion() As String
        Get
            Return strSeccion
        End Get
        Set(ByVal Value As String)
            strSeccion = Value
        End Set
    End Property

    Public Property Nombre() As String
        Get
            Return strNombreMesa

        End Get
        Set(ByVal Value As String)
            strNombreMesa = Value
        End Set
    End Property

#End Region  'Property Get & Set

    ''' <summary>
    ''' Passes the key string rather than the control, so handlers receive whatever PrimaryKey holds
    ''' at the moment of the click.
    ''' </summary>
    Private Sub lbNombreMesa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbNombreMesa.Click
        RaiseEvent ClickBoton(Me.PrimaryKey)
    End Sub

End Class
