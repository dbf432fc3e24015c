''' <summary>
''' Shows comma-separated text as a table: the first line gives the columns, each further line a
''' row. Used for files viewed from the instrument, the calibration record and snapshot files.
''' </summary>
Public Class ViewFile

    Public Sub FillListView(ByVal text As String)
        Dim lines() As String = text.Replace(vbLf, "").Split(New Char() {vbCr}, StringSplitOptions.RemoveEmptyEntries)
        ListView1.Clear()
        If lines.Length = 0 Then Exit Sub
        For Each column As String In lines(0).Split(Main.DATADELIMITER)
            ListView1.Columns.Add(column, 80)
        Next
        For i As Integer = 1 To lines.Length - 1
            ListView1.Items.Add(New ListViewItem(lines(i).Split(Main.DATADELIMITER)))
        Next
    End Sub
End Class
