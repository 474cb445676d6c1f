Namespace Controls

Partial Class WiCVerticalRule

    Private Sub InitializeComponent()

        '
        'WiCVerticalRule
        '
        Me.Name = "WiCVerticalRule"

    End Sub

End Class

End Namespace
