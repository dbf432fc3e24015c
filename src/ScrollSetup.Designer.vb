<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScrollSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScrollSetup))
        Me.GroupBox1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.RadioButtonCustom = New System.Windows.Forms.RadioButton
        Me.RadioButton1min = New System.Windows.Forms.RadioButton
        Me.RadioButton2min = New System.Windows.Forms.RadioButton
        Me.RadioButton5min = New System.Windows.Forms.RadioButton
        Me.RadioButton10min = New System.Windows.Forms.RadioButton
        Me.RadioButton15min = New System.Windows.Forms.RadioButton
        Me.RadioButton30min = New System.Windows.Forms.RadioButton
        Me.RadioButton1hour = New System.Windows.Forms.RadioButton
        Me.Help = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.RadioButtonCustom)
        Me.GroupBox1.Controls.Add(Me.RadioButton1min)
        Me.GroupBox1.Controls.Add(Me.RadioButton2min)
        Me.GroupBox1.Controls.Add(Me.RadioButton5min)
        Me.GroupBox1.Controls.Add(Me.RadioButton10min)
        Me.GroupBox1.Controls.Add(Me.RadioButton15min)
        Me.GroupBox1.Controls.Add(Me.RadioButton30min)
        Me.GroupBox1.Controls.Add(Me.RadioButton1hour)
        Me.GroupBox1.Name = "GroupBox1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'RadioButtonCustom
        '
        resources.ApplyResources(Me.RadioButtonCustom, "RadioButtonCustom")
        Me.RadioButtonCustom.Name = "RadioButtonCustom"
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
        'MainMenu1
        '
        resources.ApplyResources(Me.MainMenu1, "MainMenu1")
        '
        'ScrollSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ControlBox = False
        Me.Controls.Add(Me.Help)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Menu = Me.MainMenu1
        Me.Name = "ScrollSetup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton1min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton30min As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1hour As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonCustom As System.Windows.Forms.RadioButton
    Friend WithEvents Help As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

End Class
