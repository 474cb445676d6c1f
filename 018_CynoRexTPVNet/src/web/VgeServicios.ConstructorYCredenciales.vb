' Points a SOAP client proxy at the endpoint from application settings and keeps its
' default-credentials flag consistent with that URL. The constructor, Url setter and
' UseDefaultCredentials setter share useDefaultCredentialsSetExplicitly, so default credentials
' turned on automatically for a local file-system endpoint are turned off again when moving to
' another endpoint.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace web
    
    Partial Public Class VgeServicios
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.VGETpvNet2005_web_VgeServicios
            ' For a local file-system URL, default credentials are enabled implicitly, so the flag
            ' stays false and a later Url change may undo them.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Property VgeCredencialesUsuarioValue() As VgeCredencialesUsuario
            Get
                Return Me.vgeCredencialesUsuarioValueField
            End Get
            Set
                Me.vgeCredencialesUsuarioValueField = value
            End Set
        End Property
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Example: built with a local URL, then given a remote URL without ever assigning
                ' UseDefaultCredentials, the proxy drops default credentials.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true) _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false)) _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Records the caller's choice so the Url setter will not override it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
    End Class
    
End Namespace
