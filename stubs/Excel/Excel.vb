' Stand-in for Microsoft Excel, a host program that can't be had here (there is no COM).
' CreateObject("Excel.Application") makes the class Excel.Application below. It holds only the
' members that Form1 calls, over an .xls workbook read and written with NPOI, and writes the
' workbooks it opened back to their files when the program ends.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Excel

    Public Enum XlDirection
        xlDown = -4121
    End Enum

    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks()

        Public Sub New()
            AddHandler System.Windows.Forms.Application.ApplicationExit, Sub() Workbooks.Save()
        End Sub

        ''' <summary>The index-th sheet (1-based) of the workbook opened last.</summary>
        Public Function Worksheets(ByVal index As Integer) As Worksheet
            Dim book As Workbook = Workbooks.Opened(Workbooks.Opened.Count - 1)
            Return New Worksheet(Me, book.Book.GetSheetAt(index - 1))
        End Function
    End Class

    Public Class Workbooks
        Friend ReadOnly Opened As New List(Of Workbook)

        Public Function Open(ByVal path As String) As Workbook
            Dim book As New Workbook(path)
            Opened.Add(book)
            Return book
        End Function

        Friend Sub Save()
            For Each book As Workbook In Opened
                Using stream As New IO.FileStream(book.Path, IO.FileMode.Create)
                    book.Book.Write(stream)
                End Using
            Next
        End Sub
    End Class

    Public Class Workbook
        Friend ReadOnly Path As String
        Friend ReadOnly Book As HSSFWorkbook

        Friend Sub New(ByVal path As String)
            Me.Path = path
            Using stream As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
                Book = New HSSFWorkbook(stream)
            End Using
        End Sub
    End Class

    Public Class Worksheet
        Public ReadOnly Property Application As Application
        Friend ReadOnly Sheet As ISheet

        Friend Sub New(ByVal app As Application, ByVal sheet As ISheet)
            Application = app
            Me.Sheet = sheet
        End Sub

        Public Function Range(ByVal address As String) As Range
            Dim area As CellRangeAddress = CellRangeAddress.ValueOf(address)
            Return New Range(Sheet, area.FirstRow, area.FirstColumn, area.LastRow, area.LastColumn)
        End Function

        ''' <summary>The cell at row and column (1-based); assigning to it sets its value.</summary>
        Public Property Cells(ByVal row As Integer, ByVal column As Integer) As Object
            Get
                Return New Range(Sheet, row - 1, column - 1, row - 1, column - 1)
            End Get
            Set(ByVal value As Object)
                CType(Cells(row, column), Range).Value = value
            End Set
        End Property
    End Class

    ''' <summary>A block of cells, held by 0-based first and last row and column.</summary>
    Public Class Range
        Private ReadOnly Sheet As ISheet
        Private ReadOnly Row1, Column1, Row2, Column2 As Integer

        Friend Sub New(ByVal sheet As ISheet, ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer)
            Me.Sheet = sheet
            Me.Row1 = row1
            Me.Column1 = column1
            Me.Row2 = row2
            Me.Column2 = column2
        End Sub

        ''' <summary>1-based row of the first cell.</summary>
        Public ReadOnly Property Row As Integer
            Get
                Return Row1 + 1
            End Get
        End Property

        ''' <summary>
        ''' Where Ctrl+Down goes from the first cell: from a filled cell whose next cell down is filled,
        ''' the last filled cell before the first empty one; otherwise the next filled cell below, or
        ''' the sheet's last row when there is none.
        ''' </summary>
        Public Function [End](ByVal direction As XlDirection) As Range
            Dim last As Integer = NPOI.SS.SpreadsheetVersion.EXCEL97.LastRowIndex
            Dim r As Integer = Row1
            If Filled(r) AndAlso Filled(r + 1) Then
                Do While Filled(r + 1)
                    r += 1
                Loop
            Else
                Do
                    r += 1
                Loop Until r >= last OrElse Filled(r)
            End If
            Return New Range(Sheet, r, Column1, r, Column1)
        End Function

        Private Function Filled(ByVal r As Integer) As Boolean
            Dim cell As ICell = Sheet.GetRow(r)?.GetCell(Column1)
            Return cell IsNot Nothing AndAlso cell.CellType <> CellType.Blank
        End Function

        ''' <summary>The first cell's value (Nothing when empty); setting it fills every cell, "" empties them.</summary>
        Public Property Value As Object
            Get
                Dim cell As ICell = Sheet.GetRow(Row1)?.GetCell(Column1)
                If cell Is Nothing Then Return Nothing
                Dim type As CellType = If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
                Select Case type
                    Case CellType.Numeric
                        Return cell.NumericCellValue
                    Case CellType.String
                        Return cell.StringCellValue
                    Case CellType.Boolean
                        Return cell.BooleanCellValue
                End Select
                Return Nothing
            End Get
            Set(ByVal value As Object)
                For r As Integer = Row1 To Row2
                    Dim sheetRow As IRow = Sheet.GetRow(r)
                    For c As Integer = Column1 To Column2
                        If TypeOf value Is String AndAlso value = "" Then
                            Dim cell As ICell = sheetRow?.GetCell(c)
                            If cell IsNot Nothing Then sheetRow.RemoveCell(cell)
                            Continue For
                        End If
                        If sheetRow Is Nothing Then sheetRow = Sheet.CreateRow(r)
                        If TypeOf value Is String Then
                            sheetRow.CreateCell(c).SetCellValue(CStr(value))
                        Else
                            sheetRow.CreateCell(c).SetCellValue(CDbl(value))
                        End If
                    Next
                Next
            End Set
        End Property
    End Class

End Namespace
