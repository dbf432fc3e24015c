<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandPrompt
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Send = New System.Windows.Forms.Button
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.CloseButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.TextBox1.Location = New System.Drawing.Point(12, 12)
        Me.TextBox1.Size = New System.Drawing.Size(392, 20)
        Me.Send.Location = New System.Drawing.Point(412, 10)
        Me.Send.Size = New System.Drawing.Size(80, 26)
        Me.Send.Text = "Send"
        Me.ListBox2.Location = New System.Drawing.Point(12, 44)
        Me.ListBox2.Size = New System.Drawing.Size(480, 290)
        Me.CloseButton.Location = New System.Drawing.Point(412, 342)
        Me.CloseButton.Size = New System.Drawing.Size(80, 26)
        Me.CloseButton.Text = "Close"
        Me.AcceptButton = Me.Send
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(504, 380)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Send)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.CloseButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Command prompt"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Send As System.Windows.Forms.Button
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
