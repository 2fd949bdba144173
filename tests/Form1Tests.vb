Imports System.Reflection
Imports NPOI.HSSF.UserModel

''' <summary>Drives Form1 through its buttons on small .xls workbooks laid out as Form1 reads them.</summary>
Public Class Form1Tests
    ''' <summary>
    ''' Run's timer adds each message box text here in the order the boxes appear; xUnit makes a new
    ''' instance per test, so a test sees only its own messages.
    ''' </summary>
    Private ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Starts Form1 as the program does (Application.Run), presses the named buttons in turn and closes
    ''' it; the Excel stand-in then writes the workbook back. The file dialog is answered with path,
    ''' a message box with OK, its text kept in Messages. Returns the counts shown in Label8-12 at the end.
    ''' </summary>
    Private Function Run(ByVal path As String, ByVal ParamArray buttons() As String) As String()
        Dim form As New Form1
        Dim counts() As String = Nothing
        Dim queue As New Queue(Of String)(buttons)
        ' True from the moment a click is posted until it returns, so the next button waits while
        ' a click still has a dialog open.
        Dim busy As Boolean
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' Any open form other than Form1 is treated as a dialog it raised, and the last
                ' one opened is taken as the one on top.
                Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f IsNot form)
                If dialog IsNot Nothing Then
                    ' A file dialog whose focus is in its name box gets the path typed in before
                    ' its accept button is pressed; a form with no accept button is simply closed.
                    If TypeOf dialog.ActiveControl Is ComboBox Then dialog.ActiveControl.Text = path
                    ' Mono's message box keeps its text in msgbox_text.
                    Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then Messages.Add(text.GetValue(dialog))
                    If dialog.AcceptButton Is Nothing Then dialog.Close() Else dialog.AcceptButton.PerformClick()
                ElseIf Not busy AndAlso queue.Count = 0 Then
                    timer.Stop()
                    counts = {"Label8", "Label9", "Label10", "Label11", "Label12"}.Select(Function(n) form.Controls.Find(n, True)(0).Text).ToArray()
                    form.Close()
                ElseIf Not busy Then
                    busy = True
                    Dim button As Button = form.Controls.Find(queue.Dequeue(), True)(0)
                    ' Posting the click lets this tick return first; if the click opens a modal
                    ' dialog, later ticks run inside that dialog's loop and answer it while busy
                    ' stays True.
                    form.BeginInvoke(Sub()
                                         Try
                                             button.PerformClick()
                                         Finally
                                             busy = False
                                         End Try
                                     End Sub)
                End If
            End Sub
        timer.Start()
        ' Blocks until the timer closes the form; counts stays Nothing if the form closes any
        ' other way.
        Application.Run(form)
        Return counts
    End Function

    ''' <summary>A workbook of seven sheets: each of sheets 1-5 a heading row, then the rows given from column A.</summary>
    Private Shared Function Book(ByVal nodes()() As Double, ByVal materials()() As Double, ByVal elements()() As Double,
                                 ByVal supports()() As Double, ByVal loads()() As Double) As String
        Dim wb As New HSSFWorkbook
        ' These are the 1-based heading rows of sheets 1-5, and data starts on the row below: for
        ' example, sheet 1 has its heading on row 11 and its first node on row 12.
        Dim headings() As Integer = {11, 3, 9, 9, 9}
        Dim rows()()() As Double = {nodes, materials, elements, supports, loads}
        For s As Integer = 1 To 7
            Dim sheet = wb.CreateSheet("Sheet" & s)
            ' Sheets 6 and 7 are left empty so that Worksheets(6) and Worksheets(7) exist for the
            ' results.
            If s > 5 Then Continue For
            ' A text cell in column A right above the data lets Range.End(xlDown) from the heading
            ' stop at the last data row.
            sheet.CreateRow(headings(s - 1) - 1).CreateCell(0).SetCellValue("番号")
            For r As Integer = 0 To rows(s - 1).Length - 1
                Dim row = sheet.CreateRow(headings(s - 1) + r)
                For c As Integer = 0 To rows(s - 1)(r).Length - 1
                    row.CreateCell(c).SetCellValue(rows(s - 1)(r)(c))
                Next c
            Next r
        Next s
        ' A fresh file name for each call keeps tests from sharing a workbook.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xls")
        Using stream As New IO.FileStream(path, IO.FileMode.Create)
            wb.Write(stream)
        End Using
        Return path
    End Function

    ''' <summary>Cantilever strip 4 × 1 of four 1 × 1 elements, E = 1000, ν = 0, h = 1, fixed at x = 0, 0.5 at each node at x = 4.</summary>
    Private Shared Function Cantilever(ByVal corners As Func(Of Integer, Double())) As String
        ' Node n+1 sits at x = n \ 2, y = n Mod 2; for example, n = 5 gives node 6 at (2, 1).
        Dim nodes = Enumerable.Range(0, 10).Select(Function(n) New Double() {n + 1, n \ 2, n Mod 2}).ToArray()
        Dim elements = Enumerable.Range(1, 4).Select(Function(k) {CDbl(k)}.Concat(corners(k)).Concat({1.0}).ToArray()).ToArray()
        ' Nodes 1 and 2 at x = 0 have all three flags set, and nodes 9 and 10 at x = 4 carry 0.5
        ' each.
        Return Book(nodes, {New Double() {1, 0, 1000, 0, 1}}, elements,
                    {New Double() {1, 1, 1, 1}, New Double() {2, 1, 1, 1}},
                    {New Double() {9, 0.5, 0, 0}, New Double() {10, 0.5, 0, 0}})
    End Function

    Private Shared Function Sheet(ByVal path As String, ByVal index As Integer) As NPOI.SS.UserModel.ISheet
        Using stream As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
            ' Reads the file back from disk, so the asserts see what was saved when Form1 closed.
            Return New HSSFWorkbook(stream).GetSheetAt(index - 1)
        End Using
    End Function

    Private Shared Function Value(ByVal sheet As NPOI.SS.UserModel.ISheet, ByVal row As Integer, ByVal column As Integer) As Double
        ' Uses 1-based indexes like Cells; a missing row or cell fails instead of reading as zero.
        Return sheet.GetRow(row - 1).GetCell(column - 1).NumericCellValue
    End Function

    <Fact>
    Public Sub OpenedWorkbookIsTheOneRead()
        ' For k = 1 the corners are nodes 1, 3, 4, 2, which lie at (0,0), (1,0), (1,1), (0,1) and
        ' run counter-clockwise.
        Dim counts() As String = Run(Cantilever(Function(k) {2 * k - 1, 2 * k + 1, 2 * k + 2, 2 * k}), "Button7", "Button1")
        Assert.Equal({"10", "1", "4", "2", "2"}, counts)
    End Sub

    <Fact>
    Public Sub ButtonsWithoutWorkbookSaySo()
        ' Button7 is never pressed, so no workbook is open.
        Dim counts() As String = Run("", "Button1", "Button6", "Button8")
        Dim closed As String = "Excelが開かれていません.Excelを開いて再度実行してください。"
        ' Three presses give four messages, so one button shows two boxes.
        Assert.Equal({closed, "データが読み込まれていません.データ入力を実行してから計算してください。",
                      "計算が終了するまで、Excel、AutoCadをアクティブにさせないでください。", closed}, Messages)
        Assert.Equal({"", "", "", "", ""}, counts)
    End Sub

    ''' <summary>計算 pressed twice gives what once does; 転送 writes sheets 6 and 7.</summary>
    <Fact>
    Public Sub CantileverResultsReachSheets6And7()
        Dim path As String = Cantilever(Function(k) {2 * k - 1, 2 * k + 1, 2 * k + 2, 2 * k})
        Run(path, "Button7", "Button1", "Button6", "Button6", "Button8")
        Dim results = Sheet(path, 6)
        ' Row 12 is node 10, and its coordinates (4, 1) and its load 0.5 come back as written.
        Assert.Equal(4.0, Value(results, 12, 2))
        Assert.Equal(1.0, Value(results, 12, 3))
        Assert.Equal("X,Rx,Ry", results.GetRow(3).GetCell(3).StringCellValue)
        Assert.Equal(0.5, Value(results, 12, 5))
        For row As Integer = 11 To 12
            ' 0.256 equals P L³/(3 E I) with P = 1, L = 4, E = 1000 and I = 1/12, since 64 · 12 /
            ' 3000 = 0.256.
            Assert.Equal(0.256, Value(results, row, 8), 3)
            ' 0.096 equals P L²/(2 E I), since 16 · 12 / 2000 = 0.096.
            Assert.Equal(-0.096, Value(results, row, 10), 3)
        Next row
        Assert.Equal(0.256, Value(Sheet(path, 7), 11, 3), 3)
    End Sub

    <Fact>
    Public Sub CornerOrderIsTakenFromCoordinates()
        ' For k = 1 the corners are nodes 4, 1, 2, 3, which lie at (1,1), (0,0), (0,1), (1,0) and
        ' do not go around the element, yet the tip value must stay the same.
        Dim path As String = Cantilever(Function(k) {2 * k + 2, 2 * k - 1, 2 * k, 2 * k + 1})
        Run(path, "Button7", "Button1", "Button6", "Button8")
        Assert.Equal(0.256, Value(Sheet(path, 6), 12, 8), 3)
    End Sub

    ''' <summary>Square plate 1 × 1 of 8 × 8 elements, only w held on the edges, a force of 1 at the centre.</summary>
    <Fact>
    Public Sub SimplySupportedPlateHoldsOnlyW()
        ' The nodes form a 9 × 9 grid with spacing 1/8, so node 41 (n = 40) lies at (0.5, 0.5).
        Dim nodes = Enumerable.Range(0, 81).Select(Function(n) New Double() {n + 1, (n \ 9) / 8, (n Mod 9) / 8}).ToArray()
        ' With b = 9·(k\8) + k Mod 8 + 1, element k's corners are b, b+9, b+10, b+1, running
        ' counter-clockwise.
        Dim elements = Enumerable.Range(0, 64).Select(Function(k) New Double() {k + 1, 9 * (k \ 8) + k Mod 8 + 1, 9 * (k \ 8) + k Mod 8 + 10, 9 * (k \ 8) + k Mod 8 + 11, 9 * (k \ 8) + k Mod 8 + 2, 1}).ToArray()
        ' The product is zero only on the boundary, which gives 32 nodes; each of them has only
        ' its first flag set.
        Dim edges = nodes.Where(Function(n) n(1) * n(2) * (1 - n(1)) * (1 - n(2)) = 0).Select(Function(n) New Double() {n(0), 1, 0, 0}).ToArray()
        Dim path As String = Book(nodes, {New Double() {1, 0, 1000, 0.3, 0.1}}, elements, edges, {New Double() {41, 1, 0, 0}})
        Run(path, "Button7", "Button1", "Button6", "Button8")
        Dim D As Double = 1000 * 0.1 ^ 3 / (12 * (1 - 0.3 ^ 2))
        ' Node n is on row n + 2, so row 43 is node 41, and its value is scaled by D = E
        ' h³/(12(1−ν²)) before the four-place comparison.
        Assert.Equal(0.01183, Value(Sheet(path, 6), 43, 8) * D, 4)
    End Sub
End Class
