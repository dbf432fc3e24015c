Imports Xunit

<Collection("Program")>
Public Class ConnectTests
    <Fact>
    Public Sub ConnectsAndShowsHeaderColumns()
        Dim columns = Ui.Run(Function() Ui.Forms.Main.ListView1.Columns.Cast(Of ColumnHeader)().Select(Function(c) c.Text).ToArray())
        Assert.Equal({"Date", "Time", "Temp deg C"}, columns.Take(3).ToArray())
    End Sub
End Class
