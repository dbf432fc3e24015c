''' <summary>
''' Lets the user choose a scroll interval from fixed radio buttons or a custom text entry. Interval
''' is read on load to preselect a choice, and pendingInterval tracks the current selection, copied
''' into Interval only on OK, so Cancel leaves Interval unchanged. Load sends a nameless temporary
''' RadioButton to the shared CheckedChanged handler, which then selects the button whose Text
''' matches Interval, or falls back to Custom.
''' </summary>
Public Class ScrollSetup
    Dim Painted As Boolean
    Public Interval As String
    Public pendingInterval As String
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Interval = pendingInterval
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ScrollSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Never added to the form; its empty Name is what the handler uses to recognise this call.
        Dim temporary As New RadioButton
        temporary.Text = Interval
        temporary.Checked = True
        RadioButton_CheckedChanged(temporary, Nothing)
    End Sub

    Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1min.CheckedChanged, RadioButton2min.CheckedChanged, RadioButton5min.CheckedChanged, RadioButton10min.CheckedChanged, RadioButton15min.CheckedChanged, RadioButton30min.CheckedChanged, RadioButton1hour.CheckedChanged, RadioButtonCustom.CheckedChanged
        Dim pressedButton As RadioButton = CType(sender, RadioButton)
        ' Only the synthetic call from ScrollSetup_Load has an empty Name. If Interval is "45" and
        ' no button's Text equals it, TextBox1 gets "45" and Custom is checked.
        If pressedButton.Name.Length = 0 Then
            ' The cast skips Label1 and TextBox1. A match needs Interval to equal a button's Text
            ' exactly. Checking it re-enters this handler, which sets pendingInterval.
            For Each ctrl As Control In GroupBox1.Controls
                Dim radio As RadioButton
                Try
                    radio = CType(ctrl, RadioButton)
                Catch ex As Exception
                    Continue For
                End Try
                If radio.Text = Interval Then
                    radio.Checked = True
                    Exit Sub
                End If
            Next
            ' Set before checking Custom, because the Custom branch copies TextBox1.Text into
            ' pendingInterval.
            TextBox1.Text = Interval
            RadioButtonCustom.Checked = True
        Else
            ' CheckedChanged fires for the button losing its check as well, so only the newly
            ' checked one updates state.
            If pressedButton.Checked Then
                pressedButton.Focus()
                If pressedButton.Equals(RadioButtonCustom) Then
                    pendingInterval = TextBox1.Text
                    TextBox1.Enabled = True
                    TextBox1.Focus()
                Else
                    pendingInterval = pressedButton.Text
                    TextBox1.Enabled = False
                End If
            End If
        End If

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' TextBox1 is enabled only while Custom is checked, so edits count only then.
        If TextBox1.Enabled Then
            pendingInterval = TextBox1.Text
        End If
    End Sub

    Public Sub New()
        InitializeComponent()

    End Sub

End Class
