Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Cht = DocumentFormat.OpenXml.Drawing.Charts
Imports Xdr = DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports X14 = DocumentFormat.OpenXml.Office2010.Excel

''' <summary>
''' Excel ブック (OpenXML) を読み取り専用で開き、シート・セル・書式・グラフなどの要素を取り出します。
''' シートのインデックスは、ブックの sheets 要素に並ぶ順の 0 から始まる位置です (GetSheetIndex の値)。
''' 行番号と列番号は 1 から始まります。
''' </summary>
Public Class SpreadsheetDocument
    Inherits OpenXmlDocument

    Sub New(file As FileInfo)
        MyBase.New(file)
    End Sub

    ''' <summary>
    ''' False opens the package read only. The Document property below hands the package back typed
    ''' as a spreadsheet.
    ''' </summary>
    Protected Overrides Function Open(file As FileInfo) As OpenXmlPackage
        Return DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(file.FullName, False)
    End Function

    ''' <summary>
    ''' Shadows hides the base Document behind a spreadsheet-typed one, and every workbook, sheet
    ''' and style lookup below goes through it.
    ''' </summary>
    Public Shadows ReadOnly Property Document As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument
        Get
            Return CType(_document, DocumentFormat.OpenXml.Packaging.SpreadsheetDocument)
        End Get
    End Property

#Region "ブック"
    Public Function GetWorkbookProperties() As WorkbookProperties
        Return Document.WorkbookPart.Workbook.WorkbookProperties
    End Function

    ''' <summary>
    ''' The list keeps the order of the workbook's sheets element, and a position in it is the sheet
    ''' index every other method takes.
    ''' </summary>
    Public Function GetSheets() As List(Of Sheet)
        Return Document.WorkbookPart.Workbook.Sheets.Elements(Of Sheet)().ToList()
    End Function

    Public Function GetSheetNames() As List(Of String)
        Return GetSheets().Select(Function(s) s.Name.Value).ToList()
    End Function

    ''' <summary>
    ''' シート名の位置を返します。ないときは -1 です。
    ''' </summary>
    Public Function GetSheetIndex(sheetName As String) As Integer
        ' IndexOf compares exactly and case-sensitively, so "sheet1" does not find "Sheet1"; a
        ' missing name gives -1.
        Return GetSheetNames().IndexOf(sheetName)
    End Function

    ''' <summary>
    ''' 最初のグラフシートを返します。ないときは Nothing です。
    ''' </summary>
    Public Function GetGraphSheet() As Sheet
        ' A sheet is a chart sheet when its relationship id resolves to a ChartsheetPart;
        ' worksheets resolve to a WorksheetPart instead.
        Return GetSheets().FirstOrDefault(Function(s) TypeOf Document.WorkbookPart.GetPartById(s.Id) Is ChartsheetPart)
    End Function

    ''' <summary>
    ''' ブック全体の定義された名前のうち、このシートに限られたもの (localSheetId がシートの位置のもの) を返します。
    ''' </summary>
    Public Function GetDefinedNames(sheetIndex As Integer) As IEnumerable(Of DefinedName)
        ' A workbook without defined names has no definedNames element, and that case returns an
        ' empty sequence rather than Nothing.
        Dim names = Document.WorkbookPart.Workbook.DefinedNames
        If names Is Nothing Then
            Return Enumerable.Empty(Of DefinedName)()
        End If
        ' Names without localSheetId apply to the whole workbook and are skipped. With sheetIndex
        ' 2, a name whose localSheetId is 2 is returned and a workbook-wide name is not.
        Return names.Elements(Of DefinedName)().Where(Function(n) n.LocalSheetId IsNot Nothing AndAlso n.LocalSheetId.Value = sheetIndex).ToList()
    End Function

    Private ReadOnly Property Stylesheet As Stylesheet
        Get
            ' The format methods below index into the lists of this stylesheet: cellXfs, fonts,
            ' fills, borders, numFmts, dxfs and cellStyles.
            Return Document.WorkbookPart.WorkbookStylesPart.Stylesheet
        End Get
    End Property
#End Region

#Region "シート"
    Private Function GetSheetPart(sheetIndex As Integer) As OpenXmlPart
        ' The index picks the sheet from GetSheets, and its id leads to the part. An index outside
        ' 0 to count - 1 throws ArgumentOutOfRangeException from the list indexer.
        Return Document.WorkbookPart.GetPartById(GetSheets()(sheetIndex).Id)
    End Function

    ''' <summary>
    ''' ワークシートのパートを返します。グラフシートのときは Nothing です。
    ''' </summary>
    Public Function GetWorkSheetPart(sheetIndex As Integer) As WorksheetPart
        ' TryCast gives Nothing for a chart sheet's ChartsheetPart instead of throwing.
        Return TryCast(GetSheetPart(sheetIndex), WorksheetPart)
    End Function

    Public Function GetWorkSheet(sheetIndex As Integer) As Worksheet
        Return GetWorkSheetPart(sheetIndex).Worksheet
    End Function

    Public Function GetRow(sheetIndex As Integer, rowIndex As Integer) As Row
        ' Rows are matched on their r attribute, which is 1-based like rowIndex. A row with no
        ' element in sheetData gives Nothing.
        Return GetWorkSheet(sheetIndex).GetFirstChild(Of SheetData)().Elements(Of Row)().FirstOrDefault(Function(r) r.RowIndex.Value = rowIndex)
    End Function

    Private Function GetCell(sheetIndex As Integer, row As Integer, column As Integer) As Cell
        ' A row missing from sheetData holds no cells, so the cell is Nothing as well.
        Dim rowElement = GetRow(sheetIndex, row)
        If rowElement Is Nothing Then
            Return Nothing
        End If
        ' Cells are found by their reference text; for example, column 3 in row 5 gives "C5". A
        ' cell without an r attribute is never matched.
        Dim reference = GetColumnLetterFromNumber(column) & row
        Return rowElement.Elements(Of Cell)().FirstOrDefault(Function(c) c.CellReference IsNot Nothing AndAlso c.CellReference.Value = reference)
    End Function

    ''' <summary>
    ''' 列番号を含む col 要素を返します。ないときは Nothing です。
    ''' </summary>
    Public Function GetColumn(sheetIndex As Integer, column As Integer) As Column
        ' The cols element is optional; without it, no column has its own settings.
        Dim columns = GetWorkSheet(sheetIndex).GetFirstChild(Of Columns)()
        If columns Is Nothing Then
            Return Nothing
        End If
        ' One col element covers every column from Min to Max, so column 4 matches one with Min 2
        ' and Max 5. The first matching element wins.
        Return columns.Elements(Of Column)().FirstOrDefault(Function(c) c.Min.Value <= column AndAlso column <= c.Max.Value)
    End Function

    Public Function IsVisibleColumn(sheetIndex As Integer, columnLetter As String) As Boolean
        Dim column = GetColumn(sheetIndex, GetColumnNumberFromLetter(columnLetter))
        ' A column with no col element, or with no hidden attribute, counts as visible.
        Return column Is Nothing OrElse column.Hidden Is Nothing OrElse Not column.Hidden.Value
    End Function

    Public Function IsBestFitColumn(sheetIndex As Integer, columnLetter As String) As Boolean
        Dim column = GetColumn(sheetIndex, GetColumnNumberFromLetter(columnLetter))
        ' Unlike visibility, best fit is True only when a col element explicitly sets bestFit.
        Return column IsNot Nothing AndAlso column.BestFit IsNot Nothing AndAlso column.BestFit.Value
    End Function

    ''' <summary>
    ''' 範囲 (例 "A1:H1") がそのまま結合されていればその要素を返します。ないときは Nothing です。
    ''' </summary>
    Public Function GetMergeCell(sheetIndex As Integer, address As String) As MergeCell
        ' The ref text must match exactly, so a merge that only contains the given range is not
        ' returned.
        Return GetWorkSheet(sheetIndex).Descendants(Of MergeCell)().FirstOrDefault(Function(m) m.Reference IsNot Nothing AndAlso m.Reference.Value = address)
    End Function

    ''' <summary>
    ''' セルのハイパーリンクを返します。列は番号でも文字でも指定できます。
    ''' </summary>
    Public Function GetCellHyperLink(sheetIndex As Integer, row As Integer, column As Object) As Hyperlink
        ' Column 2 or column "B" with row 3 both give the reference "B3".
        Dim reference = GetColumnLetterFromNumber(ToColumnNumber(column)) & row
        ' Links are matched on their ref text, so a link placed on a range such as "B3:C3" is not
        ' found for B3.
        Return GetWorkSheet(sheetIndex).Descendants(Of Hyperlink)().FirstOrDefault(Function(h) h.Reference IsNot Nothing AndAlso h.Reference.Value = reference)
    End Function

    Public Function GetAllComments(sheetIndex As Integer) As IEnumerable(Of Comment)
        ' The comments part exists only when the sheet has comments; without it, the result is an
        ' empty sequence.
        Dim part = GetWorkSheetPart(sheetIndex).WorksheetCommentsPart
        If part Is Nothing Then
            Return Enumerable.Empty(Of Comment)()
        End If
        Return part.Comments.Descendants(Of Comment)().ToList()
    End Function

    Public Function GetConditionalFormattings(sheetIndex As Integer) As IEnumerable(Of ConditionalFormatting)
        ' Only direct children of the worksheet are read here. Formats stored in the x14 extension
        ' are read by GetX14ConditionalFormatting.
        Return GetWorkSheet(sheetIndex).Elements(Of ConditionalFormatting)().ToList()
    End Function

    ''' <summary>
    ''' 適用先 (sqref) が address と一致する条件付き書式を返します。
    ''' </summary>
    Public Function GetConditionalFormatting(sheetIndex As Integer, address As String) As ConditionalFormatting
        ' sqref is compared as whole text, so a format applied to "A1:A10 C1:C10" matches only
        ' that exact string, with the ranges in the same order.
        Return GetConditionalFormattings(sheetIndex).FirstOrDefault(Function(c) c.SequenceOfReferences IsNot Nothing AndAlso c.SequenceOfReferences.InnerText = address)
    End Function

    ''' <summary>
    ''' 拡張部 (x14) にある、適用先が address と一致する条件付き書式を返します。
    ''' </summary>
    Public Function GetX14ConditionalFormatting(sheetIndex As Integer, address As String) As X14.ConditionalFormatting
        ' An x14 format keeps its range in an xm:sqref child element rather than in an attribute,
        ' so that child's text is what gets compared.
        Return GetWorkSheet(sheetIndex).Descendants(Of X14.ConditionalFormatting)().FirstOrDefault(
            Function(c) c.GetFirstChild(Of DocumentFormat.OpenXml.Office.Excel.ReferenceSequence)()?.InnerText = address)
    End Function

    Public Function GetPageSetup(sheetIndex As Integer) As PageSetup
        ' GetFirstChild gives Nothing when the sheet has no pageSetup element; GetRowBreaks
        ' behaves the same for rowBreaks.
        Return GetWorkSheet(sheetIndex).GetFirstChild(Of PageSetup)()
    End Function

    Public Function GetRowBreaks(sheetIndex As Integer) As RowBreaks
        Return GetWorkSheet(sheetIndex).GetFirstChild(Of RowBreaks)()
    End Function

    ''' <summary>
    ''' シートのテーブルを、シートに並ぶ順に返します。
    ''' </summary>
    Public Function GetTables(sheetIndex As Integer) As List(Of Table)
        Dim part = GetWorkSheetPart(sheetIndex)
        ' Each tablePart id resolves to a TableDefinitionPart owned by this worksheet. The table
        ' definition lives in that part, not in the sheet XML.
        Return part.Worksheet.Descendants(Of TablePart)().Select(Function(t) CType(part.GetPartById(t.Id), TableDefinitionPart).Table).ToList()
    End Function

    ''' <summary>
    ''' 名前 (name または displayName) でテーブルを返します。ないときは Nothing です。
    ''' </summary>
    Public Function GetTable(sheetIndex As Integer, tableName As String) As Table
        ' Either name may match, so a table can be found by its name or its displayName.
        Return GetTables(sheetIndex).FirstOrDefault(Function(t) t.Name?.Value = tableName OrElse t.DisplayName?.Value = tableName)
    End Function
#End Region

#Region "セルの書式"
    ''' <summary>
    ''' セルの書式 (cellXfs の xf) を返します。セルやその書式がないとき、useDefault が True なら
    ''' 既定の書式 (先頭の xf)、False なら Nothing を返します。
    ''' </summary>
    Public Function GetCellFormat(sheetIndex As Integer, row As Integer, column As Integer, useDefault As Boolean) As CellFormat
        Dim cell = GetCell(sheetIndex, row, column)
        ' Without useDefault, a missing cell or a cell with no s attribute gives Nothing. With
        ' useDefault, both fall back to xf 0.
        If (cell Is Nothing OrElse cell.StyleIndex Is Nothing) AndAlso Not useDefault Then
            Return Nothing
        End If
        ' The cell's s attribute is used when present; otherwise index 0 is passed.
        Return GetCellFormat(If(cell?.StyleIndex, New UInt32Value(0UI)))
    End Function

    Private Function GetCellFormat(styleIndex As UInt32Value) As CellFormat
        ' A missing index means 0. ElementAtOrDefault gives Nothing for an index past the end of
        ' cellXfs instead of throwing.
        Dim index = If(styleIndex Is Nothing, 0, CInt(styleIndex.Value))
        Return Stylesheet.CellFormats.Elements(Of CellFormat)().ElementAtOrDefault(index)
    End Function

    ''' <summary>
    ''' セルに適用されたセルのスタイル (cellStyles の要素、例「標準」) を返します。書式のないセルは既定の書式のスタイルです。
    ''' </summary>
    Public Function GetCellStyle(sheetIndex As Integer, row As Integer, column As Integer) As CellStyle
        ' A missing cell passes Nothing, which GetCellFormat reads as index 0, so that cell gets
        ' the style of the default xf.
        Return GetCellStyle(GetCell(sheetIndex, row, column)?.StyleIndex)
    End Function

    Public Function GetCellStyle(styleIndex As UInt32Value) As CellStyle
        Dim format = GetCellFormat(styleIndex)
        ' xfId links a cellXfs entry to the cellStyleXfs entry that a named style also points to.
        ' A missing xf or xfId is treated as 0.
        Dim formatId = If(format?.FormatId Is Nothing, 0UI, format.FormatId.Value)
        ' The named style is the one with the same xfId; for example, an xf with xfId 0 gives the
        ' cellStyle with xfId 0. The result is Nothing when there is no cellStyles element or no
        ' style matches.
        Return Stylesheet.CellStyles?.Elements(Of CellStyle)().FirstOrDefault(Function(s) s.FormatId IsNot Nothing AndAlso s.FormatId.Value = formatId)
    End Function

    Public Function GetCellBorder(sheetIndex As Integer, row As Integer, column As Integer) As Border
        Dim format = GetCellFormat(sheetIndex, row, column, True)
        ' With useDefault True, a missing cell still gets the first xf. Its borderId picks the
        ' border, and a missing borderId means border 0.
        Return Stylesheet.Borders.Elements(Of Border)().ElementAtOrDefault(If(format.BorderId Is Nothing, 0, CInt(format.BorderId.Value)))
    End Function

    Public Function GetCellFont(format As CellFormat) As Font
        ' fontId is a 0-based index into fonts, so fontId 2 is the third font. A missing fontId
        ' means font 0.
        Return Stylesheet.Fonts.Elements(Of Font)().ElementAtOrDefault(If(format.FontId Is Nothing, 0, CInt(format.FontId.Value)))
    End Function

    Public Function GetCellFill(format As CellFormat) As Fill
        ' fillId indexes fills the same way, and a missing fillId means fill 0.
        Return Stylesheet.Fills.Elements(Of Fill)().ElementAtOrDefault(If(format.FillId Is Nothing, 0, CInt(format.FillId.Value)))
    End Function

    ''' <summary>
    ''' 書式のユーザー定義の表示形式を返します。組み込みの表示形式のときは Nothing です。
    ''' </summary>
    Public Function GetNumberingFormat(format As CellFormat) As NumberingFormat
        ' Without a numFmts element no format is user-defined. Built-in ids also have no numFmt
        ' entry, so the search below finds nothing for them.
        If format?.NumberFormatId Is Nothing OrElse Stylesheet.NumberingFormats Is Nothing Then
            Return Nothing
        End If
        Return Stylesheet.NumberingFormats.Elements(Of NumberingFormat)().FirstOrDefault(Function(n) n.NumberFormatId.Value = format.NumberFormatId.Value)
    End Function

    ''' <summary>
    ''' 条件付き書式の書式 (dxfs の要素) を返します。
    ''' </summary>
    Public Function GetDifferentialFormat(formatId As UInt32Value) As DifferentialFormat
        If formatId Is Nothing OrElse Stylesheet.DifferentialFormats Is Nothing Then
            Return Nothing
        End If
        ' dxfId is a 0-based index into dxfs; an index past the end gives Nothing.
        Return Stylesheet.DifferentialFormats.Elements(Of DifferentialFormat)().ElementAtOrDefault(CInt(formatId.Value))
    End Function
#End Region

#Region "図とグラフ"
    Private Function GetDrawingsPart(sheetIndex As Integer) As DrawingsPart
        Dim part = GetSheetPart(sheetIndex)
        ' Worksheets and chart sheets are different part types that can both own a drawing, so the
        ' cast follows the part the sheet's id leads to.
        If TypeOf part Is ChartsheetPart Then
            Return CType(part, ChartsheetPart).DrawingsPart
        End If
        ' DrawingsPart is Nothing when the worksheet has no drawing, and the callers below check
        ' for that.
        Return CType(part, WorksheetPart).DrawingsPart
    End Function

    ''' <summary>
    ''' 描画の twoCellAnchor を返します。withAlternateContent が True なら、互換用の要素
    ''' (mc:AlternateContent) の中にあるものも返します。
    ''' </summary>
    Public Function GetTwoCellAncor(sheetIndex As Integer, withAlternateContent As Boolean) As IEnumerable(Of Xdr.TwoCellAnchor)
        Dim part = GetDrawingsPart(sheetIndex)
        If part Is Nothing Then
            Return Enumerable.Empty(Of Xdr.TwoCellAnchor)()
        End If
        ' Descendants also reaches anchors nested inside mc:AlternateContent, while Elements sees
        ' only the top-level anchors of the drawing.
        If withAlternateContent Then
            Return part.WorksheetDrawing.Descendants(Of Xdr.TwoCellAnchor)().ToList()
        End If
        Return part.WorksheetDrawing.Elements(Of Xdr.TwoCellAnchor)().ToList()
    End Function

    Public Function GetPictures(sheetIndex As Integer) As IEnumerable(Of Xdr.Picture)
        Dim part = GetDrawingsPart(sheetIndex)
        If part Is Nothing Then
            Return Enumerable.Empty(Of Xdr.Picture)()
        End If
        ' Descendants finds pictures at any depth, including those inside group shapes or
        ' alternate content.
        Return part.WorksheetDrawing.Descendants(Of Xdr.Picture)().ToList()
    End Function

    ''' <summary>
    ''' シート (ワークシートまたはグラフシート) のグラフのパートを、描画に並ぶ順に返します。
    ''' </summary>
    Public Function GetChartParts(sheetIndex As Integer) As IEnumerable(Of ChartPart)
        Dim part = GetDrawingsPart(sheetIndex)
        If part Is Nothing Then
            Return Enumerable.Empty(Of ChartPart)()
        End If
        ' Each c:chart reference holds a relationship id that is resolved in the drawing part,
        ' which owns the chart parts.
        Return part.WorksheetDrawing.Descendants(Of Cht.ChartReference)().Select(Function(c) CType(part.GetPartById(c.Id), ChartPart)).ToList()
    End Function

    Public Function GetCharts(sheetIndex As Integer) As IEnumerable(Of Cht.Chart)
        Return GetChartParts(sheetIndex).Select(Function(p) p.ChartSpace.GetFirstChild(Of Cht.Chart)()).ToList()
    End Function

    Public Function GetPlotAreas(sheetIndex As Integer) As List(Of Cht.PlotArea)
        ' Charts without a plot area are dropped, so the chart-type and axis lists below see only
        ' plot areas that exist.
        Return GetCharts(sheetIndex).Select(Function(c) c.PlotArea).Where(Function(p) p IsNot Nothing).ToList()
    End Function

    Public Function GetLineCharts(sheetIndex As Integer) As IEnumerable(Of Cht.LineChart)
        ' Elements takes the direct children of the plot area, where the chart types and axes sit.
        ' One plot area can hold several types, such as a bar chart and a line chart combined.
        Return GetPlotAreas(sheetIndex).SelectMany(Function(p) p.Elements(Of Cht.LineChart)()).ToList()
    End Function

    Public Function GetBarCharts(sheetIndex As Integer) As IEnumerable(Of Cht.BarChart)
        Return GetPlotAreas(sheetIndex).SelectMany(Function(p) p.Elements(Of Cht.BarChart)()).ToList()
    End Function

    Public Function GetValueAxis(sheetIndex As Integer) As IEnumerable(Of Cht.ValueAxis)
        Return GetPlotAreas(sheetIndex).SelectMany(Function(p) p.Elements(Of Cht.ValueAxis)()).ToList()
    End Function

    Public Function GetCategoryAxises(sheetIndex As Integer) As IEnumerable(Of Cht.CategoryAxis)
        Return GetPlotAreas(sheetIndex).SelectMany(Function(p) p.Elements(Of Cht.CategoryAxis)()).ToList()
    End Function

    ''' <summary>
    ''' グラフのスタイルの番号を返します。グラフスタイルのパート (cs:chartStyle の id) を優先し、
    ''' ないときは c:style (互換用の c14:style を含む) の値です。どちらもないときは Nothing です。
    ''' </summary>
    Public Function GetChartStyleId(chartPart As ChartPart) As String
        If chartPart Is Nothing Then
            Return Nothing
        End If
        ' A chart style part is a child part of the chart part, and its cs:chartStyle id takes
        ' precedence over c:style.
        Dim chartStyle = chartPart.GetPartsOfType(Of ChartStylePart)().FirstOrDefault()?.ChartStyle
        If chartStyle?.Id IsNot Nothing Then
            Return chartStyle.Id.InnerText
        End If
        ' Matching on the local name alone lets both c:style and a c14:style inside alternate
        ' content qualify. The first one in document order is used.
        Dim style = chartPart.ChartSpace.Descendants().FirstOrDefault(Function(e) e.LocalName = "style")
        ' A default OpenXmlAttribute has a Value of Nothing, so a style element without val gives
        ' Nothing, as does having no style element at all.
        Return style?.GetAttributes().FirstOrDefault(Function(a) a.LocalName = "val").Value
    End Function
#End Region

#Region "列の番号と文字"
    ''' <summary>
    ''' 列の文字を 1 から始まる番号にします。例 "A" は 1、"AA" は 27 です。
    ''' </summary>
    Public Shared Function GetColumnNumberFromLetter(columnLetter As String) As Integer
        Dim number = 0
        ' Letters are read as base-26 digits with no zero digit, so "AB" gives 1 * 26 + 2 = 28.
        ' ToUpperInvariant lets lower-case letters work too.
        For Each c In columnLetter.ToUpperInvariant()
            number = number * 26 + (AscW(c) - AscW("A"c) + 1)
        Next
        Return number
    End Function

    ''' <summary>
    ''' 1 から始まる列番号を列の文字にします。例 27 は "AA" です。
    ''' </summary>
    Public Shared Function GetColumnLetterFromNumber(columnNumber As Integer) As String
        Dim letter = ""
        Do While columnNumber > 0
            ' Subtracting 1 first maps 26 to "Z" instead of a zero digit. For 28, rest is 1 ("B"),
            ' then 27 \ 26 = 1 gives "A", which produces "AB".
            Dim rest = (columnNumber - 1) Mod 26
            letter = ChrW(AscW("A"c) + rest) & letter
            columnNumber = (columnNumber - 1) \ 26
        Loop
        Return letter
    End Function

    ''' <summary>
    ''' 列の番号 (Integer) または文字 (String) を番号にします。
    ''' </summary>
    Public Shared Function ToColumnNumber(column As Object) As Integer
        ' Strings are tested first, because CInt on a column letter such as "B" throws
        ' InvalidCastException.
        If TypeOf column Is String Then
            Return GetColumnNumberFromLetter(CStr(column))
        End If
        ' Any other value goes through CInt; for example, a Double 3.0 gives column 3.
        Return CInt(column)
    End Function
#End Region

End Class
