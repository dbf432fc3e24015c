''' <summary>
''' A dialog for editing three logging settings held in public fields: the interval, the number of
''' wipes and the log file name. Callers can set the fields before showing the dialog and read them
''' afterwards. Load passes the current values through the radio-button handlers so that the
''' matching radio button, or the custom text box, is selected. The radio handlers and TextBox1's
''' LostFocus keep Interval and LogIntervalIsSeconds matched to the controls. OK checks all three
''' values and closes with DialogResult.OK only when each check passes.
''' </summary>
Public Class LoggingSetup

  Private painted As Boolean

  Public Interval As String = "1"
  Public WipeTimes As String = "1"
  Public LogFile As String = "DEFAULT.LOG"
  Public LogIntervalIsSeconds As Boolean = False

  Private Sub TextBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
    If TextBox1.Text.Length = 0 Then
      TextBox1.Text = ""
    End If
    Interval = TextBox1.Text
    ' A trailing "s" means seconds only when Main.canLogInSeconds is set. For example, "30s" gives
    ' Interval "30" with the flag True. Without that support, "30s" stays in Interval and fails
    ' the number conversion in OK.
    If (Interval.IndexOf("s") <> -1) And Main.canLogInSeconds Then
      LogIntervalIsSeconds = True
      Interval = Interval.Substring(0, Interval.Length - 1)
    Else
      LogIntervalIsSeconds = False
    End If

  End Sub

  Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1min.CheckedChanged, RadioButton2min.CheckedChanged, RadioButton5min.CheckedChanged, _
  RadioButton10min.CheckedChanged, RadioButton15min.CheckedChanged, RadioButton30min.CheckedChanged, RadioButton1hour.CheckedChanged, RadioButton2hour.CheckedChanged, RadioButton3hour.CheckedChanged, RadioButton4hour.CheckedChanged, _
  RadioButton5hour.CheckedChanged, RadioButtonCustom.CheckedChanged

    Dim button = DirectCast(sender, RadioButton)
    ' Only Load sends a sender with no name, because the designer's buttons all have names. When
    ' the interval is not in seconds, the loop selects the GroupBox1 radio button whose Text
    ' equals Interval. Otherwise the value goes into TextBox1 and the custom button is selected,
    ' which runs this handler again through the named branch.
    If button.Name.Length = 0 Then
      If Not LogIntervalIsSeconds Then
        For Each child As Control In GroupBox1.Controls
          Dim radio As RadioButton
          Try
            ' Children of the group box that are not radio buttons fail the cast and are skipped.
            radio = DirectCast(child, RadioButton)
          Catch ex As Exception
            Continue For
          End Try
          If radio.Text = Interval Then
            radio.Checked = True
            Exit Sub
          End If
        Next
      End If
      TextBox1.Text = Interval
      If LogIntervalIsSeconds Then TextBox1.Text = TextBox1.Text & "s"
      RadioButtonCustom.Checked = True
    Else
      ' The button being unchecked also raises CheckedChanged, so only the newly checked button
      ' updates the state.
      If button.Checked Then
        LogIntervalIsSeconds = False
        button.Focus()
        If button.Equals(RadioButtonCustom) Then
          ' This path does not check Main.canLogInSeconds, so "45s" becomes "45" with the seconds
          ' flag set. OK later rejects the suffix when seconds are not supported.
          Interval = TextBox1.Text
          If Interval.IndexOf("s") <> -1 Then
            LogIntervalIsSeconds = True
            Interval = Interval.Substring(0, Interval.Length - 1)
          End If
          TextBox1.Enabled = True
          TextBox1.Focus()
        Else
          Interval = button.Text
          TextBox1.Enabled = False
        End If
      End If
    End If

  End Sub

  Private Sub RadioButtonwipe_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1wipe.CheckedChanged, RadioButton2wipe.CheckedChanged, RadioButton3wipe.CheckedChanged, RadioButton4wipe.CheckedChanged, _
  RadioButton5wipe.CheckedChanged, RadioButton6wipe.CheckedChanged

    Dim button = DirectCast(sender, RadioButton)
    If button.Checked Then
      button.Focus()
      WipeTimes = button.Text
    End If

  End Sub

  Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                       Handles OK.Click

    Try
      ' Text that is not a number, or is outside the Int16 range, throws. A negative value fails
      ' the UShort conversion. Both cases go to the Catch, so the later check rejects only 0.
      Dim intervalValue As UShort = Convert.ToInt16(Interval)
      If RadioButtonCustom.Checked And (TextBox1.Text.IndexOfAny(CType("s", Char())) <> -1) And Not Main.canLogInSeconds Then
        MessageBox.Show("This manta version does not support seconds.")
        TextBox1.Focus()
        Exit Sub
      ElseIf intervalValue <= 0 Then
        MessageBox.Show("The Logging Interval cannot be 0.")
        Exit Sub
      End If
    Catch ex As Exception
      ' The Catch tells an unsupported "s" suffix apart from other text that is not a number, so
      ' each gets its own message.
      If (TextBox1.Text.IndexOfAny(CType("s", Char())) <> -1) And Not Main.canLogInSeconds Then
        MessageBox.Show("This manta version does not support seconds.")
        TextBox1.Focus()
        Exit Sub
      End If
      MessageBox.Show("The Logging Interval is not a number.")
      Exit Sub
    End Try
    Try
      ' Same rule as the interval: 0 is rejected, and text that is not a number, or is negative,
      ' is reported as not a number.
      Dim wipeCount As UShort = Convert.ToInt16(WipeTimes)
      If wipeCount <= 0 Then
        MessageBox.Show("The Number of Wipes cannot be 0.")
        Exit Sub
      End If
    Catch ex As Exception
      MessageBox.Show("The Number of Wipes is not a number.")
      Exit Sub
    End Try
    Try
      LogFile = TextBox2.Text
      If LogFile.Length <= 0 Then
        MessageBox.Show("The Log file name cannot be empty.")
        Exit Sub
      ElseIf LogFile.IndexOfAny(CType(" /\?><,*&^%$#@!|", Char())) <> -1 Then
        MessageBox.Show("The Log file name cannot contain /\?><,*&^%$#@!| or spaces.")
        Exit Sub
      End If
    Catch ex As Exception
      MessageBox.Show("The Log file name is not valid.")
      Exit Sub
    End Try

    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
    ' The fields may already hold values changed by the handlers. Only the Cancel result marks
    ' them as not confirmed.
    TextBox1.Text = ""
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()

  End Sub

  Private Sub LoggingSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' This new button has no name, which sends RadioButton_CheckedChanged into its Load branch.
    Dim button As New RadioButton
    button.Text = Interval
    button.Checked = True
    RadioButton_CheckedChanged(button, Nothing)

    Dim button2 As New RadioButton
    button2.Text = WipeTimes
    button2.Checked = True
    ' Because button2 is checked, the handler only copies its Text back into WipeTimes. It does
    ' not select a wipe radio button.
    RadioButtonwipe_CheckedChanged(button2, Nothing)

    TextBox2.Text = LogFile
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    ' The chosen file replaces the name only when NewMantaLog returns OK.
    If NewMantaLog.ShowDialog = System.Windows.Forms.DialogResult.OK Then
      TextBox2.Text = NewMantaLog.chosenFile
    End If
  End Sub
End Class
