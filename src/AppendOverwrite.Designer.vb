<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppendOverwrite
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.OverwriteButton = New System.Windows.Forms.Button
        Me.AppendButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(216, 32)
        Me.Label1.Text = "The file exists. Append snapshots to it, or overwrite it?"
        Me.OverwriteButton.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.OverwriteButton.Location = New System.Drawing.Point(28, 52)
        Me.OverwriteButton.Size = New System.Drawing.Size(88, 26)
        Me.OverwriteButton.Text = "Overwrite"
        Me.AppendButton.DialogResult = System.Windows.Forms.DialogResult.No
        Me.AppendButton.Location = New System.Drawing.Point(124, 52)
        Me.AppendButton.Size = New System.Drawing.Size(88, 26)
        Me.AppendButton.Text = "Append"
        Me.ClientSize = New System.Drawing.Size(240, 90)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OverwriteButton)
        Me.Controls.Add(Me.AppendButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "File exists"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OverwriteButton As System.Windows.Forms.Button
    Friend WithEvents AppendButton As System.Windows.Forms.Button
End Class
