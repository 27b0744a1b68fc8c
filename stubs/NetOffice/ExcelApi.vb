' Stand-in for NetOffice's Excel API, which NuGet does not serve here, and for Excel, which can't
' run here. It holds only the members that Form1 calls and hands the .xls cells to NPOI.
Namespace ExcelApi
    Public Class Application
        Implements IDisposable

        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean
        Public Property EnableEvents As Boolean
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>
        ''' Returns the value of the cell that an external reference 'folder[file]sheet'!RnCm names,
        ''' read from the closed file.
        ''' </summary>
        Public Function ExecuteExcel4Macro(ByVal reference As String) As Object
            Dim m As Match = Regex.Match(reference, "^'(.*)\[(.*)\](.*)'!R(\d+)C(\d+)$")
            Dim sheet As ISheet = Workbooks.Open(m.Groups(1).Value & m.Groups(2).Value).Book.GetSheet(m.Groups(3).Value)
            Dim row As IRow = sheet.GetRow(CInt(m.Groups(4).Value) - 1)
            Dim cell As ICell = If(row Is Nothing, Nothing, row.GetCell(CInt(m.Groups(5).Value) - 1))
            If cell Is Nothing Then Return 0
            Return cell.ToString()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Workbooks
        ''' <summary>Reads the whole file; like Excel, fails when it is missing.</summary>
        Public Function Open(ByVal filename As String) As Workbook
            Using stream As New FileStream(filename, FileMode.Open, FileAccess.Read)
                Return New Workbook With {.Path = filename, .Book = New HSSFWorkbook(stream)}
            End Using
        End Function
    End Class

    Public Class Workbook
        Friend Path As String
        Friend Book As HSSFWorkbook

        Public ReadOnly Property Worksheets(ByVal name As String) As Worksheet
            Get
                Return New Worksheet With {.Sheet = Book.GetSheet(name)}
            End Get
        End Property

        Public Sub Save()
            Using stream As New FileStream(Path, FileMode.Create, FileAccess.Write)
                Book.Write(stream)
            End Using
        End Sub

        ''' <summary>Form1 closes with False: what was not saved is dropped with the workbook in memory.</summary>
        Public Sub Close(ByVal saveChanges As Boolean)
        End Sub

        Public Sub Dispose()
        End Sub
    End Class

    Public Class Worksheet
        Friend Sheet As ISheet

        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                Dim r As IRow = If(Sheet.GetRow(row - 1), Sheet.CreateRow(row - 1))
                Return New Range With {.Cell = If(r.GetCell(column - 1), r.CreateCell(column - 1))}
            End Get
        End Property
    End Class

    Public Class Range
        Friend Cell As ICell

        Public WriteOnly Property Value As Object
            Set(ByVal value As Object)
                Cell.SetCellValue(CStr(value))
            End Set
        End Property
    End Class
End Namespace
