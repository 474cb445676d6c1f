' An abstract Windows Forms control that redeclares several inherited properties with Overloads so
' it can attach its own Browsable attributes. Text, BackColor, BackgroundImage, RightToLeft,
' Enabled and ImeMode are hidden from the designer's property grid, while TabStop stays visible.
' Every accessor forwards straight to MyBase, so the control behaves exactly like its base at run
' time.
Option Explicit On 
Imports System.ComponentModel

Namespace Controls
<Description("Base class for rule controls (like HorizRule and VertRule).")> _
Public MustInherit Class RuleControlBase
    Inherits System.Windows.Forms.Control

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

    '********************************************************
    'Helper Functions and Properties
    '********************************************************

#Region "Hidden Properties"
    ''' <summary>
    ''' Browsable(False) only removes the entry from the property grid; code can still read and
    ''' write Text, and the value is stored in the base control.
    ''' </summary>
    <Browsable(False)> _
    Overloads Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The only redeclared property marked Browsable(True), so TabStop stays editable in the
    ''' designer.
    ''' </summary>
    <Browsable(True)> _
    Overloads Property TabStop() As Boolean
        Get
            Return MyBase.TabStop
        End Get
        Set(ByVal Value As Boolean)
            MyBase.TabStop = Value
        End Set
    End Property

    <Browsable(False)> _
    Overloads Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.BackColor = Value
        End Set
    End Property

    <Browsable(False)> _
    Overloads Property BackgroundImage() As System.Drawing.Image
        Get
            Return MyBase.BackgroundImage
        End Get

        Set(ByVal Value As System.Drawing.Image)
            MyBase.BackgroundImage = Value
        End Set
    End Property

    <Browsable(False)> _
    Overloads Property RightToLeft() As System.Windows.Forms.RightToLeft
        Get
            Return MyBase.RightToLeft
        End Get

        Set(ByVal Value As System.Windows.Forms.RightToLeft)
            MyBase.RightToLeft = Value
        End Set

    End Property

    ''' <summary>
    ''' The getter and setter forward to MyBase.Enabled, so hiding the property does not stop code
    ''' from disabling the control.
    ''' </summary>
    <Browsable(False)> _
    Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
        End Set
    End Property

    <Browsable(False)> _
    Overloads Property ImeMode() As System.Windows.Forms.ImeMode
        Get
            Return MyBase.ImeMode
        End Get
        Set(ByVal Value As System.Windows.Forms.ImeMode)
            MyBase.ImeMode = Value
        End Set
    End Property
#End Region

End Class
End Namespace
