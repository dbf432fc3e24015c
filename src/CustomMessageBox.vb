''' <summary>
''' The program's message window: two lines and a help text that can change while it shows,
''' OK/Cancel that answer ShowDialog, and an automatic close after a few seconds.
''' </summary>
Public Class CustomMessageBox
    Public autoClose As Boolean = False
    Public ShowedError As Boolean = False

    Public Property Line1() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            Label1.Text = value
        End Set
    End Property

    Public Property Line2() As String
        Get
            Return Label2.Text
        End Get
        Set(ByVal value As String)
            Label2.Text = value
        End Set
    End Property

    Public Property HelpText() As String
        Get
            Return Label3.Text
        End Get
        Set(ByVal value As String)
            Label3.Text = value
        End Set
    End Property

    Public Sub hideOKs()
        OKButton.Visible = False
        CanButton.Visible = False
    End Sub

    Public Shadows Function ShowDialog() As DialogResult
        If Visible Then Hide()
        ' Once shown modeless, the window keeps its handle and stays among the open forms, all
        ' of which Mono's ShowDialog disables, this one too.
        If IsHandleCreated Then DestroyHandle()
        Return MyBase.ShowDialog()
    End Function

    Private Sub CustomMessageBox_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        CloseTimer.Stop()
        If Visible And autoClose Then
            CloseTimer.Start()
        ElseIf Not Visible Then
            OKButton.Visible = True
            CanButton.Visible = True
        End If
    End Sub

    Private Sub CloseTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles CloseTimer.Tick
        CloseTimer.Stop()
        Hide()
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        DialogResult = DialogResult.OK
        Hide()
    End Sub

    Private Sub CanButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CanButton.Click
        DialogResult = DialogResult.Cancel
        Hide()
    End Sub
End Class
