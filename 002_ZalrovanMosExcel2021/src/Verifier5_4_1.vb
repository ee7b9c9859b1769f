' Compares the block J4:K6 of the named sheet with the answer workbook cell by cell, column by
' column. Each cell needs both a matching string and a matching full cell style, and the first
' mismatch ends the check.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_4_1
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "セール商品リスト"

	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		If workSheetIndex < 0 Then
			Return False
		End If

		' Converting the letters to numbers lets the loop run over the columns by index; J to K
		' gives two columns, and with rows 4 to 6 that makes six cells.
		Dim startColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("J")
		Dim endColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("K")
		For columnIndex As Integer = startColumn To endColumn
			For rowIndex As Integer = 4 To 6
				' セルの文字列（値）の比較
				If Not IsSameString(workSheetIndex, answerSheetIndex, rowIndex, columnIndex, SheetIndexType.Individual) Then
					Return False
				End If

				' セルの書式の比較
				Dim workCellStyle As DocumentFormat.OpenXml.Spreadsheet.CellStyle = WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
				Dim answerCellStyle As DocumentFormat.OpenXml.Spreadsheet.CellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)
				If Not IsSameCellStyleFull(workCellStyle, answerCellStyle) Then
					Return False
				End If
			Next
		Next

		Return True

	End Function


End Class
