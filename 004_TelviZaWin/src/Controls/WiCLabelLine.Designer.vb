Namespace Controls

    Partial Public Class WiCLabelLine

        'UserControl overrides dispose to clean up the component list.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Control Designer
        Private components As System.ComponentModel.IContainer

        Friend WithEvents WiCLabel As WiCLabel
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        Friend WithEvents WiCHRLeft As WiCHorizontalRule
        Friend WithEvents WiCHRRight As WiCHorizontalRule
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.WiCLabel = New TelviZa.Win.Controls.WiCLabel
            Me.WiCHRLeft = New TelviZa.Win.Controls.WiCHorizontalRule
            Me.WiCHRRight = New TelviZa.Win.Controls.WiCHorizontalRule
            Me.SuspendLayout()
            '
            'WiCLabel
            '
            Me.WiCLabel.AutoSize = True
            Me.WiCLabel.Location = New System.Drawing.Point(20, 0)
            Me.WiCLabel.Name = "WiCLabel"
            Me.WiCLabel.Size = New System.Drawing.Size(53, 16)
            Me.WiCLabel.TabIndex = 3
            Me.WiCLabel.Text = "WiCLabel"
            Me.WiCLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'WiCHRLeft
            '
            Me.WiCHRLeft.Location = New System.Drawing.Point(90, 5)
            Me.WiCHRLeft.Name = "WiCHRLeft"
            Me.WiCHRLeft.Size = New System.Drawing.Size(71, 2)
            Me.WiCHRLeft.TabIndex = 4
            '
            'WiCHRRight
            '
            Me.WiCHRRight.Location = New System.Drawing.Point(67, 9)
            Me.WiCHRRight.Name = "WiCHRRight"
            Me.WiCHRRight.Size = New System.Drawing.Size(69, 2)
            Me.WiCHRRight.TabIndex = 5
            '
            'WiCLabelLine
            '
            Me.Controls.Add(Me.WiCHRRight)
            Me.Controls.Add(Me.WiCHRLeft)
            Me.Controls.Add(Me.WiCLabel)
            Me.Name = "WiCLabelLine"
            Me.Size = New System.Drawing.Size(205, 20)
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
