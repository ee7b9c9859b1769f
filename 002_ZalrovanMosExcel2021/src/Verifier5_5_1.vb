' Checks that cells A3:B3 on the named sheet are not merged in the work document and that the
' alignment of A3 and B3 matches the answer workbook. The private IsSameCellAlign reads the cell
' formats from both workbooks and decides how a format missing on one side is treated.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_5_1
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "営業記録（7月）"
	Private Const TargetTableAddress As String = "A3:B3"

	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		If workSheetIndex < 0 Then
			Return False
		End If

		' セルの結合の比較
		If WorkDocument.GetMergeCell(workSheetIndex, TargetTableAddress) IsNot Nothing Then
			Return False
		End If

		If Not IsSameCellAlign(workSheetIndex, 3, "A", answerSheetIndex) Then
			Return False
		End If
		If Not IsSameCellAlign(workSheetIndex, 3, "B", answerSheetIndex) Then
			Return False
		End If
		Return True


	End Function

	''' <summary>
	''' Returns True when neither cell has a format. When only one side has a format, it passes only
	''' if that format does not apply alignment. When both exist, their Alignment elements must both
	''' be absent or compare equal through IsSameAlignment.
	''' </summary>
	Private Function IsSameCellAlign(sheetIndex As Integer, row As Integer, ColumnLetter As String, answerSheetIndex As Integer) As Boolean
		Dim column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(ColumnLetter)
		If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
			Return False
		End If

		Dim workCellFormat As CellFormat = WorkDocument.GetCellFormat(sheetIndex, row, column, False)
		Dim answerCellFormat As CellFormat = AnswerDocument.GetCellFormat(answerSheetIndex, row, column, False)

		'無ければ何もしない
		If workCellFormat Is Nothing AndAlso answerCellFormat Is Nothing Then
			Return True
		End If

		'片方、存在し、もう一方が存在しないのは、遡って確認する。
		If IsExistEither(workCellFormat, answerCellFormat) Then

			' For example, if the work cell has no format and the answer's ApplyAlignment is
			' absent or False, the alignment is not in effect and the cells count as equal.
			If workCellFormat Is Nothing AndAlso (answerCellFormat.ApplyAlignment Is Nothing OrElse Not answerCellFormat.ApplyAlignment.Value) Then
				Return True

			ElseIf answerCellFormat Is Nothing AndAlso (workCellFormat.ApplyAlignment Is Nothing OrElse Not workCellFormat.ApplyAlignment.Value) Then
				Return True

			Else
				Return False
			End If

		Else

			If (workCellFormat.Alignment Is Nothing) Xor (answerCellFormat.Alignment Is Nothing) Then
				Return False
			End If
			If workCellFormat.Alignment IsNot Nothing AndAlso answerCellFormat.Alignment IsNot Nothing Then
				If Not IsSameAlignment(workCellFormat.Alignment, answerCellFormat.Alignment) Then
					Return False
				End If
			End If
			Return True

		End If
	End Function

End Class
