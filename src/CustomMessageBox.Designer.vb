<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomMessageBox
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.CanButton = New System.Windows.Forms.Button
        Me.CloseTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(336, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 36)
        Me.Label2.Size = New System.Drawing.Size(336, 20)
        Me.Label3.Location = New System.Drawing.Point(12, 60)
        Me.Label3.Size = New System.Drawing.Size(336, 40)
        Me.OKButton.Location = New System.Drawing.Point(96, 108)
        Me.OKButton.Size = New System.Drawing.Size(80, 26)
        Me.OKButton.Text = "OK"
        Me.CanButton.Location = New System.Drawing.Point(184, 108)
        Me.CanButton.Size = New System.Drawing.Size(80, 26)
        Me.CanButton.Text = "Cancel"
        Me.CloseTimer.Interval = 3000
        Me.ClientSize = New System.Drawing.Size(360, 146)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CanButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scuba"
        Me.TopMost = True
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CanButton As System.Windows.Forms.Button
    Friend WithEvents CloseTimer As System.Windows.Forms.Timer
End Class
