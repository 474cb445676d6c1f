' Draws a thin vertical rule by turning the control into a native STATIC window, and keeps its
' width either pinned to a fixed value or at least two pixels. FixedWidth stores the width setting
' and resizes the control, and SetBoundsCore applies that setting to every later bounds change.
#Region " Option Statements "

Option Strict On
Option Explicit On 

#End Region

#Region " Imports "

Imports System.ComponentModel

#End Region

#Region " WiCVerticalRule "

Namespace Controls

''' <summary>
''' Draws an etched vertical rule.
''' </summary>
Public Class WiCVerticalRule
    Inherits System.Windows.Forms.UserControl

#Region " Members "

    Const DefaultFixedWidth As Int32 = 2
    Const FixedWidthDesc As String = _
        "Set to a fixed width >= " & "2" & _
            ", or -1 to allow rule to expand."


    ''' <summary>
    ''' -1 means the width is free. Any other value is at least 2 and is forced on every resize.
    ''' </summary>
    Private m_fixedWidth As Int32 = DefaultFixedWidth

#End Region


#Region " Constructor "

    Public Sub New()

    End Sub

#End Region


#Region " Properties "

    ''' <summary>
    ''' Set to a fixed width >= <see cref="DefaultFixedWidth" />, or -1 to allow rule to expand.
    ''' </summary>
    ''' <seealso cref="DefaultFixedWidth" />
    <DefaultValue(WiCVerticalRule.DefaultFixedWidth), _
    Category("Layout"), _
    Description(WiCVerticalRule.FixedWidthDesc)> _
    Public Property FixedWidth() As Int32
        Get
            Return Me.m_fixedWidth
        End Get
        Set(ByVal Value As Int32)
            ' Rejects 0, 1 and every negative except -1. For example, 1 throws and -1 passes.
            If Value < DefaultFixedWidth And Value <> -1 Then
                Throw New InvalidOperationException("Value for FixedWidth must be >= " & DefaultFixedWidth & ".")
            End If

            Me.m_fixedWidth = Value

            ' Setting Width goes through SetBoundsCore, which reads the field, so the field must
            ' be assigned first.
            If Me.m_fixedWidth <> -1 Then Me.Width = Me.m_fixedWidth
        End Set
    End Property

#End Region


#Region " Overrides "

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Replaces the window class with the system STATIC control.
            cp.ClassName = "STATIC"
            cp.Style = &H50000011
            Return cp
        End Get
    End Property

    Protected Overrides Sub SetBoundsCore( _
    ByVal x As Int32, ByVal y As Int32, _
    ByVal width As Int32, _
    ByVal height As Int32, _
    ByVal specified As BoundsSpecified)

        'If width is not fixed, then prevent it from going below the minimum.
        If (Me.m_fixedWidth <> -1) Then
            ' With FixedWidth 4, a requested width of 30 becomes 4.
            width = Me.m_fixedWidth
        ElseIf (width < DefaultFixedWidth AndAlso width < DefaultFixedWidth) Then
            ' A free width is still clamped, so a requested 0 or 1 becomes 2.
            width = DefaultFixedWidth
        End If
        MyBase.SetBoundsCore(x, y, width, height, specified)

    End Sub

#End Region


End Class

End Namespace

#End Region
