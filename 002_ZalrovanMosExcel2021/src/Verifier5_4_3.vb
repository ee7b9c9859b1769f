' Compares cell formatting on two sheets with the answer workbook through the private
' IsSameCellFormat, which requires alignment, fill, cell style, font size, font color and the full
' cell style to match. VerifyInner checks F2:J7 on the first sheet. VerifyInnerMistake checks
' A3:C9 on that sheet and then A5:H26 on the second sheet, to detect a result that only looks
' correct. Each range is walked column by column and returns on the first mismatch.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_4_3
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "在庫"
	Private Const TargetSheetNameMistake As String = "セール商品リスト"

	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		If workSheetIndex < 0 Then
			Return False
		End If

		Dim startColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("F")
		Dim endColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("J")
		' F to J and rows 2 to 7 give 5 by 6, so 30 cells.
		For columnIndex As Integer = startColumn To endColumn
			For rowIndex As Integer = 2 To 7
				If Not IsSameCellFormat(workSheetIndex, answerSheetIndex, rowIndex, columnIndex) Then
					Return False
				End If
			Next
		Next

		Return True

	End Function
	''' <summary>いっけん正解に見える誤答の検証</summary>
	Protected Overrides Function VerifyInnerMistake() As Boolean

		' The mistake check uses TargetSheetName for its first range before switching to
		' TargetSheetNameMistake.
		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		If workSheetIndex < 0 Then
			Return False
		End If

		Dim startColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
		Dim endColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("C")
		For columnIndex As Integer = startColumn To endColumn
			For rowIndex As Integer = 3 To 9
				If Not IsSameCellFormat(workSheetIndex, answerSheetIndex, rowIndex, columnIndex) Then
					Return False
				End If
			Next
		Next

		' A negative index means the second sheet is missing in the work document, so the mistake
		' check returns False.
		Dim workSheetIndexSale As Integer = WorkDocument.GetSheetIndex(TargetSheetNameMistake)
		Dim answerSheetIndexSale As Integer = AnswerDocument.GetSheetIndex(TargetSheetNameMistake)
		If workSheetIndexSale < 0 Then
			Return False
		End If

		Dim startColumnSale As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
		Dim endColumnSale As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("H")
		For columnIndex As Integer = startColumnSale To endColumnSale
			For rowIndex As Integer = 5 To 26
				If Not IsSameCellFormat(workSheetIndexSale, answerSheetIndexSale, rowIndex, columnIndex) Then
					Return False
				End If
			Next
		Next

		Return True

	End Function

	''' <summary>
	''' Each helper gets the work sheet index first and the answer sheet index last. The checks run
	''' in a fixed order, so the first differing property decides the result. The cell styles are
	''' fetched at the start but are only used in the last step.
	''' </summary>
	Private Function IsSameCellFormat(workSheetIndex As Integer, answerSheetIndex As Integer, rowIndex As Integer, columnIndex As Integer) As Boolean

		' CellStyleの比較
		Dim workCellStyle As DocumentFormat.OpenXml.Spreadsheet.CellStyle = WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
		Dim answerCellStyle As DocumentFormat.OpenXml.Spreadsheet.CellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)

		' 値の書式の比較
		If Not IsSameCellAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
			Return False
		End If

		' 塗りつぶしの比較
		If Not IsSameCellFill(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
			Return False
		End If

		' テーブルのスタイルの比較
		If Not IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
			Return False
		End If

		'フォントサイズの比較
		If Not IsSameCellFontSize(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
			Return False
		End If

		'フォントカラーの比較
		If Not IsSameCellFontColor(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
			Return False
		End If

		'セルスタイル
		If Not IsSameCellStyleFull(workCellStyle, answerCellStyle) Then
			Return False
		End If

		Return True
	End Function

End Class
