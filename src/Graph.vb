Public Class Graph
    Public NUMOFPOINTS As Integer = 100
    Public sensorTitle As String
    Public scalingFactor As Decimal
    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds NUMOFPOINTS + 1 values (0 to 100). Changing
    ''' NUMOFPOINTS afterwards does not resize it.
    ''' </summary>
    Public dataSet(NUMOFPOINTS) As Decimal

#Region "PAINT GRAPH"

    Private Sub Graph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'The source code here determines the format, size, margins and placement of the graph.
        Dim maxHeight, minHeight, curPoint As Decimal
        maxHeight = 0
        minHeight = 0
        Dim z As Integer

        Dim lastIndex As Integer
        Dim scaledSpacing, xPos, prevPoint As Decimal
        Dim pointIndex As Integer
        Dim valueSpan As Decimal = 0
        'get max and min height
        Dim myPen As New Pen(Color.Black)       'Create a new pen.
        Dim myBrush1 As Brush = New SolidBrush(Color.White)
        myPen.Width = 2
        ' Horizontal pixels per point, e.g. 140 / 100 = 1.4.
        scaledSpacing = GraphPicture1.Width / NUMOFPOINTS

        ' The current reading is taken from just before Graphs.currentStart, or the last index when
        ' it is 0. The range starts at that value plus or minus scalingFactor.
        If Graphs.currentStart > 0 Then
            maxHeight = dataSet(Graphs.currentStart - 1) + scalingFactor
            minHeight = dataSet(Graphs.currentStart - 1) - scalingFactor
        Else
            maxHeight = dataSet(NUMOFPOINTS) + scalingFactor
            minHeight = dataSet(NUMOFPOINTS) - scalingFactor
        End If
        Me.GraphSensorType.Text = sensorTitle
        Dim formGraphics As System.Drawing.Graphics = Me.CreateGraphics()
        ' Hidden so the picture box does not cover lines drawn straight on the control. Its bounds
        ' still give the plot area.
        GraphPicture1.Hide()
        formGraphics.FillRectangle(myBrush1, GraphPicture1.Left, GraphPicture1.Top, GraphPicture1.Width, GraphPicture1.Height)
        ' Until the array is full, only indexes below currentStart hold readings.
        If Not Graphs.graphArrayFull Then
            lastIndex = Graphs.currentStart - 1

        Else
            lastIndex = NUMOFPOINTS
        End If
        ' With fewer than two readings nothing is drawn and the labels keep their old text.
        If lastIndex > 0 Then
            For z = 0 To lastIndex
                curPoint = dataSet(z)
                ' Widens the range so every point stays at least scalingFactor inside it.
                If curPoint >= (maxHeight - scalingFactor) Then
                    maxHeight = curPoint + scalingFactor
                ElseIf curPoint <= (minHeight + scalingFactor) Then
                    minHeight = curPoint - scalingFactor
                End If
            Next
            ' Example: readings 10 to 12 with scalingFactor 1 give max 13, min 9 and a span of 4.
            valueSpan = maxHeight - minHeight
            xPos = GraphPicture1.Left

            If Graphs.graphArrayFull Then
                If Graphs.currentStart = 0 Then
                    For pointIndex = 1 To NUMOFPOINTS
                        ' The value becomes a fraction of the span, measured up from the bottom
                        ' edge. For example, 11 gives 0.5, so 117 - 44.5 - 1 = 71.5.
                        prevPoint = ((dataSet(pointIndex - 1) - minHeight) / valueSpan)
                        prevPoint = GraphPicture1.Bottom - (prevPoint * GraphPicture1.Height) - 1
                        curPoint = ((dataSet(pointIndex) - minHeight) / valueSpan)
                        curPoint = GraphPicture1.Bottom - (curPoint * GraphPicture1.Height) - 1
                        'Draws the line using the graph points calculated and sent here via dataset and points.

                        formGraphics.DrawLine(myPen, CSng(xPos), CSng(prevPoint), CSng(xPos + scaledSpacing), CSng(curPoint))
                        ' X follows drawing order, not array index.
                        xPos += scaledSpacing
                    Next pointIndex
                Else

                    ' Draws the part from currentStart to the end first, and on to index 0. The loop
                    ' below continues from the array start, so the newest reading ends up on the right.
                    For pointIndex = Graphs.currentStart + 1 To NUMOFPOINTS + 1
                        'counts through the array, using each datapoint as a (Y) location on the chart

                        prevPoint = ((dataSet(pointIndex - 1) - minHeight) / valueSpan)
                        prevPoint = GraphPicture1.Bottom - (prevPoint * GraphPicture1.Height) - 1
                        curPoint = ((dataSet(pointIndex Mod (NUMOFPOINTS + 1)) - minHeight) / valueSpan)
                        curPoint = GraphPicture1.Bottom - (curPoint * GraphPicture1.Height) - 1
                        'Draws the line using the graph points calculated and sent here via dataset and points.
                        formGraphics.DrawLine(myPen, CSng(xPos), CSng(prevPoint), CSng(xPos + scaledSpacing), CSng(curPoint))
                        xPos += scaledSpacing
                    Next pointIndex
                End If
            End If
            For pointIndex = 0 To Graphs.currentStart - 2

                prevPoint = ((dataSet(pointIndex) - minHeight) / valueSpan)
                prevPoint = GraphPicture1.Bottom - (prevPoint * GraphPicture1.Height) - 1
                curPoint = ((dataSet(pointIndex + 1) - minHeight) / valueSpan)
                curPoint = GraphPicture1.Bottom - (curPoint * GraphPicture1.Height) - 1
                'Draws the line using the graph points calculated and sent here via dataset and points.

                formGraphics.DrawLine(myPen, CSng(xPos), CSng(prevPoint), CSng(xPos + scaledSpacing), CSng(curPoint))
                xPos += scaledSpacing

            Next pointIndex
            If Graphs.currentStart > 0 Then
                GraphMaxLabel.Text = graphScale(maxHeight)
                GraphCurLabel.Text = graphScale(dataSet(Graphs.currentStart - 1))
                GraphMinLabel.Text = graphScale(minHeight)
            Else
                GraphMaxLabel.Text = graphScale(maxHeight)
                GraphCurLabel.Text = graphScale(dataSet(NUMOFPOINTS))
                GraphMinLabel.Text = graphScale(minHeight)
            End If

        End If
        formGraphics.Dispose()
        myPen.Dispose()
        myBrush1.Dispose()
    End Sub

    ''' <summary>
    ''' Rounds to a step set by size: 0.5 above 100, 0.25 above 10, otherwise 0.125 (negatives
    ''' included). From 1000 up it rounds to whole numbers. Decimal rounding is to even, e.g. 12.33
    ''' becomes 12.25 and 12.125 becomes 12.
    ''' </summary>
    Private Function graphScale(ByVal scale As Decimal) As Decimal
        If scale < 1000 Then
            If scale > 100 Then
                scale *= 2
                scale = Math.Round(scale)
                scale /= 2
                Return Math.Round(scale, 1)
            ElseIf scale > 10 Then
                scale *= 4
                scale = Math.Round(scale)
                scale /= 4
                Return Math.Round(scale, 2)
            Else
                scale *= 8
                scale = Math.Round(scale)
                scale /= 8
                Return Math.Round(scale, 3)
            End If
        Else
            Return Math.Round(scale)
        End If

    End Function
#End Region

End Class
