<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CalibrateSubForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.PlotBox = New System.Windows.Forms.PictureBox
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        CType(Me.PlotBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(376, 80)
        Me.PlotBox.BackColor = System.Drawing.Color.White
        Me.PlotBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlotBox.Location = New System.Drawing.Point(12, 100)
        Me.PlotBox.Size = New System.Drawing.Size(376, 160)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 268)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(376, 32)
        Me.ClientSize = New System.Drawing.Size(400, 310)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.PlotBox)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calibrate"
        CType(Me.PlotBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PlotBox As System.Windows.Forms.PictureBox
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
