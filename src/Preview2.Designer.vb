<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Preview2
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Histogram1 = New Mitov.VideoLab.Histogram
        Me.SuspendLayout()
        '
        'Histogram1
        '
        Me.Histogram1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Histogram1.Name = "Histogram1"
        '
        'Preview2
        '
        Me.ClientSize = New System.Drawing.Size(512, 300)
        Me.Controls.Add(Me.Histogram1)
        Me.Name = "Preview2"
        Me.Text = "Histogram"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Histogram1 As Mitov.VideoLab.Histogram
End Class
