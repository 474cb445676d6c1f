' A form that shows the report held by a DocumentoInforme in its Report viewer. The document must
' be assigned through Documento before the form loads. On load the form hides the viewer's
' StatusBar child, binds the report and gives the viewer focus, and it refocuses the viewer on
' each activation.
Option Strict On
Option Explicit On

Public Class VisorReport

    Private oDocumento As DocumentoInforme

#Region "Propiedades"

    Public Property Documento() As DocumentoInforme
        Get
            Documento = oDocumento
        End Get
        Set(ByVal Value As DocumentoInforme)
            oDocumento = Value
        End Set
    End Property

    Public Property DisplayStatusBar() As Boolean
        Get
            ' If Report has no StatusBar child, the property reads False.
            DisplayStatusBar = False
            Dim oObj As Object
            ' This instance exists only to supply the StatusBar type, and the check matches
            ' exactly that type, not subclasses.
            Dim oStb As New StatusBar()

            For Each oObj In Report.Controls
                If oObj.GetType Is oStb.GetType Then
                    DisplayStatusBar = CType(oObj, StatusBar).Visible
                    Exit Property
                End If
            Next

            oStb.Dispose()
            oStb = Nothing
        End Get
        Set(ByVal Value As Boolean)
            Dim oObj As Object
            Dim oStb As New StatusBar()

            For Each oObj In Report.Controls
                If oObj.GetType Is oStb.GetType Then
                    CType(oObj, StatusBar).Visible = Value
                    ' Only the first matching StatusBar is changed; with none, setting does
                    ' nothing.
                    Exit For
                End If
            Next

            oStb.Dispose()
            oStb = Nothing
        End Set
    End Property
#End Region

#Region "EventosFormulario"

    Private Sub VisorReport_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Report.Focus()
    End Sub

    Private Sub VisorReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DisplayStatusBar = False
        ' oDocumento is dereferenced here, so Documento must be set before the form loads.
        Me.Report.ReportSource = CType(oDocumento.ReportDocument, Object)
        Me.Report.Focus()
    End Sub
#End Region

End Class
