''' <summary>
''' PrimaryKey starts as an empty string, so it reads "" rather than Nothing until a key is
''' assigned.
''' </summary>
Public Class BotonConceptoDiario
    Inherits TelviZa.Win.Controls.WiCPanelButton
    Dim strPrimaryKey As String
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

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

#End Region  'Property Get & Set


End Class
