Imports System.IO
Imports ClosedXML.Excel
Imports Cht = DocumentFormat.OpenXml.Drawing.Charts
Imports Drw = DocumentFormat.OpenXml.Drawing

''' <summary>
''' The spreadsheet comparison helpers, by family, on two small workbooks (work and answer) that each
''' test writes with ClosedXML; the class is itself a verifier so that it reaches the helpers.
''' </summary>
Public Class SpreadsheetVerifierTests
    Inherits AbstractSpreadsheetVerifier
    Implements IDisposable

    ''' <summary>
    ''' Every workbook that Save writes, so Dispose can delete them after the test.
    ''' </summary>
    Private ReadOnly _files As New List(Of FileInfo)

    ''' <summary>
    ''' Required by the base class; the tests here call the comparison helpers directly, so this
    ''' only returns False.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Return False
    End Function

    Private Function Save(build As Action(Of IXLWorksheet)) As FileInfo
        Dim file = New FileInfo(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xlsx"))
        Using book As New XLWorkbook()
            ' Only one sheet, named S, so sheet index 0 and the name S point to the same sheet in
            ' every helper call.
            build(book.AddWorksheet("S"))
            book.SaveAs(file.FullName)
        End Using
        _files.Add(file)
        Return file
    End Function

    ''' <summary>
    ''' Writes the work and the answer workbook, each with one sheet "S", and opens them as this
    ''' verifier's documents.
    ''' </summary>
    Private Sub Load(work As Action(Of IXLWorksheet), answer As Action(Of IXLWorksheet))
        ' Sets the base class's fields directly: the work file first, then the answer file, each
        ' opened both as an Open XML document and as an office document.
        _workFile = Save(work)
        _answerFile = Save(answer)
        _workDocument = OpenOpenXmlDocument(_workFile)
        _answerDocument = OpenOpenXmlDocument(_answerFile)
        _workOfficeDocument = OpenOfficeDocument(_workFile)
        _answerOfficeDocument = OpenOfficeDocument(_answerFile)
    End Sub

    ''' <summary>
    ''' xUnit disposes each test's instance through IDisposable, which reaches this method. The base
    ''' is disposed first, then both office documents, and the files are deleted last.
    ''' </summary>
    Private Overloads Sub Dispose() Implements IDisposable.Dispose
        MyBase.Dispose()
        _workOfficeDocument?.Dispose()
        _answerOfficeDocument?.Dispose()
        _files.ForEach(Sub(f) f.Delete())
    End Sub

    <Fact>
    Public Sub CellsAndFormulas()
        Load(Sub(s)
                 s.Cell("A1").Value = "売上"
                 s.Cell("B2").FormulaA1 = "SUM(B3:B4)"
                 s.Cell("C1").Style.Font.Bold = True
                 s.Cell("C1").Style.NumberFormat.Format = "0.00_ "
                 s.Cell("D1").Style.Fill.BackgroundColor = XLColor.Yellow
                 s.Cell("D1").Style.Alignment.WrapText = True
                 s.Column(5).Width = 20
             End Sub,
             Sub(s)
                 s.Cell("A1").Value = "売上"
                 s.Cell("A2").Value = "x"
                 s.Cell("B2").FormulaA1 = "SUM(B3:B5)"
                 s.Cell("C1").Style.NumberFormat.Format = "#,##0"
                 s.Column(5).Width = 20.2
             End Sub)
        ' Both A1 cells hold the same text.
        Assert.True(IsSameString("S", 1, "A"))
        ' A2 is empty in the work sheet but holds x in the answer.
        Assert.False(IsSameString(0, 0, 2, "A", 2, "B"))
        ' The formulas differ, SUM(B3:B4) against SUM(B3:B5), so with no list the check fails;
        ' listing the work's formula lets it pass.
        Assert.False(IsSameFormulaA1(0, 2, "B", 0, Nothing))
        Assert.True(IsSameFormulaA1(0, 2, "B", 0, New List(Of String) From {"SUM(B3:B4)"}))
        ' Neither C1 sets a font size, so both keep the default and match, while only the work's
        ' C1 is bold.
        Assert.True(IsSameCellFontSize(0, 1, "C", 0))
        Assert.False(IsSameCellFontBold(0, 1, "C", 0))
        ' The C1 number formats differ; passing the work's format 0.00_ in the list, with False as
        ' the last argument, makes the style check pass.
        Assert.False(IsSameCellStyle(0, 1, "C", 0))
        Assert.True(IsSameCellStyle(0, 1, "C", 0, New List(Of String) From {"0.00_ "}, False))
        ' A1 has no fill on either side, while only the work's D1 is yellow and wraps its text.
        Assert.True(IsSameCellFill(0, 1, "A", 0))
        Assert.False(IsSameCellFill(0, 1, "D", 0))
        Assert.False(IsSameCellWrapText(0, 1, "D", 0))
        Assert.True(IsSameCellStyleFull(WorkDocument.GetCellStyle(0, 1, 3), AnswerDocument.GetCellStyle(0, 1, 3)))
        ' Column E is 20 wide in the work and 20.2 in the answer, a difference of 0.2, so a
        ' tolerance of 0.25 passes and 0.1 fails.
        Assert.True(IsSameColumnWidth(0, 0, 5, 0.25))
        Assert.False(IsSameColumnWidth(0, 0, 5, 0.1))
    End Sub

    <Fact>
    Public Sub ColorsAndRanges()
        ' Builds an accent colour from percentage RGB with red at the given portion; portions are
        ' in thousandths of a percent, so 100000 is full red.
        Dim red = Function(portion As Integer) New Drw.Accent1Color(New Drw.RgbColorModelPercentage() With {.RedPortion = portion, .GreenPortion = 0, .BluePortion = 0})
        Assert.False(IsSameVal_Color2Type(red(100000), red(0)))
        Assert.True(IsSameVal_Color2Type(red(100000), red(100000)))
        ' AbstractSpreadsheetVerifier shadows the range overloads, so the UInteger one is reached by reflection.
        Dim withinTwo = Function(work As UInteger, answer As UInteger) CBool(GetType(AbstractVerifier).GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Single(Function(m) m.Name = "IsSameVal_OpenXmlSimpleType" AndAlso m.GetParameters()(2).ParameterType Is GetType(UInteger)).
            MakeGenericMethod(GetType(DocumentFormat.OpenXml.UInt32Value)).Invoke(Me, {New DocumentFormat.OpenXml.UInt32Value(work), New DocumentFormat.OpenXml.UInt32Value(answer), 2UI}))
        ' 1 and 0 differ by 1, which is within 2; 3 and 0 differ by 3, which is not.
        Assert.True(withinTwo(1UI, 0UI))
        Assert.False(withinTwo(3UI, 0UI))
    End Sub

    <Fact>
    Public Sub StringsSkipHiddenRows()
        Load(Sub(s)
                 s.Cell("A1").Value = "a" : s.Cell("A2").Value = "b" : s.Cell("A3").Value = "c"
                 ' Row 2 differs between the sheets but is hidden in both, so only the comparison
                 ' that skips hidden rows passes.
                 s.Row(2).Hide()
             End Sub,
             Sub(s)
                 s.Cell("A1").Value = "a" : s.Cell("A2").Value = "z" : s.Cell("A3").Value = "c"
                 s.Row(2).Hide()
             End Sub)
        Assert.True(IsSameStringWithoutHidden(0, 0, 1, "A", 3, "A"))
        Assert.False(IsSameString(0, 0, 1, "A", 3, "A"))
    End Sub

    Private Shared Sub AddTable(s As IXLWorksheet, theme As XLTableTheme, filter As String)
        ' A header row and two data rows, so the table covers A1:B3 in both workbooks and the
        ' references match.
        s.Cell("A1").Value = "品名" : s.Cell("B1").Value = "数"
        s.Cell("A2").Value = "x" : s.Cell("B2").Value = 1
        s.Cell("A3").Value = "y" : s.Cell("B3").Value = 2
        Dim table = s.Range("A1:B3").CreateTable("T")
        table.Theme = theme
        ' Filters the table's first column on the given value; the callers pass x and y, so the
        ' filters differ.
        table.AutoFilter.Column(1).EqualTo(filter)
    End Sub

    <Fact>
    Public Sub Tables()
        Load(Sub(s) AddTable(s, XLTableTheme.TableStyleMedium2, "x"),
             Sub(s) AddTable(s, XLTableTheme.TableStyleLight9, "y"))
        Dim work = WorkDocument.GetTable(0, "T")
        Dim answer = AnswerDocument.GetTable(0, "T")
        Assert.True(IsSameTableReference(work, answer))
        ' The themes differ (TableStyleMedium2 against TableStyleLight9) while the references
        ' match; the list argument makes the differing filters pass.
        Assert.False(IsSameTableStyle(work, answer))
        Assert.False(IsSameTableAutoFilter(work, answer))
        Assert.True(IsSameTableAutoFilter(work, answer, New List(Of String) From {"数"}))
    End Sub

    <Fact>
    Public Sub ConditionalFormats()
        Load(Sub(s) s.Range("A1:A3").AddConditionalFormat().WhenGreaterThan(5).Fill.SetBackgroundColor(XLColor.Red),
             Sub(s) s.Range("A1:A3").AddConditionalFormat().WhenGreaterThan(7).Fill.SetBackgroundColor(XLColor.Red))
        ' Both rules cover A1:A3 and differ only in their threshold, 5 against 7; the list naming
        ' 5 lets the check pass.
        Assert.False(IsSameConditionalFormatting(0, "A1:A3", 0))
        Assert.True(IsSameConditionalFormatting(0, "A1:A3", 0, New List(Of String) From {"5"}))
        ' B1 has no rule in either sheet, and the test expects no rule on both sides to count as
        ' the same.
        Assert.True(IsSameConditionalFormatting(0, "B1", 0))
    End Sub

    <Fact>
    Public Sub PageSetupAndPrinting()
        Load(Sub(s)
                 s.Cell("A1").Value = 1
                 s.PageSetup.PageOrientation = XLPageOrientation.Landscape
                 s.PageSetup.PrintAreas.Add("A1:B2")
                 s.PageSetup.Margins.Left = 1
                 ' &P is the header and footer code for the page number; both footers have the
                 ' same centre text.
                 s.PageSetup.Footer.Center.AddText("&P ページ")
                 s.PageSetup.CenterHorizontally = True
             End Sub,
             Sub(s)
                 s.Cell("A1").Value = 1
                 s.PageSetup.PageOrientation = XLPageOrientation.Landscape
                 s.PageSetup.PrintAreas.Add("A1:B3")
                 s.PageSetup.Footer.Center.AddText("&P ページ")
             End Sub)
        ' Neither sheet sets a paper size, so both keep the default.
        Assert.True(IsSamePageOrientation(0, 0))
        Assert.True(IsSamePaperSize(0, 0))
        ' The print areas A1:B2 and A1:B3 differ, and only the work sets a left margin.
        Assert.False(IsSamePrintArea(0, 0))
        Assert.False(IsSamePageMargins(0, SheetIndexType.Work))
        ' With Nothing the footers match; the test expects the string &Lx to make the check fail.
        Assert.True(IsSameFooter(0, 0, Nothing))
        Assert.False(IsSameFooter(0, 0, "&Lx"))
        ' Only the work centres horizontally, so the print options differ.
        Assert.False(IsSamePrintOptions(0, 0, False))
        Assert.True(IsSameSheetViewValues(1, SheetIndexType.Order))
    End Sub

    <Fact>
    Public Sub CommentsAndSparklines()
        Load(Sub(s)
                 s.Range("A1:C1").Value = 1
                 s.Cell("A2").Comment.AddText("確認")
                 s.SparklineGroups.Add("D1", "A1:C1")
             End Sub,
             Sub(s)
                 s.Range("A1:C1").Value = 1
                 s.Cell("A2").Comment.AddText("確認済み")
                 s.SparklineGroups.Add("D1", "A1:C1").SetType(XLSparklineType.Column)
             End Sub)
        ' The comment texts at A2 differ; A3 has no comment on either side, which the test expects
        ' to count as the same.
        Assert.False(IsSameComment(0, 2, "A"))
        Assert.True(IsSameComment(0, 3, "A", 0))
        ' The work's sparkline keeps the default type and the answer's is set to column, so D1
        ' differs.
        Assert.False(IsSameSparkLine(0, 0, 1, "D"))
    End Sub

    <Fact>
    Public Sub LinksAndNames()
        Load(Sub(s)
                 s.Cell("A1").Hyperlink = New XLHyperlink("https://example.com/a")
                 s.Range("B1:C1").Merge().FirstCell().Hyperlink = New XLHyperlink("'S'!A1", "")
                 s.PageSetup.SetRowsToRepeatAtTop(1, 1)
             End Sub,
             Sub(s)
                 s.Cell("A1").Hyperlink = New XLHyperlink("https://example.com/b")
                 s.Range("B1:C1").Merge().FirstCell().Hyperlink = New XLHyperlink("'S'!A1", "")
             End Sub)
        ' A1 links to different external addresses, so that check fails, while the merged B1:C1
        ' links to the same internal cell in both.
        Assert.False(IsSameCellHyperLink(0, 1, "A", 0))
        Assert.True(IsSameMergeCellHyperLink(0, "B1:C1", 0))
        ' Rows repeated at the top are stored as a defined name, so the work sheet has exactly one
        ' and the answer none.
        Assert.Single(WorkDocument.GetDefinedNames(0))
        Assert.Empty(AnswerDocument.GetDefinedNames(0))
    End Sub

    <Fact>
    Public Sub Charts()
        ' Namespace declarations the chart fragment needs in order to parse: c for chart elements
        ' and a for the drawing text of the title.
        Const Ns = "xmlns:c=""http://schemas.openxmlformats.org/drawingml/2006/chart"" xmlns:a=""http://schemas.openxmlformats.org/drawingml/2006/main"""
        ' Builds a chart from XML with a title and one clustered bar series over S!$B$2:$B$3;
        ' direction goes into barDir, where col draws columns and bar draws horizontal bars.
        Dim chart = Function(title As String, direction As String) New Cht.Chart(
            "<c:chart " & Ns & "><c:title><c:tx><c:rich><a:p><a:r><a:t>" & title & "</a:t></a:r></a:p></c:rich></c:tx></c:title>" &
            "<c:plotArea><c:barChart><c:barDir val=""" & direction & """/><c:grouping val=""clustered""/>" &
            "<c:ser><c:val><c:numRef><c:f>S!$B$2:$B$3</c:f></c:numRef></c:val></c:ser></c:barChart></c:plotArea></c:chart>")
        Dim work = chart("売上", "col")
        ' Only the title text decides this check: the same title with a different direction
        ' passes, and a different title fails.
        Assert.True(IsSameGraphTitle(work, chart("売上", "bar")))
        Assert.False(IsSameGraphTitle(work, chart("件数", "col")))
        ' The bar charts differ only in direction: col against col passes, col against bar fails.
        Assert.True(IsSameBarChart(work.PlotArea.GetFirstChild(Of Cht.BarChart), chart("x", "col").PlotArea.GetFirstChild(Of Cht.BarChart)))
        Assert.False(IsSameBarChart(work.PlotArea.GetFirstChild(Of Cht.BarChart), chart("x", "bar").PlotArea.GetFirstChild(Of Cht.BarChart)))
    End Sub

    <Fact>
    Public Sub PointsAndSegmentsOnPolygonEdges()
        ' Each point lies on the line through the two ends: horizontal, vertical with the ends
        ' reversed, and diagonal. (15,15) lies on the diagonal's extension beyond (10,10), outside
        ' the segment, and fails.
        Assert.True(IsPresenceOnLine(New Point(5, 0), New Point(0, 0), New Point(10, 0)))
        Assert.True(IsPresenceOnLine(New Point(0, 5), New Point(0, 10), New Point(0, 0)))
        Assert.True(IsPresenceOnLine(New Point(5, 5), New Point(0, 0), New Point(10, 10)))
        Assert.False(IsPresenceOnLine(New Point(15, 15), New Point(10, 10), New Point(0, 0)))
        ' A segment across the square from its left edge to its right edge lies inside it.
        Dim square = New List(Of Point) From {New Point(0, 0), New Point(10, 0), New Point(10, 10), New Point(0, 10)}
        Assert.True(IsIntersected(New Point(0, 5), New Point(10, 5), square))
    End Sub

End Class
