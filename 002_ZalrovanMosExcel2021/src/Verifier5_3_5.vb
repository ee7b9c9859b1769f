' Checks the formula in cell D3 of the named sheet: it is compared with the answer cell by
' IsSameFormulaA1, with MIN(所要時間) supplied as the accepted formula. The step fails when either
' workbook lacks the sheet.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_3_5
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "優勝分析"

	''' <summary>
	''' Shared across instances and filled on first read; the entry has no row placeholder because
	''' only one cell is checked.
	''' </summary>
	Private Shared _expectedFormulaBaseList As List(Of String)
	Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
		Get
			If _expectedFormulaBaseList Is Nothing Then
				_expectedFormulaBaseList = New List(Of String)
				_expectedFormulaBaseList.Add("MIN(所要時間)")
			End If
			Return _expectedFormulaBaseList
		End Get
	End Property

	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
			Return False
		End If

		If Not IsSameFormulaA1(workSheetIndex, 3, SpreadsheetDocument.GetColumnNumberFromLetter("D"), answerSheetIndex, ExpectedFormulaBaseList) Then
			Return False
		End If

		Return True

	End Function

End Class
