Imports System.IO
Imports ClosedXML.Excel
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Cht = DocumentFormat.OpenXml.Drawing.Charts
Imports Xdr = DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports X14 = DocumentFormat.OpenXml.Office2010.Excel

''' <summary>
''' Excel の課題を採点する検証クラスの基本クラスです。作業ブックと解答ブックを SpreadsheetDocument
''' (OpenXML) と XLWorkbook (ClosedXML) の両方で開き、両者を比べる判定関数を持ちます。
''' 判定関数の行番号と列番号は 1 から始まり、列は番号でも文字でも指定できます。
''' </summary>
Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

    ''' <summary>
    ''' 判定関数に渡すシートのインデックスの種類です。インデックスを一つだけ取る判定関数は、そのインデックスで
    ''' 作業ブックと解答ブックの両方のシートを読みます。Order は 1 から始まる順番で、ほかはすべて
    ''' GetSheetIndex が返す 0 から始まる位置です。
    ''' </summary>
    Public Enum SheetIndexType
        ''' <summary>
        ''' Only Order changes the number passed in: ToSheetIndex subtracts one from it and passes
        ''' every other member through unchanged. The other members differ only in what the caller
        ''' means by the index, not in how it is read.
        ''' </summary>
        Work
        Answer
        Index
        Individual
        Separate
        WorkSheetIndex
        RelationShipId
        Number
        Order
    End Enum

    ''' <summary>
    ''' Opens each workbook file as the project's SpreadsheetDocument. All the OpenXML comparisons
    ''' below (formats, tables, charts, page setup) read WorkDocument and AnswerDocument, which hold
    ''' what is opened here.
    ''' </summary>
    Protected Overrides Function OpenOpenXmlDocument(ByVal [file] As FileInfo) As OpenXmlDocument
        Return New SpreadsheetDocument([file])
    End Function

    ''' <summary>
    ''' Opens the same file a second time through ClosedXML by its full path. Cell values, formulas,
    ''' hidden rows and columns, and column widths are read from these XLWorkbook objects instead of
    ''' from the OpenXML tree.
    ''' </summary>
    Protected Overrides Function OpenOfficeDocument(ByVal [file] As FileInfo) As XLWorkbook
        Return New XLWorkbook([file].FullName)
    End Function

    ''' <summary>
    ''' 作業ドキュメントを取得する
    ''' </summary>
    Protected Shadows ReadOnly Property WorkDocument As SpreadsheetDocument
        Get
            ' Shadows hides the base property of the same name, so derived verifiers that read
            ' WorkDocument get it typed as SpreadsheetDocument and can call the sheet helpers on
            ' it directly.
            Return _workDocument
        End Get
    End Property

    ''' <summary>
    ''' 解答ドキュメントを取得する
    ''' </summary>
    Protected Shadows ReadOnly Property AnswerDocument As SpreadsheetDocument
        Get
            Return _answerDocument
        End Get
    End Property

    ''' <summary>
    ''' 練習モードの解答ドキュメントを取得する
    ''' </summary>
    Protected Shadows ReadOnly Property AnswerDocumentForPractice As SpreadsheetDocument
        Get
            ' Returns the base property unchanged. Shadowing only lets derived verifiers use the
            ' practice answer without a cast.
            Return MyBase.AnswerDocumentForPractice
        End Get
    End Property

    ''' <summary>
    ''' The ClosedXML view of the work file. GetXLWorksheet pairs it with WorkDocument so the same
    ''' sheet position selects the same sheet in both views.
    ''' </summary>
    Protected ReadOnly Property WorkOfficeDocument As XLWorkbook
        Get
            Return _workOfficeDocument
        End Get
    End Property

    ''' <summary>
    ''' The ClosedXML view of the answer file, paired with AnswerDocument in GetXLWorksheet.
    ''' </summary>
    Protected ReadOnly Property AnswerOfficeDocument As XLWorkbook
        Get
            Return _answerOfficeDocument
        End Get
    End Property

#Region "共通"
    ''' <summary>
    ''' Converts a one-based Order number to the zero-based position used everywhere else. Example:
    ''' Order 2 becomes 1, while Work 2 stays 2 and selects the third sheet.
    ''' </summary>
    Private Shared Function ToSheetIndex(sheetIndex As Integer, type As SheetIndexType) As Integer
        Return If(type = SheetIndexType.Order, sheetIndex - 1, sheetIndex)
    End Function

    ''' <summary>
    ''' ClosedXML のワークシートを OpenXML のシートの位置から名前で引きます (ClosedXML はグラフシートを数えないため)。
    ''' </summary>
    Private Shared Function GetXLWorksheet(book As XLWorkbook, document As SpreadsheetDocument, sheetIndex As Integer) As IXLWorksheet
        ' The index is always an OpenXML sheet position. The name at that position is then looked
        ' up in ClosedXML, so callers must pass GetSheetIndex positions and never ClosedXML
        ' worksheet positions.
        Return book.Worksheet(document.GetSheetNames()(sheetIndex))
    End Function

    ''' <summary>
    ''' The row goes to ClosedXML unchanged (one-based). The column passes through ToColumnNumber,
    ''' so a caller may give 3 or "C" for the same cell.
    ''' </summary>
    Private Function GetWorkCell(sheetIndex As Integer, row As Integer, column As Object) As IXLCell
        Return GetXLWorksheet(WorkOfficeDocument, WorkDocument, sheetIndex).Cell(row, SpreadsheetDocument.ToColumnNumber(column))
    End Function

    ''' <summary>
    ''' Mirror of GetWorkCell for the answer workbook. The sheet index is resolved against the
    ''' answer file's own sheet list.
    ''' </summary>
    Private Function GetAnswerCell(sheetIndex As Integer, row As Integer, column As Object) As IXLCell
        Return GetXLWorksheet(AnswerOfficeDocument, AnswerDocument, sheetIndex).Cell(row, SpreadsheetDocument.ToColumnNumber(column))
    End Function

    ''' <summary>
    ''' 片方だけが存在するとき True を返します。
    ''' </summary>
    Protected Function IsExistEither(Of T)(arg0 As T, arg1 As T) As Boolean
        ' Example: both Nothing gives False, both present gives False, and only one present gives
        ' True. IsSamePrintOptions uses it to catch an element that exists in one book only.
        Return (arg0 Is Nothing) Xor (arg1 Is Nothing)
    End Function

    ''' <summary>
    ''' 属性を名前と値で比べます。ない要素は属性のない要素と同じに扱い、ignoreNames の属性は比べません。
    ''' </summary>
    Protected Function IsSameAttributes(arg0 As OpenXmlElement, arg1 As OpenXmlElement, ParamArray ignoreNames As String()) As Boolean
        ' Each element becomes a sorted list of "localName=value" strings, so attribute order and
        ' namespace prefixes do not matter. Example: a="1" b="2" and b="2" a="1" both become
        ' ["a=1","b=2"]. ignoreNames is matched against local names only.
        Dim toSet = Function(e As OpenXmlElement) If(e Is Nothing, New List(Of String),
            e.GetAttributes().Where(Function(a) Not ignoreNames.Contains(a.LocalName)).Select(Function(a) a.LocalName & "=" & a.Value).OrderBy(Function(s) s, StringComparer.Ordinal).ToList())
        Return toSet(arg0).SequenceEqual(toSet(arg1))
    End Function

    ''' <summary>
    ''' 要素を名前、属性、子要素、文字列で比べます (名前空間の接頭辞は問いません)。
    ''' </summary>
    Protected Function IsSameElement(arg0 As OpenXmlElement, arg1 As OpenXmlElement, ParamArray ignoreNames As String()) As Boolean
        ' Two missing elements count as equal, and one missing element counts as different.
        If arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return arg0 Is Nothing AndAlso arg1 Is Nothing
        End If
        ' Names are compared by local name, so c:title and a differently prefixed title match.
        ' Attribute comparison reuses IsSameAttributes with the same ignore list.
        If arg0.LocalName <> arg1.LocalName OrElse Not IsSameAttributes(arg0, arg1, ignoreNames) Then
            Return False
        End If
        Dim children0 = arg0.ChildElements.ToList()
        Dim children1 = arg1.ChildElements.ToList()
        ' Text is compared only when both elements are leaves. When either has children, only the
        ' children decide, so text spread over runs is compared run by run.
        If children0.Count = 0 AndAlso children1.Count = 0 Then
            Return arg0.InnerText = arg1.InnerText
        End If
        ' Children are matched by position, so reordered children make the elements differ.
        ' ignoreNames is passed down, so an ignored attribute is skipped at every depth.
        Return children0.Count = children1.Count AndAlso
            Enumerable.Range(0, children0.Count).All(Function(i) IsSameElement(children0(i), children1(i), ignoreNames))
    End Function

    ''' <summary>
    ''' 値を比べます。数値は permissibleRange までの差を同じとします。AbstractVerifier の同名の関数を隠すので、
    ''' 3 番目の引数に Nothing を渡すと差を許さない比較になります。
    ''' </summary>
    Protected Shadows Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(arg0 As T, arg1 As T, Optional permissibleRange As Double = 0) As Boolean
        ' Shadows hides every base overload of this name from derived classes. The base overload
        ' that takes a string third argument is reached through MyBase, as IsSameTableStyle and
        ' the page setup checks do. The default of 0 allows no numeric difference.
        Return MyBase.IsSameVal_OpenXmlSimpleType(arg0, arg1, permissibleRange)
    End Function

    ''' <summary>
    ''' 葉要素の val 属性を比べます。両方ないときは同じ、片方だけないときは違うとします。
    ''' </summary>
    Protected Function IsSameVal_OpenXmlLeafElement(arg0 As OpenXmlLeafElement, arg1 As OpenXmlLeafElement) As Boolean
        ' Two missing elements match, and one missing element fails, before any attribute is read.
        If arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return arg0 Is Nothing AndAlso arg1 Is Nothing
        End If
        ' An element without a val attribute yields Nothing here. VB string equality treats
        ' Nothing like an empty string, so two elements that both lack val compare equal.
        Dim val = Function(e As OpenXmlLeafElement) e.GetAttributes().FirstOrDefault(Function(a) a.LocalName = "val").Value
        Return val(arg0) = val(arg1)
    End Function

    ''' <summary>
    ''' 真偽値の要素 (例 c:showVal) を比べます。要素がないときは False、val 属性がないときは True と読みます。
    ''' </summary>
    Protected Function IsSameBooleanTypeVal(Of T As Cht.BooleanType)(arg0 As T, arg1 As T) As Boolean
        ' Follows the OOXML boolean element rule: an element present with no val means true.
        ' Example: <c:varyColors/> reads True, a missing element reads False, and val="0" reads
        ' False.
        Dim value = Function(e As T) e IsNot Nothing AndAlso (e.Val Is Nothing OrElse e.Val.Value)
        Return value(arg0) = value(arg1)
    End Function
#End Region

#Region "セルの値と数式"
    Private Shared Function GetCellString(cell As IXLCell) As String
        ' Formula cells are compared by the cached result stored in the file, not by
        ' recalculating, so two different formulas with the same saved result compare equal here.
        ' A Nothing value becomes "" so empty cells match each other.
        Dim value = If(cell.HasFormula, cell.CachedValue, cell.Value)
        Return If(value Is Nothing, "", value.ToString())
    End Function

    ''' <summary>
    ''' 同じ名前のシートの同じセルの文字列 (数式のセルは計算済みの値) を比べます。
    ''' </summary>
    Protected Function IsSameString(sheetName As String, row As Integer, column As Object) As Boolean
        ' Both books are searched for the sheet by name, so the sheet may sit at a different
        ' position in each book.
        Dim workSheetIndex = WorkDocument.GetSheetIndex(sheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(sheetName)
        ' A negative position means the name was not found in that book. A sheet missing from
        ' either book fails the check instead of throwing.
        If workSheetIndex < 0 OrElse answerSheetIndex < 0 Then
            Return False
        End If
        Return IsSameString(workSheetIndex, answerSheetIndex, row, column)
    End Function

    Protected Function IsSameString(workSheetIndex As Integer, answerSheetIndex As Integer, row As Integer, column As Object, Optional sheetIndexType As SheetIndexType = SheetIndexType.Work) As Boolean
        ' The index conversion is applied to each book separately, then the two cell texts are
        ' compared exactly, including case and spaces.
        Return GetCellString(GetWorkCell(ToSheetIndex(workSheetIndex, sheetIndexType), row, column)) =
            GetCellString(GetAnswerCell(ToSheetIndex(answerSheetIndex, sheetIndexType), row, column))
    End Function

    ''' <summary>
    ''' 範囲のすべてのセルの文字列を比べます。
    ''' </summary>
    Protected Function IsSameString(workSheetIndex As Integer, answerSheetIndex As Integer, startRow As Integer, startColumn As String, endRow As Integer, endColumn As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Work) As Boolean
        ' Both bounds are inclusive and the scan stops at the first differing cell. If startRow is
        ' greater than endRow, or the start column is past the end column, no cell is visited and
        ' the result is True.
        For row = startRow To endRow
            For column = SpreadsheetDocument.GetColumnNumberFromLetter(startColumn) To SpreadsheetDocument.GetColumnNumberFromLetter(endColumn)
                ' The loop variable is an Integer column number, which the Object column parameter
                ' accepts in place of a letter.
                If Not IsSameString(workSheetIndex, answerSheetIndex, row, column, sheetIndexType) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Reads the same position in both books. The sheetIndexType argument is required here, which
    ''' keeps this overload's argument list different from the seven-argument one.
    ''' </summary>
    Protected Function IsSameString(sheetIndex As Integer, startRow As Integer, startColumn As String, endRow As Integer, endColumn As String, sheetIndexType As SheetIndexType) As Boolean
        Return IsSameString(sheetIndex, sheetIndex, startRow, startColumn, endRow, endColumn, sheetIndexType)
    End Function

    ''' <summary>
    ''' 範囲のうち表示されている行と列 (フィルターなどで隠れていないもの) だけを、上から順に対応させて比べます。
    ''' </summary>
    Protected Function IsSameStringWithoutHidden(workSheetIndex As Integer, answerSheetIndex As Integer, startRow As Integer, startColumn As String, endRow As Integer, endColumn As String) As Boolean
        ' Each sheet keeps only its own visible rows and columns, and the cells are flattened row
        ' by row into one list. Example: rows 1–4 with row 2 hidden in the work sheet and row 3
        ' hidden in the answer sheet compare work rows 1,3,4 with answer rows 1,2,4. Different
        ' visible counts give lists of different length, which fail.
        Dim visibleCells = Function(sheet As IXLWorksheet) As List(Of String)
                               Dim rows = Enumerable.Range(startRow, endRow - startRow + 1).Where(Function(r) Not sheet.Row(r).IsHidden)
                               Dim columns = Enumerable.Range(SpreadsheetDocument.GetColumnNumberFromLetter(startColumn), SpreadsheetDocument.GetColumnNumberFromLetter(endColumn) - SpreadsheetDocument.GetColumnNumberFromLetter(startColumn) + 1).Where(Function(c) Not sheet.Column(c).IsHidden)
                               Return rows.SelectMany(Function(r) columns.Select(Function(c) GetCellString(sheet.Cell(r, c)))).ToList()
                           End Function
        ' The indices go straight to GetXLWorksheet without ToSheetIndex, so they must already be
        ' zero-based positions.
        Return visibleCells(GetXLWorksheet(WorkOfficeDocument, WorkDocument, workSheetIndex)).SequenceEqual(
            visibleCells(GetXLWorksheet(AnswerOfficeDocument, AnswerDocument, answerSheetIndex)))
    End Function

    ''' <summary>
    ''' 作業セルの数式 (A1 形式、先頭の = なし) が、解答セルの数式か、expectedFormulaList のどれかと一致すれば True です。
    ''' </summary>
    Protected Function IsSameFormulaA1(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer, expectedFormulaList As List(Of String)) As Boolean
        ' The leading "=" is stripped from both sides, so "=SUM(A1:A3)" and "SUM(A1:A3)" compare
        ' equal. Apart from that the text must match exactly.
        Dim workFormula = GetWorkCell(workSheetIndex, row, column).FormulaA1.TrimStart("="c)
        ' Accepted alternatives are tried first, so a listed formula passes even when it differs
        ' from the answer cell. A Nothing list skips this step.
        If expectedFormulaList IsNot Nothing AndAlso expectedFormulaList.Any(Function(f) f.TrimStart("="c) = workFormula) Then
            Return True
        End If
        Return workFormula = GetAnswerCell(answerSheetIndex, row, column).FormulaA1.TrimStart("="c)
    End Function

    Protected Function IsSameFormulaA1(sheetIndex As Integer, row As Integer, column As Object, expectedFormulaList As List(Of String), sheetIndexType As SheetIndexType) As Boolean
        ' One converted index is used for both books, so this overload compares the same sheet
        ' position in each.
        Dim index = ToSheetIndex(sheetIndex, sheetIndexType)
        Return IsSameFormulaA1(index, row, column, index, expectedFormulaList)
    End Function
#End Region

#Region "セルの書式"
    ''' <summary>
    ''' 作業セルと解答セルの書式 (セルの書式がないときは既定の書式) から selector で取り出した要素を比べます。
    ''' </summary>
    Private Function IsSameCellFormatPart(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer, selector As Func(Of SpreadsheetDocument, CellFormat, OpenXmlElement)) As Boolean
        ' The column is converted once and used for both books. The selector receives the document
        ' as well as the format, so it can resolve parts such as fonts and fills that the format
        ' only refers to.
        Dim columnNumber = SpreadsheetDocument.ToColumnNumber(column)
        Return IsSameElement(selector(WorkDocument, WorkDocument.GetCellFormat(workSheetIndex, row, columnNumber, True)),
                             selector(AnswerDocument, AnswerDocument.GetCellFormat(answerSheetIndex, row, columnNumber, True)))
    End Function

    Private Function IsSameCellFont(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer, selector As Func(Of Font, OpenXmlElement)) As Boolean
        ' The font is resolved from the document before the selector picks one child of it. A
        ' child missing in both fonts, such as no Bold, matches because IsSameElement treats two
        ' Nothing elements as equal.
        Return IsSameCellFormatPart(workSheetIndex, row, column, answerSheetIndex, Function(d, f) selector(d.GetCellFont(f)))
    End Function

    ''' <summary>
    ''' 表示形式の文字列を返します。ユーザー定義の表示形式は書式記号、組み込みの表示形式は番号です。
    ''' </summary>
    Private Shared Function GetNumberFormatText(document As SpreadsheetDocument, format As CellFormat) As String
        ' Custom formats compare by their format code and built-in formats by their id text, so a
        ' custom code never equals a built-in id. Example: a custom "0.00" and built-in id 2 give
        ' "0.00" and "2", which differ. A format with no id reads as "0".
        Dim numberingFormat = document.GetNumberingFormat(format)
        If numberingFormat IsNot Nothing Then
            Return numberingFormat.FormatCode.Value
        End If
        Return If(format.NumberFormatId Is Nothing, "0", format.NumberFormatId.InnerText)
    End Function

    ''' <summary>
    ''' セルの表示形式を比べます。expectedNumberFormats を渡すと、その書式記号のどれかでも一致とします。
    ''' onlyExpected が True なら、解答セルの表示形式ではなく expectedNumberFormats だけと比べます。
    ''' </summary>
    Protected Function IsSameCellStyle(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer, Optional expectedNumberFormats As List(Of String) = Nothing, Optional onlyExpected As Boolean = False) As Boolean
        Dim columnNumber = SpreadsheetDocument.ToColumnNumber(column)
        Dim workFormat = GetNumberFormatText(WorkDocument, WorkDocument.GetCellFormat(workSheetIndex, row, columnNumber, True))
        ' An exact string match against any expected code passes at once, so a built-in format
        ' must be listed by its id text to be accepted.
        If expectedNumberFormats IsNot Nothing AndAlso expectedNumberFormats.Contains(workFormat) Then
            Return True
        End If
        ' When onlyExpected is True and no expected code matched, the answer cell is never
        ' consulted and the result is False.
        Return Not onlyExpected AndAlso workFormat = GetNumberFormatText(AnswerDocument, AnswerDocument.GetCellFormat(answerSheetIndex, row, columnNumber, True))
    End Function

    ''' <summary>
    ''' セルのスタイル (名前、組み込み番号など) のすべての属性を比べます。
    ''' </summary>
    Protected Function IsSameCellStyleFull(workCellStyle As CellStyle, answerCellStyle As CellStyle) As Boolean
        ' Compares the whole element, so child elements take part as well as attributes.
        Return IsSameElement(workCellStyle, answerCellStyle)
    End Function

    ''' <summary>
    ''' 配置の属性を比べます。配置がないときは既定の配置と同じです。
    ''' </summary>
    Protected Function IsSameAlignment(workAlignment As Alignment, answerAlignment As Alignment) As Boolean
        ' Only attributes are compared. A missing Alignment equals an element with no attributes,
        ' and any child elements are ignored.
        Return IsSameAttributes(workAlignment, answerAlignment)
    End Function

    Protected Function IsSameCellAlignment(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        Dim columnNumber = SpreadsheetDocument.ToColumnNumber(column)
        ' Alignment may be Nothing when a format has no alignment. IsSameAttributes treats that as
        ' empty, so a missing alignment equals one with no attributes.
        Return IsSameAlignment(WorkDocument.GetCellFormat(workSheetIndex, row, columnNumber, True).Alignment,
                               AnswerDocument.GetCellFormat(answerSheetIndex, row, columnNumber, True).Alignment)
    End Function

    Protected Function IsSameCellWrapText(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        Dim columnNumber = SpreadsheetDocument.ToColumnNumber(column)
        ' A missing alignment or a missing WrapText both read as False. Example: no alignment on
        ' one cell and wrapText="0" on the other compare equal.
        Dim isWrap = Function(f As CellFormat) f.Alignment?.WrapText IsNot Nothing AndAlso f.Alignment.WrapText.Value
        Return isWrap(WorkDocument.GetCellFormat(workSheetIndex, row, columnNumber, True)) = isWrap(AnswerDocument.GetCellFormat(answerSheetIndex, row, columnNumber, True))
    End Function

    Protected Function IsSameCellFill(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        ' The fill is resolved through the document from each cell's format and then compared as a
        ' whole element, including its pattern and color children.
        Return IsSameCellFormatPart(workSheetIndex, row, column, answerSheetIndex, Function(d, f) d.GetCellFill(f))
    End Function

    Protected Function IsSameCellBorder(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        Dim columnNumber = SpreadsheetDocument.ToColumnNumber(column)
        ' Here the border is read without the default-format flag used elsewhere. If both borders
        ' are Nothing they match, and if only one is Nothing the cells differ.
        Return IsSameElement(WorkDocument.GetCellBorder(workSheetIndex, row, columnNumber), AnswerDocument.GetCellBorder(answerSheetIndex, row, columnNumber))
    End Function

    Protected Function IsSameCellFontSize(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        ' Compares the whole size element, so the val attribute must match exactly and no numeric
        ' tolerance applies.
        Return IsSameCellFont(workSheetIndex, row, column, answerSheetIndex, Function(f) f.FontSize)
    End Function

    Protected Function IsSameCellFontColor(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        ' Compares the whole color element. Two colors written differently (for example theme
        ' against rgb) differ even if they display alike.
        Return IsSameCellFont(workSheetIndex, row, column, answerSheetIndex, Function(f) f.Color)
    End Function

    Protected Function IsSameCellFontBold(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        ' A Bold element present in only one font fails. Two fonts without Bold match.
        Return IsSameCellFont(workSheetIndex, row, column, answerSheetIndex, Function(f) f.Bold)
    End Function

    Protected Function IsSameCellFontItalic(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        Return IsSameCellFont(workSheetIndex, row, column, answerSheetIndex, Function(f) f.Italic)
    End Function

    Protected Function IsSameCellFontUnderLine(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        ' Compares the whole underline element, so the underline style in its val attribute must
        ' also match.
        Return IsSameCellFont(workSheetIndex, row, column, answerSheetIndex, Function(f) f.Underline)
    End Function

    Protected Function IsSameCellFontStrike(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        Return IsSameCellFont(workSheetIndex, row, column, answerSheetIndex, Function(f) f.Strike)
    End Function

    Protected Function IsSameCellFontVerticalTextAlignment(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        ' Covers superscript and subscript, which the font stores in its vertical alignment
        ' element.
        Return IsSameCellFont(workSheetIndex, row, column, answerSheetIndex, Function(f) f.VerticalTextAlignment)
    End Function

    ''' <summary>
    ''' 列の幅 (文字数) が、解答の幅から permissibleRange までの差なら True です。
    ''' </summary>
    Protected Function IsSameColumnWidth(workSheetIndex As Integer, answerSheetIndex As Integer, column As Integer, permissibleRange As Double) As Boolean
        ' The column is given only as a number here, and the same number is read in both sheets.
        ' The widths come from ClosedXML.
        Dim workWidth = GetXLWorksheet(WorkOfficeDocument, WorkDocument, workSheetIndex).Column(column).Width
        Dim answerWidth = GetXLWorksheet(AnswerOfficeDocument, AnswerDocument, answerSheetIndex).Column(column).Width
        ' A permissibleRange of 0 requires equal widths. Example: widths 12.5 and 12.0 pass with
        ' 0.5 but fail with 0.4.
        Return System.Math.Abs(workWidth - answerWidth) <= permissibleRange
    End Function
#End Region

#Region "位置とリンク"
    ''' <summary>
    ''' 図の位置が、左上のセル (fromRow, fromColumn) から右下のセル (toRow, toColumn) までであれば True です。
    ''' </summary>
    Protected Function IsSameCellAddress(anchor As Xdr.TwoCellAnchor, fromRow As Integer, fromColumn As String, toRow As Integer, toColumn As String) As Boolean
        ' A missing anchor always fails, whatever position is expected.
        If anchor Is Nothing Then
            Return False
        End If
        ' Markers store zero-based row and column numbers, hence the minus one. Example: fromRow 2
        ' and "B" match RowId 1 and ColumnId 1. Offsets inside the cell are not compared.
        Dim isAt = Function(marker As Xdr.MarkerType, row As Integer, column As String) CInt(marker.RowId.Text) = row - 1 AndAlso CInt(marker.ColumnId.Text) = SpreadsheetDocument.GetColumnNumberFromLetter(column) - 1
        Return isAt(anchor.FromMarker, fromRow, fromColumn) AndAlso isAt(anchor.ToMarker, toRow, toColumn)
    End Function

    ''' <summary>
    ''' ハイパーリンクのリンク先 (ブック内の場所と外部のアドレス) を返します。リンクがないときは Nothing です。
    ''' </summary>
    Private Shared Function GetHyperlinkTarget(document As SpreadsheetDocument, sheetIndex As Integer, link As Hyperlink) As String
        ' No link gives Nothing, which differs from the "|" a link with neither target produces.
        If link Is Nothing Then
            Return Nothing
        End If
        ' An external target is found through the link's relationship id among the worksheet
        ' part's hyperlink relationships. A link without an id has no external part.
        Dim uri = If(link.Id Is Nothing, Nothing, document.GetWorkSheetPart(sheetIndex).HyperlinkRelationships.FirstOrDefault(Function(r) r.Id = link.Id.Value)?.Uri)
        ' The result is "location|address", so both parts must match. Example: an in-book link to
        ' 'Sheet2'!A1 gives "'Sheet2'!A1|", and a missing part becomes empty because VB
        ' concatenation treats Nothing as "".
        Return link.Location?.Value & "|" & uri?.OriginalString
    End Function

    Protected Function IsSameCellHyperLink(workSheetIndex As Integer, row As Integer, column As Object, answerSheetIndex As Integer) As Boolean
        ' Each book resolves its own link against its own sheet's relationships, so relationship
        ' ids may differ between the books.
        Return GetHyperlinkTarget(WorkDocument, workSheetIndex, WorkDocument.GetCellHyperLink(workSheetIndex, row, column)) =
            GetHyperlinkTarget(AnswerDocument, answerSheetIndex, AnswerDocument.GetCellHyperLink(answerSheetIndex, row, column))
    End Function

    ''' <summary>
    ''' 結合セル (例 "A1:C1") のハイパーリンクを比べます。リンクは結合範囲にも、その左上のセルにも付けられます。
    ''' </summary>
    Protected Function IsSameMergeCellHyperLink(workSheetIndex As Integer, address As String, answerSheetIndex As Integer) As Boolean
        ' The first hyperlink whose ref equals the whole range or its top-left cell is used.
        ' Example: "A1:C1" matches ref "A1:C1" or "A1". An address without a colon matches only
        ' itself.
        Dim target = Function(document As SpreadsheetDocument, sheetIndex As Integer)
                         Dim link = document.GetWorkSheet(sheetIndex).Descendants(Of Hyperlink)().FirstOrDefault(
                             Function(h) h.Reference IsNot Nothing AndAlso (h.Reference.Value = address OrElse h.Reference.Value = address.Split(":"c)(0)))
                         Return GetHyperlinkTarget(document, sheetIndex, link)
                     End Function
        ' Compares the combined targets. Two sheets with no matching link give Nothing on both
        ' sides and compare equal.
        Return target(WorkDocument, workSheetIndex) = target(AnswerDocument, answerSheetIndex)
    End Function
#End Region

#Region "テーブル"
    Protected Function IsSameTableReference(workTable As Table, answerTable As Table) As Boolean
        ' Unlike most checks here, a table missing from both books fails instead of matching.
        Return workTable IsNot Nothing AndAlso answerTable IsNot Nothing AndAlso IsSameVal_OpenXmlSimpleType(workTable.Reference, answerTable.Reference)
    End Function

    ''' <summary>
    ''' テーブルスタイル (名前と縞模様・最初と最後の列の表示) と見出し行の数を比べます。
    ''' </summary>
    Protected Function IsSameTableStyle(workTable As Table, answerTable As Table) As Boolean
        ' A missing work table fails before any style is read.
        If workTable Is Nothing Then
            Return False
        End If
        ' TableStyleInfo is compared by attributes only. headerRowCount goes to the base overload
        ' with "1", the standard default for an absent headerRowCount.
        Return IsSameAttributes(workTable.TableStyleInfo, answerTable.TableStyleInfo) AndAlso
            MyBase.IsSameVal_OpenXmlSimpleType(workTable.HeaderRowCount, answerTable.HeaderRowCount, "1")
    End Function

    ''' <summary>
    ''' テーブルのオートフィルターを、列の番号ごとのフィルター条件で比べます。checkColumnNames を渡すと、その名前の列だけを比べます。
    ''' </summary>
    Protected Function IsSameTableAutoFilter(workTable As Table, answerTable As Table, Optional checkColumnNames As List(Of String) = Nothing) As Boolean
        ' A missing table in either book fails the check.
        If workTable Is Nothing OrElse answerTable Is Nothing Then
            Return False
        End If
        ' Two tables without a filter match, and a filter in only one table fails.
        If workTable.AutoFilter Is Nothing OrElse answerTable.AutoFilter Is Nothing Then
            Return workTable.AutoFilter Is Nothing AndAlso answerTable.AutoFilter Is Nothing
        End If
        Dim filterColumns = Function(table As Table) As List(Of FilterColumn)
                                ' Table column names are listed by position, because a filter
                                ' column's colId is its zero-based offset into the table. Example:
                                ' with checkColumnNames {"Price"} and Price third, only the filter
                                ' with colId 2 is kept.
                                Dim names = table.TableColumns.Elements(Of TableColumn)().Select(Function(c) c.Name.Value).ToList()
                                Return table.AutoFilter.Elements(Of FilterColumn)().Where(
                                    Function(f) checkColumnNames Is Nothing OrElse checkColumnNames.Contains(names(CInt(f.ColumnId.Value)))).OrderBy(Function(f) f.ColumnId.Value).ToList()
                            End Function
        Dim workColumns = filterColumns(workTable)
        Dim answerColumns = filterColumns(answerTable)
        ' After sorting by colId, the filters are compared pair by pair as whole elements, so
        ' conditions and colId must both match.
        Return workColumns.Count = answerColumns.Count AndAlso
            Enumerable.Range(0, workColumns.Count).All(Function(i) IsSameElement(workColumns(i), answerColumns(i)))
    End Function

    ''' <summary>
    ''' テーブルの並べ替えの条件 (対象の範囲、順序、並べ替えのキー) を比べます。
    ''' </summary>
    Protected Function IsSameTableSortState(workTable As Table, answerTable As Table) As Boolean
        ' A missing table in either book fails the check.
        If workTable Is Nothing OrElse answerTable Is Nothing Then
            Return False
        End If
        ' The sort state is looked for directly under the table first, then under its auto filter.
        ' If neither book has one, IsSameElement sees two Nothing values and returns True.
        Dim sortState = Function(table As Table) If(table.GetFirstChild(Of SortState)(), table.AutoFilter?.GetFirstChild(Of SortState)())
        Return IsSameElement(sortState(workTable), sortState(answerTable))
    End Function
#End Region

#Region "条件付き書式・スパークライン・コメント"
    ''' <summary>
    ''' 適用先が address の条件付き書式を比べます。ルールは種類・演算子などの属性 (優先順位を除く)、書式の内容、
    ''' 子要素で比べ、ルールの数式は解答の数式か expectedFormulaList のどれかと一致すれば同じとします。
    ''' </summary>
    Protected Function IsSameConditionalFormatting(workSheetIndex As Integer, address As String, answerSheetIndex As Integer, Optional expectedFormulaList As List(Of String) = Nothing) As Boolean
        ' Each book's formatting is looked up by the address it applies to. If neither book has
        ' one for that address, they match.
        Dim work = WorkDocument.GetConditionalFormatting(workSheetIndex, address)
        Dim answer = AnswerDocument.GetConditionalFormatting(answerSheetIndex, address)
        If work Is Nothing OrElse answer Is Nothing Then
            Return work Is Nothing AndAlso answer Is Nothing
        End If
        Dim workRules = work.Elements(Of ConditionalFormattingRule)().ToList()
        Dim answerRules = answer.Elements(Of ConditionalFormattingRule)().ToList()
        ' Rules are compared in file order, so the same rules in a different order fail.
        If workRules.Count <> answerRules.Count Then
            Return False
        End If
        For i = 0 To workRules.Count - 1
            Dim workRule = workRules(i)
            Dim answerRule = answerRules(i)
            ' priority and dxfId are skipped because both are positions. Instead the format each
            ' dxfId points to is resolved in its own book and compared, so the same look stored at
            ' different dxf positions still matches.
            If Not IsSameAttributes(workRule, answerRule, "priority", "dxfId") OrElse
                Not IsSameElement(WorkDocument.GetDifferentialFormat(workRule.FormatId), AnswerDocument.GetDifferentialFormat(answerRule.FormatId)) Then
                Return False
            End If
            ' Formulas pass when they equal the answer rule's formulas in order, or when every
            ' work formula appears exactly in expectedFormulaList.
            Dim workFormulas = workRule.Elements(Of Formula)().Select(Function(f) f.Text).ToList()
            If Not workFormulas.SequenceEqual(answerRule.Elements(Of Formula)().Select(Function(f) f.Text)) AndAlso
                Not (expectedFormulaList IsNot Nothing AndAlso workFormulas.All(Function(f) expectedFormulaList.Contains(f))) Then
                Return False
            End If
            ' The remaining children, such as color scales or data bars, are compared in order
            ' with ElementComparer, which skips uri attributes.
            If Not workRule.ChildElements.Where(Function(e) TypeOf e IsNot Formula).SequenceEqual(
                answerRule.ChildElements.Where(Function(e) TypeOf e IsNot Formula), New ElementComparer(Me)) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Lets SequenceEqual compare element lists with IsSameElement while ignoring uri attributes.
    ''' </summary>
    Private Class ElementComparer
        Implements IEqualityComparer(Of OpenXmlElement)
        Private ReadOnly _owner As AbstractSpreadsheetVerifier
        Sub New(owner As AbstractSpreadsheetVerifier)
            _owner = owner
        End Sub
        Public Overloads Function Equals(x As OpenXmlElement, y As OpenXmlElement) As Boolean Implements IEqualityComparer(Of OpenXmlElement).Equals
            Return _owner.IsSameElement(x, y, "uri")
        End Function
        Public Overloads Function GetHashCode(obj As OpenXmlElement) As Integer Implements IEqualityComparer(Of OpenXmlElement).GetHashCode
            ' Hashes only the local name, which is consistent with Equals because equal elements
            ' always share a local name.
            Return obj.LocalName.GetHashCode()
        End Function
    End Class

    ''' <summary>
    ''' セルのスパークラインを、データ範囲とグループの設定 (種類、色、表示する点など) で比べます。両方ないときは同じです。
    ''' </summary>
    Protected Function IsSameSparkLine(workSheetIndex As Integer, answerSheetIndex As Integer, row As Integer, column As String) As Boolean
        ' Builds a reference such as "F2" from the column letter and row. The sparkline's location
        ' must be exactly that text.
        Dim reference = column & row
        ' Searches the whole worksheet tree, because sparklines sit inside the sheet's extension
        ' elements rather than at the top level.
        Dim find = Function(document As SpreadsheetDocument, sheetIndex As Integer) document.GetWorkSheet(sheetIndex).Descendants(Of X14.Sparkline)().FirstOrDefault(
            Function(s) s.ReferenceSequence?.Text = reference)
        Dim work = find(WorkDocument, workSheetIndex)
        Dim answer = find(AnswerDocument, answerSheetIndex)
        If work Is Nothing OrElse answer Is Nothing Then
            Return work Is Nothing AndAlso answer Is Nothing
        End If
        ' Parent.Parent is the sparkline group. Its settings are all of its children except the
        ' container holding the individual sparklines.
        Dim settings = Function(s As X14.Sparkline) s.Parent.Parent.ChildElements.Where(Function(e) TypeOf e IsNot X14.Sparklines).ToList()
        ' The data range text must match, and the group attributes are compared without uid, which
        ' identifies the group rather than describing it.
        Return work.Formula?.Text = answer.Formula?.Text AndAlso
            IsSameAttributes(work.Parent.Parent, answer.Parent.Parent, "uid") AndAlso
            settings(work).SequenceEqual(settings(answer), New ElementComparer(Me))
    End Function

    ''' <summary>
    ''' セルのメモ (コメント) の文字列を比べます。先頭に入る作成者名の行は比べません。両方ないときは同じです。
    ''' answerSheetIndex を省くと、解答ブックも sheetIndex のシートを読みます。
    ''' </summary>
    Protected Function IsSameComment(sheetIndex As Integer, row As Integer, column As String, Optional answerSheetIndex As Integer? = Nothing) As Boolean
        Dim reference = column & row
        Dim text = Function(document As SpreadsheetDocument, index As Integer) As String
                       ' The note is found by its exact cell reference, and the first match is
                       ' used.
                       Dim comment = document.GetAllComments(index).FirstOrDefault(Function(c) c.Reference.Value = reference)
                       If comment Is Nothing Then
                           Return Nothing
                       End If
                       Dim commentText = comment.CommentText.InnerText
                       ' The author is found by position from the note's AuthorId. Example: author
                       ' "Author1" and text "Author1:" followed by a line break and "Check"
                       ' becomes "Check" after the trim below.
                       Dim author = CType(comment.Parent.Parent, Comments).Authors.Elements(Of Author)().ElementAtOrDefault(CInt(comment.AuthorId.Value))?.Text & ":"
                       If commentText.StartsWith(author) Then
                           ' The author prefix and the line breaks after it are removed, so notes
                           ' from different authors with the same body compare equal.
                           commentText = commentText.Substring(author.Length).TrimStart(ControlChars.Cr, ControlChars.Lf)
                       End If
                       Return commentText
                   End Function
        ' If answerSheetIndex is Nothing, sheetIndex is used for the answer book as well. Two
        ' cells without a note both give Nothing and match.
        Return text(WorkDocument, sheetIndex) = text(AnswerDocument, If(answerSheetIndex, sheetIndex))
    End Function
#End Region

#Region "グラフ"
    Private Shared Function GetTitleText(title As Cht.Title) As String
        ' Joins the title's text runs and then each referenced formula prefixed with "=". Example:
        ' a plain title "Sales" gives "Sales", and a title linked to a cell gives "=" followed by
        ' that reference.
        Return String.Concat(title.Descendants(Of DocumentFormat.OpenXml.Drawing.Text)().Select(Function(t) t.Text)) &
            String.Concat(title.Descendants(Of Cht.Formula)().Select(Function(f) "=" & f.Text))
    End Function

    ''' <summary>
    ''' グラフタイトルの有無と文字列 (セルを参照するタイトルはその参照) を比べます。
    ''' </summary>
    Protected Function IsSameGraphTitle(workChart As Cht.Chart, answerChart As Cht.Chart) As Boolean
        ' A chart missing from both books matches, and one missing chart fails.
        If workChart Is Nothing OrElse answerChart Is Nothing Then
            Return workChart Is Nothing AndAlso answerChart Is Nothing
        End If
        ' Two charts without titles match, and a title in only one chart fails.
        If workChart.Title Is Nothing OrElse answerChart.Title Is Nothing Then
            Return workChart.Title Is Nothing AndAlso answerChart.Title Is Nothing
        End If
        ' Overlay follows the boolean reading in IsSameBooleanTypeVal, so a missing overlay
        ' element counts as False.
        Return GetTitleText(workChart.Title) = GetTitleText(answerChart.Title) AndAlso
            IsSameBooleanTypeVal(workChart.Title.Overlay, answerChart.Title.Overlay)
    End Function

    ''' <summary>
    ''' 系列の数と、各系列の参照する範囲 (系列名、項目、値の数式) を比べます。
    ''' </summary>
    Private Shared Function IsSameSeriesFormulas(work As OpenXmlCompositeElement, answer As OpenXmlCompositeElement) As Boolean
        ' Collects every formula under the chart in document order. A different series count,
        ' order or range makes the lists differ.
        Dim formulas = Function(e As OpenXmlCompositeElement) e.Descendants(Of Cht.Formula)().Select(Function(f) f.Text).ToList()
        Return formulas(work).SequenceEqual(formulas(answer))
    End Function

    ''' <summary>
    ''' 縦棒・横棒グラフの向き、種類 (集合・積み上げ)、色分け、系列の重なりと間隔、系列の範囲を比べます。
    ''' </summary>
    Protected Function IsSameBarChart(workBarChart As Cht.BarChart, answerBarChart As Cht.BarChart) As Boolean
        If workBarChart Is Nothing OrElse answerBarChart Is Nothing Then
            Return workBarChart Is Nothing AndAlso answerBarChart Is Nothing
        End If
        ' Overlap and gap width are compared only by val, so both being absent passes. A bar chart
        ' missing from both books matches.
        Return IsSameVal_OpenXmlLeafElement(workBarChart.BarDirection, answerBarChart.BarDirection) AndAlso
            IsSameVal_OpenXmlLeafElement(workBarChart.BarGrouping, answerBarChart.BarGrouping) AndAlso
            IsSameBooleanTypeVal(workBarChart.VaryColors, answerBarChart.VaryColors) AndAlso
            IsSameVal_OpenXmlLeafElement(workBarChart.GetFirstChild(Of Cht.Overlap)(), answerBarChart.GetFirstChild(Of Cht.Overlap)()) AndAlso
            IsSameVal_OpenXmlLeafElement(workBarChart.GetFirstChild(Of Cht.GapWidth)(), answerBarChart.GetFirstChild(Of Cht.GapWidth)()) AndAlso
            IsSameSeriesFormulas(workBarChart, answerBarChart)
    End Function

    ''' <summary>
    ''' 折れ線グラフの種類 (積み上げなど)、マーカーの表示、滑らかな線、系列ごとのマーカーの形と系列の範囲を比べます。
    ''' </summary>
    Protected Function IsSameLineChart(workLineChart As Cht.LineChart, answerLineChart As Cht.LineChart) As Boolean
        If workLineChart Is Nothing OrElse answerLineChart Is Nothing Then
            Return workLineChart Is Nothing AndAlso answerLineChart Is Nothing
        End If
        ' Lists each series' marker symbol in order. A series without a marker contributes
        ' Nothing, which only matches another Nothing.
        Dim symbols = Function(c As Cht.LineChart) c.Elements(Of Cht.LineChartSeries)().Select(Function(s) s.Marker?.Symbol?.Val?.InnerText).ToList()
        Return IsSameVal_OpenXmlLeafElement(workLineChart.Grouping, answerLineChart.Grouping) AndAlso
            IsSameVal_OpenXmlLeafElement(workLineChart.GetFirstChild(Of Cht.ShowMarker)(), answerLineChart.GetFirstChild(Of Cht.ShowMarker)()) AndAlso
            symbols(workLineChart).SequenceEqual(symbols(answerLineChart)) AndAlso
            IsSameSeriesFormulas(workLineChart, answerLineChart)
    End Function
#End Region

#Region "ページ設定と印刷"
    Private Function GetHeaderFooter(document As SpreadsheetDocument, sheetIndex As Integer) As HeaderFooter
        ' Returns Nothing when the sheet has no header or footer element.
        Return document.GetWorkSheet(sheetIndex).GetFirstChild(Of HeaderFooter)()
    End Function

    ''' <summary>
    ''' 同じ名前のシートのヘッダーとフッターの設定と文字列をすべて比べます。
    ''' </summary>
    Protected Function IsSameHeaderFooter(sheetName As String) As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(sheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(sheetName)
        ' A sheet name missing from either book fails. Two sheets without headers and footers
        ' match through IsSameElement.
        Return workSheetIndex >= 0 AndAlso answerSheetIndex >= 0 AndAlso
            IsSameElement(GetHeaderFooter(WorkDocument, workSheetIndex), GetHeaderFooter(AnswerDocument, answerSheetIndex))
    End Function

    ''' <summary>
    ''' 作業シートのヘッダーの文字列が expectedText (Nothing のときは解答シートのヘッダー) と同じなら True です。
    ''' </summary>
    Protected Function IsSameHeader(sheetName As String, expectedText As String) As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(sheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(sheetName)
        Return workSheetIndex >= 0 AndAlso answerSheetIndex >= 0 AndAlso
            IsSameHeaderFooterText(workSheetIndex, answerSheetIndex, expectedText, Function(h) h.OddHeader)
    End Function

    ''' <summary>
    ''' 作業シートのフッターの文字列が expectedText (Nothing のときは解答シートのフッター) と同じなら True です。
    ''' </summary>
    Protected Function IsSameFooter(workSheetIndex As Integer, answerSheetIndex As Integer, expectedText As String) As Boolean
        ' Only the odd-page footer is compared, and the indices are used as given, without
        ' ToSheetIndex.
        Return IsSameHeaderFooterText(workSheetIndex, answerSheetIndex, expectedText, Function(h) h.OddFooter)
    End Function

    Private Function IsSameHeaderFooterText(workSheetIndex As Integer, answerSheetIndex As Integer, expectedText As String, selector As Func(Of HeaderFooter, OpenXmlLeafTextElement)) As Boolean
        Dim text = Function(document As SpreadsheetDocument, sheetIndex As Integer)
                       Dim headerFooter = GetHeaderFooter(document, sheetIndex)
                       ' Nothing is returned when the sheet has no header or footer element or no
                       ' text for the selected part.
                       Return If(headerFooter Is Nothing, Nothing, selector(headerFooter)?.Text)
                   End Function
        ' A given expectedText replaces the answer sheet's text entirely. Under VB string
        ' equality, a missing text equals an empty expectedText.
        Return text(WorkDocument, workSheetIndex) = If(expectedText, text(AnswerDocument, answerSheetIndex))
    End Function

    ''' <summary>
    ''' 余白 (上下左右、ヘッダーとフッター) を比べます。一つのインデックスで両方のブックのシートを読みます。
    ''' </summary>
    Protected Function IsSamePageMargins(sheetIndex As Integer, sheetIndexType As SheetIndexType) As Boolean
        Dim index = ToSheetIndex(sheetIndex, sheetIndexType)
        ' Only margin attributes are compared. A sheet with no margins element equals one whose
        ' margins element has no attributes.
        Return IsSameAttributes(WorkDocument.GetWorkSheet(index).GetFirstChild(Of PageMargins)(), AnswerDocument.GetWorkSheet(index).GetFirstChild(Of PageMargins)())
    End Function

    Protected Function IsSamePageOrientation(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        ' ?. yields Nothing when a sheet has no page setup. "default" is passed as the standard
        ' default orientation.
        Return MyBase.IsSameVal_OpenXmlSimpleType(WorkDocument.GetPageSetup(workSheetIndex)?.Orientation, AnswerDocument.GetPageSetup(answerSheetIndex)?.Orientation, "default")
    End Function

    Protected Function IsSamePaperSize(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        ' "1" is passed as the standard default paper size for an absent value.
        Return MyBase.IsSameVal_OpenXmlSimpleType(WorkDocument.GetPageSetup(workSheetIndex)?.PaperSize, AnswerDocument.GetPageSetup(answerSheetIndex)?.PaperSize, "1")
    End Function

    ''' <summary>
    ''' 印刷範囲 (シートの名前 _xlnm.Print_Area) を比べます。両方ないときは同じです。
    ''' </summary>
    Protected Function IsSamePrintArea(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        ' Print_Area is a defined name scoped to the sheet. Its text is the range, such as
        ' "Sheet1!$A$1:$D$20", compared exactly.
        Dim printArea = Function(document As SpreadsheetDocument, sheetIndex As Integer) document.GetDefinedNames(sheetIndex).FirstOrDefault(Function(n) n.Name.Value = "_xlnm.Print_Area")?.Text
        Return printArea(WorkDocument, workSheetIndex) = printArea(AnswerDocument, answerSheetIndex)
    End Function

    ''' <summary>
    ''' 印刷オプション (中央揃え、見出し、枠線) を比べます。isStrict が False なら、オプションの要素がないことと
    ''' 既定値だけの要素とを同じに扱います。True なら要素の有無も比べます。
    ''' </summary>
    Protected Function IsSamePrintOptions(workSheetIndex As Integer, answerSheetIndex As Integer, isStrict As Boolean) As Boolean
        Dim work = WorkDocument.GetWorkSheet(workSheetIndex).GetFirstChild(Of PrintOptions)()
        Dim answer = AnswerDocument.GetWorkSheet(answerSheetIndex).GetFirstChild(Of PrintOptions)()
        ' In strict mode, an options element present in only one book fails even if all its values
        ' are defaults.
        If isStrict AndAlso IsExistEither(work, answer) Then
            Return False
        End If
        Dim isOn = Function(v As BooleanValue) v IsNot Nothing AndAlso v.Value
        ' Each missing element or attribute reads as False, giving four fixed flags. Example:
        ' gridLines="0" in one book and no element in the other both give all False and match when
        ' isStrict is False.
        Dim options = Function(p As PrintOptions) New Boolean() {isOn(p?.HorizontalCentered), isOn(p?.VerticalCentered), isOn(p?.Headings), isOn(p?.GridLines)}.ToList()
        Return options(work).SequenceEqual(options(answer))
    End Function

    ''' <summary>
    ''' シートの表示 (表示モード、枠線・見出しの表示、倍率など) とウィンドウ枠の固定を比べます。
    ''' 選択中のタブやスクロールの位置は比べません。一つのインデックスで両方のブックのシートを読みます。
    ''' </summary>
    Protected Function IsSameSheetViewValues(sheetIndex As Integer, sheetIndexType As SheetIndexType) As Boolean
        Dim index = ToSheetIndex(sheetIndex, sheetIndexType)
        ' Only the first sheet view of each book is compared, and both books are read at the same
        ' converted position.
        Dim sheetView = Function(document As SpreadsheetDocument) document.GetWorkSheet(index).SheetViews?.GetFirstChild(Of SheetView)()
        Dim work = sheetView(WorkDocument)
        Dim answer = sheetView(AnswerDocument)
        ' The pane is compared by attributes only, without topLeftCell and activePane, so the
        ' frozen position must match while scrolling does not matter. A view missing from both
        ' books matches.
        Return IsSameAttributes(work, answer, "tabSelected", "topLeftCell", "workbookViewId") AndAlso
            IsSameAttributes(work?.Pane, answer?.Pane, "topLeftCell", "activePane")
    End Function
#End Region

End Class
