' Grades the table at A3:D23 on the target sheet by comparing the work workbook with the answer
' workbook. VerifyInner finds each table by its exact reference and compares table style. Then,
' for each column from A to D, it compares the column width within a tolerance. For each row from
' 1 to 23 in that column, it compares the string content and runs a chain of cell-format checks.
' VerifyInnerMistake only looks at the string in cell F1. Every check returns False at the first
' mismatch.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_7_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "成績下位者"
    Private Const TargetAddress As String = "A3:D23"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        '' テーブルの場合
        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        ' Only the work table must exist. A missing answer table is passed on to IsSameTableStyle
        ' as Nothing.
        If workTable Is Nothing Then Return False

        If Not IsSameTableStyle(workTable, answerTable) Then Return False

        ' The loop covers columns A through D, converted to numbers, and rows 1 to 23. This
        ' includes rows 1 and 2, which lie above the table's A3 start.
        For i = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("D")

            '' 列幅
            If Not IsSameColumnWidthForPro(workSheetIndex, answerSheetIndex, i, 0.5) Then Return False

            For j = 1 To 23

                '' 文字列の書式チェック
                If Not IsSameString(TargetSheetName, j, i) Then Return False

                '' セルの書式チェック
                If Not IsSameCellFormat(workSheetIndex, answerSheetIndex, j, i) Then Return False
            Next
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Return IsSameString(TargetSheetName, 1, "F")
    End Function

    ''' <summary>
    ''' Runs five attribute comparisons keyed by sheet, row and column, then a full style comparison
    ''' on the two fetched style objects. The order only decides which mismatch stops the check
    ''' first.
    ''' </summary>
    Private Function IsSameCellFormat(workSheetIndex As Integer, answerSheetIndex As Integer, rowIndex As Integer, columnIndex As Integer) As Boolean
        Dim workCellStyle = WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
        Dim answerCellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)

        '' 配置
        If Not IsSameCellAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False

        '' 塗りつぶし
        If Not IsSameCellFill(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False

        '' セルのスタイル
        If Not IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False

        '' フォントサイズ
        If Not IsSameCellFontSize(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False

        '' フォントの色
        If Not IsSameCellFontColor(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False

        '' セルの書式の比較
        If Not IsSameCellStyleFull(workCellStyle, answerCellStyle) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' allowRange is the half-width of the accepted window. For example, an answer width of 10 with
    ''' 0.5 accepts work widths from 9.5 to 10.5.
    ''' </summary>
    Private Function IsSameColumnWidthForPro(sheetIndex As Integer, answerSheetIndex As Integer, col As Integer, Optional allowRange As Double = 0.25) As Boolean

        Dim wColumn = WorkDocument.GetColumn(sheetIndex, col)
        Dim aColumn = AnswerDocument.GetColumn(answerSheetIndex, col)

        '' nullの場合
        If wColumn Is Nothing AndAlso aColumn Is Nothing Then Return True

        '' 設定アリ(非表示列)の場合
        Dim addressLetter As String = SpreadsheetDocument.GetColumnLetterFromNumber(col)
        ' If the answer hides the column, the work must hide it too. A visible work column fails
        ' here before any width is read.
        If Not AnswerDocument.IsVisibleColumn(answerSheetIndex, addressLetter) Then
            If WorkDocument.IsVisibleColumn(sheetIndex, addressLetter) Then
                Return False
            End If
        End If

        ' When only one side has a column element, both widths are read through the
        ' office-document worksheet API instead. Its worksheet numbers are the sheet index plus
        ' one.
        If aColumn Is Nothing Xor wColumn Is Nothing Then
            Dim wWidth As Double = WorkOfficeDocument.Worksheet(sheetIndex + 1).Column(col).Width
            Dim aWidth As Double = AnswerOfficeDocument.Worksheet(answerSheetIndex + 1).Column(col).Width
            Return (aWidth - allowRange) <= wWidth AndAlso wWidth <= (aWidth + allowRange)
        Else
            Return IsSameVal_OpenXmlSimpleType(wColumn.Width, aColumn.Width, allowRange)
        End If
    End Function

    '' 空白問題は採点対象なし
End Class
