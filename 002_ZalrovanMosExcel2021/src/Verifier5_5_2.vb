' Checks the table at A4:G86 on the named sheet against the answer workbook. The totals-row
' settings, the table style and the table's auto filter must all match, in that order. Tables are
' found by exact reference text, so a table covering another range is not picked.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_5_2
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "営業記録（7月）"
	Private Const TargetAddress As String = "A4:G86"
	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		If workSheetIndex < 0 Then
			Return False
		End If

		Dim workTables = WorkDocument.GetTables(workSheetIndex)
		Dim workTable As Table = workTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
		Dim answerTables = AnswerDocument.GetTables(answerSheetIndex)
		Dim answerTable As Table = answerTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))



		' IsSameTableTotalRow runs first, so a missing work table fails here before the style and
		' filter comparisons are reached.
		If Not IsSameTableTotalRow(workTable, answerTable) Then
			Return False
		End If

		' テーブルのスタイルの比較
		If Not IsSameTableStyle(workTable, answerTable) Then
			Return False
		End If

		' フィルター機能（テーブルに関連するもの）の比較
		If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' Returns False when the work table was not found. Otherwise it compares TotalsRowShown and
	''' then TotalsRowCount, passing the answer table's value first.
	''' </summary>
	Protected Function IsSameTableTotalRow(workTable As Table, answerTable As Table) As Boolean

		If workTable Is Nothing Then
			Return False
		End If

		Dim workStyleInfo As TableStyleInfo = workTable.TableStyleInfo
		Dim answerStyleInfo As TableStyleInfo = answerTable.TableStyleInfo

		If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowShown, workTable.TotalsRowShown, Nothing) Then
			Return False
		End If
		If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowCount, workTable.TotalsRowCount, Nothing) Then
			Return False
		End If

		Return True
	End Function



End Class
