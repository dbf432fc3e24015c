' Stand-in for Microsoft Excel's interop assembly (skeleton; filled in with NPOI).
Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoFalse = 0
        msoCTrue = 1
    End Enum
End Namespace

Namespace Microsoft.Office.Interop.Excel
    Public Enum XlDirection
        xlUp = -4162
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(ByVal path As String) As Workbook
            Throw New System.NotImplementedException()
        End Function
    End Class

    Public Class Workbook
        Public Function Sheets(ByVal name As String) As Worksheet
            Throw New System.NotImplementedException()
        End Function
        Public Function Worksheets(ByVal name As String) As Worksheet
            Return Sheets(name)
        End Function
        Public Sub Close(ByVal save As Object, Optional ByVal fileName As Object = Nothing, Optional ByVal routeWorkbook As Object = Nothing)
        End Sub
    End Class

    Public Class Worksheet
        Public Property Name As String
        Public ReadOnly Property Shapes As New Shapes
        Public Property Cells(ByVal row As Integer, ByVal col As Object) As Object
            Get
                Return New Range()
            End Get
            Set(ByVal value As Object)
            End Set
        End Property
        Public Function Range(ByVal cell1 As String, Optional ByVal cell2 As String = Nothing) As Range
            Return New Range()
        End Function
    End Class

    Public Class Range
        Public ReadOnly Property Interior As New Interior
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Value As Object
        Public Function [End](ByVal direction As XlDirection) As Range
            Return Me
        End Function
    End Class

    Public Class Interior
        Public Property Color As Object
    End Class

    Public Class Shapes
        Public Sub AddPicture(ByVal fileName As String, ByVal linkToFile As Microsoft.Office.Core.MsoTriState, ByVal saveWithDocument As Microsoft.Office.Core.MsoTriState, ByVal left As Single, ByVal top As Single, ByVal width As Single, ByVal height As Single)
        End Sub
    End Class
End Namespace
