<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VersionForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SerialNumber = New System.Windows.Forms.Label
        Me.Version = New System.Windows.Forms.Label
        Me.OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Label1.Text = "Serial number:"
        Me.SerialNumber.Location = New System.Drawing.Point(126, 12)
        Me.SerialNumber.Size = New System.Drawing.Size(120, 20)
        Me.Label2.Location = New System.Drawing.Point(12, 36)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Label2.Text = "Firmware version:"
        Me.Version.Location = New System.Drawing.Point(126, 36)
        Me.Version.Size = New System.Drawing.Size(120, 20)
        Me.OK.Location = New System.Drawing.Point(90, 66)
        Me.OK.Size = New System.Drawing.Size(80, 26)
        Me.OK.Text = "OK"
        Me.AcceptButton = Me.OK
        Me.ClientSize = New System.Drawing.Size(260, 104)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SerialNumber)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Instrument version"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SerialNumber As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
End Class
