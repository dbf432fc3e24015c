<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Min_Max_Setup
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        ' The "p" branch adds one row per tap-water parameter below these headings: the label at
        ' x 40, the Max box at x 150 and the Min box at x 333.
        Me.Label1.Location = New System.Drawing.Point(40, 40)
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Parameter"
        Me.Label2.Location = New System.Drawing.Point(150, 40)
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Max"
        Me.Label3.Location = New System.Drawing.Point(333, 40)
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.Text = "Min"
        Me.OKButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.OKButton.Size = New System.Drawing.Size(480, 26)
        Me.OKButton.Text = "OK"
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(480, 400)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.OKButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Set Min/Max"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button
End Class
