' Draws a group box as a caption followed by a line when the application uses visual styles, and
' falls back to the normal GroupBox look when it does not. In themed mode, OnPaint draws the
' parent background, measures the caption, and clips the themed group-box frame to the strip right
' of the caption. Only the frame's top edge shows there, and then the caption is drawn. The
' designer keeps the control usable as a container, hides FlatStyle, and draws a dashed outline so
' the control stays visible while designing.
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports TelviZa.Helpers

Namespace Controls

    <Designer(GetType(WiCGroupBoxLineDesigner))> _
    Public Class WiCGroupBoxLine
        Inherits GroupBox

#Region "constructors"
        ''' <summary>
        ''' Theme helper bound to this control. Each drawing step opens the "BUTTON" theme data and
        ''' closes it afterwards.
        ''' </summary>
        Private mgr As XPThemeManager

        ''' <summary>
        ''' UserPaint hands all drawing to OnPaint, transparent back colours are allowed, and double
        ''' buffering avoids flicker.
        ''' </summary>
        Public Sub New()
            MyBase.SetStyle(ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor _
                Or ControlStyles.DoubleBuffer, True)
            mgr = New XPThemeManager(Me)
        End Sub
#End Region

#Region "Event handlers"
        ''' <summary>
        ''' When themed, the parent's background is drawn behind the control so it blends with its
        ''' container.
        ''' </summary>
        Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
            If Not XPThemeManager.IsAppThemed Then
                MyBase.OnPaintBackground(pevent)
                Return
            End If
            mgr.OpenThemeData("BUTTON")
            mgr.DrawThemeParentBackground(pevent.Graphics, Me.ClientRectangle)
            mgr.CloseThemeData()

        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If XPThemeManager.IsAppThemed Then
                ' With UserPaint on, the background has to be painted here before anything else.
                OnPaintBackground(e)
                ' The enabled state selects the normal or disabled theme drawing state.
                Dim buttonState As Enumerators.GROUPBOX_STATES = Enumerators.GROUPBOX_STATES.GBS_NORMAL
                If Not Me.Enabled Then
                    buttonState = Enumerators.GROUPBOX_STATES.GBS_DISABLED
                End If
                Try
                    mgr.OpenThemeData("BUTTON")

                    Dim bounds As Rectangle = ClientRectangle
                    Dim sf As StringFormat = GetStringFormat()
                    sf.Trimming = StringTrimming.Character
                    sf.Alignment = StringAlignment.Near

                    Dim textBounds As Rectangle = ClientRectangle

                    ' The caption is measured inside an area inset 8 pixels on each side. For
                    ' example, a control 200 pixels wide gives X = 8 and width 184.
                    textBounds.X += 8
                    textBounds.Width -= 16

                    If RightToLeft = RightToLeft.Yes Then
                        ' Adding 1 sets DirectionRightToLeft, the StringFormatFlags member with
                        ' value 1.
                        sf.FormatFlags = CType(sf.FormatFlags + 1, StringFormatFlags)
                    End If

                    Dim extent As SizeF = e.Graphics.MeasureString(Text, Font, textBounds.Size, sf)

                    Dim textRect As RectangleF

                    ' The caption sits at the top-left corner, or against the right edge when
                    ' RightToLeft is on.
                    If RightToLeft = RightToLeft.No Then
                        textRect = _
                            New RectangleF(New PointF(bounds.Left, bounds.Top), extent)
                    Else
                        textRect = _
                            New RectangleF(New PointF((bounds.Left + bounds.Width) - extent.Width, _
                            bounds.Top), extent)
                    End If

                    Dim contentRect As New Rectangle(bounds.Left, _
                        CInt(bounds.Top + (Font.Height / 2)), bounds.Width, _
                        CInt(bounds.Height - (Font.Height / 2)))

                    Dim innerBorder As Rectangle = Rectangle.FromLTRB(bounds.Left - 4, bounds.Top, Convert.ToInt32(textRect.Left), Convert.ToInt32(textRect.Bottom))
                    innerBorder.Intersect(e.ClipRectangle)

                    ' This strip runs from the caption's right edge to the control's right edge,
                    ' down to the caption's bottom, clipped to the area being repainted. With a
                    ' 60-pixel caption in a 200-pixel control, it spans X 60 to 200.
                    Dim outerBorder As Rectangle = _
                        Rectangle.FromLTRB(Convert.ToInt32(textRect.Right), bounds.Top, bounds.Right, Convert.ToInt32(textRect.Bottom))
                    outerBorder.Intersect(e.ClipRectangle)

                    ' The frame starts half a font height down, so its top edge runs through the
                    ' middle of the caption line. For a font height of 16, Y moves down 8 and the
                    ' height shrinks by 8. The extra 3 pixels of width push the right side past
                    ' the client area.
                    Dim wholeBorder As Rectangle = bounds
                    wholeBorder.Y = CInt(wholeBorder.Y + (Font.Height / 2))
                    wholeBorder.Height = CInt(wholeBorder.Height - (Font.Height / 2))
                    wholeBorder.Width += 3

                    ' The frame is drawn only when the clipped strip is non-empty, so only the
                    ' line after the caption appears.
                    If Not outerBorder.IsEmpty Then
                        mgr.DrawThemeBackground(e.Graphics, Convert.ToInt32(4), Convert.ToInt32(CInt(buttonState)), wholeBorder, outerBorder)
                    End If
                    If Enabled Then
                        Dim brush As System.Drawing.Brush = New SolidBrush(Me.ForeColor)
                        e.Graphics.DrawString(Text, Font, brush, textRect, sf)
                        brush.Dispose()
                    Else
                        ' A disabled control gets the system's greyed text, drawn against
                        ' BackColor.
                        ControlPaint.DrawStringDisabled(e.Graphics, Text, Font, BackColor, textRect, sf)
                    End If
                    mgr.CloseThemeData()
                Catch ex As Exception
                    ' Any failure during themed drawing goes to debug output, and the standard
                    ' GroupBox painting is used instead.
                    System.Diagnostics.Debug.WriteLine(ex.ToString())
                    MyBase.OnPaint(e)
                End Try
            Else
                MyBase.OnPaint(e)
            End If
        End Sub

#End Region

        Private Function GetStringFormat() As StringFormat
            Return StringFormat.GenericDefault
        End Function
    End Class

    ''' <summary>
    ''' Built on ParentControlDesigner, so other controls can be dropped inside at design time.
    ''' </summary>
    Public Class WiCGroupBoxLineDesigner
        Inherits ParentControlDesigner

#Region "Methods"
        ''' <summary>
        ''' Removes FlatStyle from the property grid, since this control draws itself.
        ''' </summary>
        Protected Overrides Sub PostFilterProperties(ByVal id As IDictionary)
            id.Remove("FlatStyle")
            MyBase.PostFilterProperties(id)
        End Sub

        Protected Overrides Sub OnPaintAdornments(ByVal pe As PaintEventArgs)
            DrawBorder(pe.Graphics)
            MyBase.OnPaintAdornments(pe)
        End Sub

#End Region

        ''' <summary>
        ''' The outline contrasts with the background: it is lighter on dark colours (brightness
        ''' below 0.5) and darker on light ones. The dash pattern is 3 on, 1 off.
        ''' </summary>
        Private Sub DrawBorder(ByVal graphic As Graphics)
            Dim cntr As System.Windows.Forms.Control = Me.Control
            Dim cntrRect As Rectangle = cntr.ClientRectangle
            Dim obackcolor As Color
            Dim shadow As Color

            obackcolor = cntr.BackColor

            If obackcolor.GetBrightness() < 0.5 Then
                shadow = ControlPaint.Light(cntr.BackColor)
            Else
                shadow = ControlPaint.Dark(cntr.BackColor)
            End If

            Dim shadowPen As New Pen(shadow)
            shadowPen.DashPattern = New Single() {3.0F, 1.0F}
            ' Shrinking by 1 keeps the right and bottom lines inside the client area. A 100×50
            ' control gets lines at X 0 and 99, and Y 0 and 49.
            cntrRect.Width -= 1
            cntrRect.Height -= 1
            graphic.DrawRectangle(shadowPen, cntrRect)

            shadowPen.Dispose()
        End Sub
    End Class
End Namespace
