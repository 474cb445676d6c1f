' User control that shows its caption in the child label WiCLabel, with WiCHRLeft placed to its
' left and WiCHRRight to its right. The control lays out all three children itself on every paint.
' The Text property and the Load handler keep the label's text equal to the control's own Text.
' OnPaint first makes the control as tall as the label, then uses LineVAlign to pick the label's
' text alignment and the top of both side controls. It then uses TextAlign, TextMarginSpace and
' TextPadding to compute where WiCHRLeft ends and WiCHRRight starts.
Imports System.ComponentModel

Namespace Controls

    Partial Public Class WiCLabelLine
        Inherits System.Windows.Forms.UserControl
        ''' <summary>
        ''' Vertical choice that sets the label's text alignment and the top of WiCHRLeft and
        ''' WiCHRRight.
        ''' </summary>
        Public Enum VAlignment
            Top
            Middle
            Bottom
        End Enum

        ''' <summary>
        ''' Horizontal position of the caption along the control's width.
        ''' </summary>
        Public Enum Alignment
            Left
            Center
            Right
        End Enum

        '   Declaraciones Privadas.        _______________________________

        Private mTextMarginSpace As Integer = 4
        ''' <summary>
        ''' Space kept on each side of the label; TextMarginSpace is the distance from the control's
        ''' edge to the caption area.
        ''' </summary>
        Private mTextPadding As Integer = 2
        Private mLineVAlign As VAlignment = VAlignment.Middle
        Private mTextAlign As Alignment = Alignment.Left
        Private mLineColor As Color
        Private mText As String = ""

        ''' <summary>
        ''' Copies the control's Text into the child label when the control loads.
        ''' </summary>
        Private Sub LabelLine_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

            Me.WiCLabel.Text = MyBase.Text

        End Sub
        Public Sub New()
            MyBase.New()
            InitializeComponent()
            ' Tabbing passes over this control.
            Me.TabStop = False
            'Add any initialization after the InitializeComponent() call
        End Sub


        <Category("Windows Control"), _
        Description("Distancia, en píxels, entre el control y el texto"), _
        Browsable(True)> _
        Public Property TextMarginSpace() As Integer
            Get
                Return mTextMarginSpace
            End Get
            Set(ByVal Value As Integer)
                mTextMarginSpace = Value
                ' Refresh after Invalidate repaints immediately, so the layout in OnPaint runs at
                ' once. TextAlign and LineVAlign only invalidate and wait for the next paint.
                Me.Invalidate()
                Me.Refresh()
            End Set
        End Property
        <Category("Windows Control"), _
        Description("Distancia, en píxels, alrededor del texto"), _
        Browsable(True)> _
        Public Property TextPadding() As Integer
            Get
                Return mTextPadding
            End Get
            Set(ByVal Value As Integer)
                mTextPadding = Value
                Me.Invalidate()
                Me.Refresh()
            End Set
        End Property

        <Category("Windows Control"), _
        Description("Alineación horizontal del texto"), _
        Browsable(True)> _
        Public Property TextAlign() As Alignment
            Get
                Return mTextAlign
            End Get
            Set(ByVal Value As Alignment)
                mTextAlign = Value
                Me.Invalidate()
            End Set
        End Property
        <Category("Windows Control"), _
        Description("Alineación vertical del texto"), _
        Browsable(True)> _
        Public Property LineVAlign() As VAlignment
            Get
                Return mLineVAlign
            End Get
            Set(ByVal Value As VAlignment)
                mLineVAlign = Value
                Me.Invalidate()
            End Set
        End Property

        <Category("Windows Control"), _
        Description("Texto de la línea"), _
        Browsable(True), _
        DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text.ToString
            End Get
            Set(ByVal Value As String)
                ' Keeps the child label and the control's own Text in step; OnPaint reads Me.Text
                ' to decide whether to leave room for a caption.
                WiCLabel.Text = Value
                MyBase.Text = Value
                Me.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim RuleLeftEndX As Integer
            Dim RuleRightStartX As Integer
            Dim mRuleTop As Integer

            ' The control's height always follows the label's height, and the label sits at the
            ' top, so each mRuleTop value below is measured within the label's height.
            Me.Height = WiCLabel.Height
            Me.WiCLabel.Top = 0

            Select Case Me.LineVAlign
                Case VAlignment.Top
                    Me.WiCLabel.TextAlign = ContentAlignment.TopCenter
                    mRuleTop = 2
                Case VAlignment.Middle
                    Me.WiCLabel.TextAlign = ContentAlignment.MiddleCenter
                    ' Integer division: a label 17 pixels high puts the side controls at y = 8.
                    mRuleTop = WiCLabel.Height \ 2
                Case VAlignment.Bottom
                    Me.WiCLabel.TextAlign = ContentAlignment.BottomCenter
                    ' Me.Height already equals the label's height here, so Bottom places the side
                    ' controls three pixels above the bottom edge.
                    mRuleTop = Me.Height - 3
                Case Else
                    mRuleTop = 0
            End Select

            ' With no caption both ends equal TextMarginSpace. With the default of 4, WiCHRLeft
            ' spans 0 to 4 and WiCHRRight runs from 4 to the right edge, so together they cover
            ' the full width.
            If Me.Text = "" Then
                RuleLeftEndX = TextMarginSpace
                RuleRightStartX = TextMarginSpace
            Else

                Select Case Me.TextAlign
                    ' Left: with margin 4, padding 2 and a 50-pixel label, WiCHRLeft is 4 wide,
                    ' the label starts at 6 and WiCHRRight starts at 58.
                    Case Alignment.Left
                        RuleLeftEndX = TextMarginSpace
                        RuleRightStartX = TextMarginSpace + TextPadding * 2 + Me.WiCLabel.Width
                    Case Alignment.Center
                        ' Center: `/` yields a Double that is rounded when stored as Integer. With
                        ' Width 200 and a 50-pixel label, the left end is 73, the label starts at
                        ' 75 and WiCHRRight starts at 128.
                        RuleLeftEndX = Me.Width / 2 - TextPadding - (WiCLabel.Width / 2)
                        RuleRightStartX = Me.Width / 2 + TextPadding + (WiCLabel.Width / 2) + 1
                    Case Alignment.Right
                        ' Right: with Width 200 and the same label, the left end is 142, the label
                        ' starts at 144, and WiCHRRight starts at 196, leaving a
                        ' TextMarginSpace-wide piece at the right edge.
                        RuleLeftEndX = Me.Width - TextMarginSpace - TextPadding * 2 - Me.WiCLabel.Width
                        RuleRightStartX = Me.Width - TextMarginSpace
                    Case Else
                        RuleLeftEndX = TextMarginSpace
                        RuleRightStartX = TextMarginSpace
                End Select
            End If

            With Me.WiCLabel
                ' The label always starts TextPadding pixels to the right of where WiCHRLeft ends.
                .Left = RuleLeftEndX + TextPadding
            End With

            With Me.WiCHRLeft
                .Left = 0
                .Top = mRuleTop
                .Width = RuleLeftEndX
            End With

            With Me.WiCHRRight
                .Left = RuleRightStartX
                .Top = mRuleTop
                ' WiCHRRight stretches from its start to the control's right edge.
                .Width = Me.Width - RuleRightStartX
            End With
        End Sub
    End Class
End Namespace
