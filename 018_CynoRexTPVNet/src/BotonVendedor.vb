#Region "Imports"

Imports TelviZa.Win.Controls


#End Region

''' <summary>
''' Panel button for a salesperson that carries its record key as a string.
''' </summary>
Public Class BotonVendedor
    Inherits WiCPanelButton

    Private strPrimaryKey As String

    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Requerido para la compatibilidad con el Diseñador de Windows.Forms
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        ' The key starts empty, so reading it never returns Nothing.
        PrimaryKey = ""
    End Sub

    Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
        Set(ByVal Value As String)
            strPrimaryKey = Value
        End Set
    End Property
End Class
