<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoggingSetup
    Inherits System.Windows.Forms.Form

    'Component overrides dispose to clean up component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoggingSetup))
      Me.Help = New System.Windows.Forms.Button
      Me.Cancel = New System.Windows.Forms.Button
      Me.OK = New System.Windows.Forms.Button
      Me.RadioButton1min = New System.Windows.Forms.RadioButton
      Me.RadioButton2min = New System.Windows.Forms.RadioButton
      Me.RadioButton5min = New System.Windows.Forms.RadioButton
      Me.RadioButton10min = New System.Windows.Forms.RadioButton
      Me.RadioButton15min = New System.Windows.Forms.RadioButton
      Me.RadioButton30min = New System.Windows.Forms.RadioButton
      Me.RadioButton1hour = New System.Windows.Forms.RadioButton
      Me.RadioButton2hour = New System.Windows.Forms.RadioButton
      Me.RadioButton3hour = New System.Windows.Forms.RadioButton
      Me.RadioButton4hour = New System.Windows.Forms.RadioButton
      Me.RadioButton5hour = New System.Windows.Forms.RadioButton
      Me.RadioButtonCustom = New System.Windows.Forms.RadioButton
      Me.TextBox1 = New System.Windows.Forms.TextBox
      Me.Label2 = New System.Windows.Forms.Label
      Me.RadioButton1wipe = New System.Windows.Forms.RadioButton
      Me.RadioButton2wipe = New System.Windows.Forms.RadioButton
      Me.RadioButton3wipe = New System.Windows.Forms.RadioButton
      Me.RadioButton4wipe = New System.Windows.Forms.RadioButton
      Me.RadioButton5wipe = New System.Windows.Forms.RadioButton
      Me.RadioButton6wipe = New System.Windows.Forms.RadioButton
      Me.GroupBox1 = New System.Windows.Forms.Panel
      Me.Label1 = New System.Windows.Forms.Label
      Me.GroupBox2 = New System.Windows.Forms.Panel
      Me.GroupBox3 = New System.Windows.Forms.Panel
      Me.Button1 = New System.Windows.Forms.Button
      Me.TextBox2 = New System.Windows.Forms.TextBox
      Me.TurbWipes = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
      Me.GroupBox1.SuspendLayout()
      Me.GroupBox2.SuspendLayout()
      Me.GroupBox3.SuspendLayout()
      Me.SuspendLayout()
      '
      'Help
      '
      resources.ApplyResources(Me.Help, "Help")
      Me.Help.Name = "Help"
      '
      'Cancel
      '
      resources.ApplyResources(Me.Cancel, "Cancel")
      Me.Cancel.Name = "Cancel"
      '
      'OK
      '
      resources.ApplyResources(Me.OK, "OK")
      Me.OK.Name = "OK"
      '
      'RadioButton1min
      '
      resources.ApplyResources(Me.RadioButton1min, "RadioButton1min")
      Me.RadioButton1min.Name = "RadioButton1min"
      '
      'RadioButton2min
      '
      resources.ApplyResources(Me.RadioButton2min, "RadioButton2min")
      Me.RadioButton2min.Name = "RadioButton2min"
      '
      'RadioButton5min
      '
      resources.ApplyResources(Me.RadioButton5min, "RadioButton5min")
      Me.RadioButton5min.Name = "RadioButton5min"
      '
      'RadioButton10min
      '
      resources.ApplyResources(Me.RadioButton10min, "RadioButton10min")
      Me.RadioButton10min.Name = "RadioButton10min"
      '
      'RadioButton15min
      '
      resources.ApplyResources(Me.RadioButton15min, "RadioButton15min")
      Me.RadioButton15min.Name = "RadioButton15min"
      '
      'RadioButton30min
      '
      resources.ApplyResources(Me.RadioButton30min, "RadioButton30min")
      Me.RadioButton30min.Name = "RadioButton30min"
      '
      'RadioButton1hour
      '
      resources.ApplyResources(Me.RadioButton1hour, "RadioButton1hour")
      Me.RadioButton1hour.Name = "RadioButton1hour"
      '
      'RadioButton2hour
      '
      resources.ApplyResources(Me.RadioButton2hour, "RadioButton2hour")
      Me.RadioButton2hour.Name = "RadioButton2hour"
      '
      'RadioButton3hour
      '
      resources.ApplyResources(Me.RadioButton3hour, "RadioButton3hour")
      Me.RadioButton3hour.Name = "RadioButton3hour"
      '
      'RadioButton4hour
      '
      resources.ApplyResources(Me.RadioButton4hour, "RadioButton4hour")
      Me.RadioButton4hour.Name = "RadioButton4hour"
      '
      'RadioButton5hour
      '
      resources.ApplyResources(Me.RadioButton5hour, "RadioButton5hour")
      Me.RadioButton5hour.Name = "RadioButton5hour"
      '
      'RadioButtonCustom
      '
      resources.ApplyResources(Me.RadioButtonCustom, "RadioButtonCustom")
      Me.RadioButtonCustom.Name = "RadioButtonCustom"
      '
      'TextBox1
      '
      resources.ApplyResources(Me.TextBox1, "TextBox1")
      Me.TextBox1.Name = "TextBox1"
      '
      'Label2
      '
      resources.ApplyResources(Me.Label2, "Label2")
      Me.Label2.Name = "Label2"
      '
      'RadioButton1wipe
      '
      resources.ApplyResources(Me.RadioButton1wipe, "RadioButton1wipe")
      Me.RadioButton1wipe.Name = "RadioButton1wipe"
      '
      'RadioButton2wipe
      '
      resources.ApplyResources(Me.RadioButton2wipe, "RadioButton2wipe")
      Me.RadioButton2wipe.Name = "RadioButton2wipe"
      '
      'RadioButton3wipe
      '
      resources.ApplyResources(Me.RadioButton3wipe, "RadioButton3wipe")
      Me.RadioButton3wipe.Name = "RadioButton3wipe"
      '
      'RadioButton4wipe
      '
      resources.ApplyResources(Me.RadioButton4wipe, "RadioButton4wipe")
      Me.RadioButton4wipe.Name = "RadioButton4wipe"
      '
      'RadioButton5wipe
      '
      resources.ApplyResources(Me.RadioButton5wipe, "RadioButton5wipe")
      Me.RadioButton5wipe.Name = "RadioButton5wipe"
      '
      'RadioButton6wipe
      '
      resources.ApplyResources(Me.RadioButton6wipe, "RadioButton6wipe")
      Me.RadioButton6wipe.Name = "RadioButton6wipe"
      '
      'GroupBox1
      '
      Me.GroupBox1.Controls.Add(Me.Label2)
      Me.GroupBox1.Controls.Add(Me.RadioButton1min)
      Me.GroupBox1.Controls.Add(Me.Label1)
      Me.GroupBox1.Controls.Add(Me.RadioButton2hour)
      Me.GroupBox1.Controls.Add(Me.TextBox1)
      Me.GroupBox1.Controls.Add(Me.RadioButton2min)
      Me.GroupBox1.Controls.Add(Me.RadioButtonCustom)
      Me.GroupBox1.Controls.Add(Me.RadioButton5min)
      Me.GroupBox1.Controls.Add(Me.RadioButton5hour)
      Me.GroupBox1.Controls.Add(Me.RadioButton10min)
      Me.GroupBox1.Controls.Add(Me.RadioButton4hour)
      Me.GroupBox1.Controls.Add(Me.RadioButton15min)
      Me.GroupBox1.Controls.Add(Me.RadioButton3hour)
      Me.GroupBox1.Controls.Add(Me.RadioButton30min)
      Me.GroupBox1.Controls.Add(Me.RadioButton1hour)
      resources.ApplyResources(Me.GroupBox1, "GroupBox1")
      Me.GroupBox1.Name = "GroupBox1"
      '
      'Label1
      '
      resources.ApplyResources(Me.Label1, "Label1")
      Me.Label1.Name = "Label1"
      '
      'GroupBox2
      '
      Me.GroupBox2.Controls.Add(Me.RadioButton6wipe)
      Me.GroupBox2.Controls.Add(Me.RadioButton3wipe)
      Me.GroupBox2.Controls.Add(Me.RadioButton5wipe)
      Me.GroupBox2.Controls.Add(Me.RadioButton1wipe)
      Me.GroupBox2.Controls.Add(Me.RadioButton4wipe)
      Me.GroupBox2.Controls.Add(Me.RadioButton2wipe)
      resources.ApplyResources(Me.GroupBox2, "GroupBox2")
      Me.GroupBox2.Name = "GroupBox2"
      '
      'GroupBox3
      '
      resources.ApplyResources(Me.GroupBox3, "GroupBox3")
      Me.GroupBox3.Controls.Add(Me.Button1)
      Me.GroupBox3.Controls.Add(Me.TextBox2)
      Me.GroupBox3.Name = "GroupBox3"
      '
      'Button1
      '
      resources.ApplyResources(Me.Button1, "Button1")
      Me.Button1.Name = "Button1"
      '
      'TextBox2
      '
      resources.ApplyResources(Me.TextBox2, "TextBox2")
      Me.TextBox2.Name = "TextBox2"
      '
      'TurbWipes
      '
      resources.ApplyResources(Me.TurbWipes, "TurbWipes")
      Me.TurbWipes.Name = "TurbWipes"
      '
      'Label3
      '
      resources.ApplyResources(Me.Label3, "Label3")
      Me.Label3.Name = "Label3"
      '
      'LoggingSetup
      '
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
      resources.ApplyResources(Me, "$this")
      Me.ControlBox = False
      Me.Controls.Add(Me.Label3)
      Me.Controls.Add(Me.TurbWipes)
      Me.Controls.Add(Me.GroupBox3)
      Me.Controls.Add(Me.Help)
      Me.Controls.Add(Me.Cancel)
      Me.Controls.Add(Me.OK)
      Me.Controls.Add(Me.GroupBox1)
      Me.Controls.Add(Me.GroupBox2)
      Me.MaximizeBox = False
      Me.Menu = Me.MainMenu1
      Me.MinimizeBox = False
      Me.Name = "LoggingSetup"
      Me.GroupBox1.ResumeLayout(False)
      Me.GroupBox1.PerformLayout()
      Me.GroupBox2.ResumeLayout(False)
      Me.GroupBox3.ResumeLayout(False)
      Me.GroupBox3.PerformLayout()
      Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Help As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents RadioButton1min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton30min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1hour As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2hour As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3hour As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4hour As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5hour As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCustom As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1wipe As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2wipe As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3wipe As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4wipe As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5wipe As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6wipe As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.Panel
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TurbWipes As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
End Class
