''' <summary>
''' The graph window of the Graphing menu: one Graph per parameter, fed by updateTextBox from a
''' shared ring buffer position (currentStart).
''' </summary>
Public Class Graphs
    Public GraphArray() As Graph = {}
    Public currentStart As Integer = 0
    Public graphArrayFull As Boolean = False
    Public IsGraphInitialized As Boolean = False

    Public Sub InitGraphs()
        IsGraphInitialized = False
        FlowLayoutPanel1.Controls.Clear()
        GraphArray = New Graph() {}
        currentStart = 0
        graphArrayFull = False
    End Sub

    Public Sub SetUpGraph(ByVal index As Integer, ByVal title As String, ByVal scaling As Decimal)
        Dim newGraph As New Graph
        newGraph.sensorTitle = title
        newGraph.scalingFactor = scaling
        If index >= GraphArray.Length Then ReDim Preserve GraphArray(index)
        GraphArray(index) = newGraph
        FlowLayoutPanel1.Controls.Add(newGraph)
        IsGraphInitialized = True
    End Sub

    Public Sub RedrawGraphs()
        If Visible Then
            For Each aGraph As Graph In GraphArray
                aGraph.Refresh()
            Next
        End If
    End Sub

    Private Sub Graphs_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing only hides the window, so the graphs keep their data.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
