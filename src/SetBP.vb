''' <summary>
''' Shows the instrument's barometric pressure and lets it be changed. Main routes the reply to
''' "bp" here through SetBPTextBox while bpExpected is set; OK leaves the typed value in BPTextBox.
''' </summary>
Public Class SetBP
    Public bpExpected As Boolean = False

    Public Sub SetBPTextBox(ByVal text As String)
        BPTextBox.Text = text.Trim()
    End Sub

    ''' <summary>
    ''' Main has just sent "scroll -off"; "bp" is queued after it, so its reply comes on its own to
    ''' the "bp" branch, which puts it in the box.
    ''' </summary>
    Private Sub SetBP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BPTextBox.Text = ""
        bpExpected = True
        Main.commandsToExecute &= "|bp"
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
