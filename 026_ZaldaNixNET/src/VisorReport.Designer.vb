<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisorReport
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Report = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'Report
        '
        Me.Report.ActiveViewIndex = -1
        Me.Report.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Report.DisplayGroupTree = False
        Me.Report.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Report.Location = New System.Drawing.Point(0, 0)
        Me.Report.Name = "Report"
        Me.Report.SelectionFormula = ""
        Me.Report.ShowCloseButton = False
        Me.Report.ShowGroupTreeButton = False
        Me.Report.Size = New System.Drawing.Size(705, 400)
        Me.Report.TabIndex = 3
        Me.Report.ViewTimeSelectionFormula = ""
        '
        'VisorReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(705, 400)
        Me.Controls.Add(Me.Report)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.Name = "VisorReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Report As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
