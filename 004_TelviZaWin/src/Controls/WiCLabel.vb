' When the application is themed, the label paints its parent's themed background behind itself
' and then draws its own text, in place of the standard Label painting. OnPaintBackground chooses
' between the base background and the theme helper held in mgr. The themed branch of OnPaint calls
' OnPaintBackground directly and then draws Text with a StringFormat that GetStringFormat builds
' from TextAlign. Without themes, OnPaint widens any bounded Region to an infinite one and leaves
' all painting to the base Label.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design


Namespace Controls
    Public Class WiCLabel
        Inherits System.Windows.Forms.Label

        ''' <summary>
        ''' Theme helper bound to this control in the constructor; each background paint opens its
        ''' theme data and closes it again, so nothing stays open between paints.
        ''' </summary>
        Private mgr As XPThemeManager

        Public Sub New()
            MyBase.New()
            ' Transparent back colours are allowed, and AllPaintingInWmPaint keeps background
            ' erasing inside the paint message, so background and text are drawn in one pass.
            Me.SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.AllPaintingInWmPaint, True)
            mgr = New XPThemeManager(Me)
            ' Text starts vertically centred and left-aligned; GetStringFormat turns this value
            ' into the themed text layout.
            Me.TextAlign = ContentAlignment.MiddleLeft
        End Sub

        Protected Overrides Sub OnPaintBackground(ByVal pe As PaintEventArgs)

            If (XPThemeManager.IsAppThemed = False) Then
                MyBase.OnPaintBackground(pe)
            Else
                ' Theme data is opened for the BUTTON class, used to draw the parent's background
                ' over the whole client rectangle, and closed within the same call.
                mgr.OpenThemeData("BUTTON")
                mgr.DrawThemeParentBackground(pe.Graphics, Me.ClientRectangle)
                mgr.CloseThemeData()
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)

            If (XPThemeManager.IsAppThemed) Then

                ' Called directly because the themed branch draws everything itself and does not
                ' call the base OnPaint.
                OnPaintBackground(pe)

                Try
                    ' The StringFormat from GetStringFormat and the text brush belong to this
                    ' method, and the Using block disposes both.
                    Using oStringFormat As StringFormat = GetStringFormat(), sb As Brush = New SolidBrush(Me.ForeColor)
                        If Me.Enabled Then
                            pe.Graphics.DrawString(Me.Text, Me.Font, sb, Me.ClientRectangle, oStringFormat)
                        Else
                            ' Disabled text gets the system disabled look, with colours derived
                            ' from BackColor; ForeColor is not used on this path.
                            ControlPaint.DrawStringDisabled(pe.Graphics, Me.Text, Me.Font, Me.BackColor, Me.ClientRectangle, oStringFormat)

                        End If
                    End Using
                Catch ex As Exception
                    ' Any exception while drawing the text falls back to the base Label painting.
                    MyBase.OnPaint(pe)
                End Try
            Else
                ' A Region that is set and bounded is replaced by an infinite one before the base
                ' paint; a Nothing or already infinite Region is left as it is.
                If Not (MyBase.Region Is Nothing OrElse MyBase.Region.IsInfinite(pe.Graphics)) Then
                    Dim oRegion As New Region()
                    oRegion.MakeInfinite()
                    MyBase.Region = oRegion
                End If
                MyBase.OnPaint(pe)
            End If

        End Sub

        ''' <summary>
        ''' Returns a new StringFormat built from TextAlign. The column (Left, Center, Right) sets
        ''' Alignment to Near, Center or Far, and the row (Top, Middle, Bottom) sets LineAlignment
        ''' the same way, so BottomRight gives Far/Far and TopCenter gives Center/Near. The caller
        ''' must dispose the result.
        ''' </summary>
        Private Function GetStringFormat() As StringFormat

            Dim oStringFormat As New StringFormat()
            Dim oContentAlignment As ContentAlignment = Me.TextAlign

            Select Case oContentAlignment
                Case ContentAlignment.BottomCenter
                    oStringFormat.Alignment = StringAlignment.Center
                    oStringFormat.LineAlignment = StringAlignment.Far
                Case ContentAlignment.BottomLeft
                    oStringFormat.Alignment = StringAlignment.Near
                    oStringFormat.LineAlignment = StringAlignment.Far
                Case ContentAlignment.BottomRight
                    oStringFormat.Alignment = StringAlignment.Far
                    oStringFormat.LineAlignment = StringAlignment.Far
                Case ContentAlignment.MiddleCenter
                    oStringFormat.Alignment = StringAlignment.Center
                    oStringFormat.LineAlignment = StringAlignment.Center
                Case ContentAlignment.MiddleLeft
                    oStringFormat.Alignment = StringAlignment.Near
                    oStringFormat.LineAlignment = StringAlignment.Center
                Case ContentAlignment.MiddleRight
                    oStringFormat.Alignment = StringAlignment.Far
                    oStringFormat.LineAlignment = StringAlignment.Center
                Case ContentAlignment.TopCenter
                    oStringFormat.Alignment = StringAlignment.Center
                    oStringFormat.LineAlignment = StringAlignment.Near
                Case ContentAlignment.TopLeft
                    oStringFormat.Alignment = StringAlignment.Near
                    oStringFormat.LineAlignment = StringAlignment.Near
                Case ContentAlignment.TopRight
                    oStringFormat.Alignment = StringAlignment.Far
                    oStringFormat.LineAlignment = StringAlignment.Near
            End Select

            Return oStringFormat

        End Function

    End Class



End Namespace
