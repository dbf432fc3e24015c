Namespace My
    ' The application framework starts the program with the default instance of Main.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Manta2_Control_Software.Main
        End Sub
    End Class
End Namespace
