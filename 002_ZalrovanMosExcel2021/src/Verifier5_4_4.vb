' Checks that every cell in B3:F9 of the named sheet passes IsSameFormulaA1 against the answer
' workbook, with a single SORT formula over 在庫!A3:E9 as the accepted formula. The step fails if
' either workbook lacks the sheet.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_4_4
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "販売強化商品"

	Private Shared _expectedFormulaBaseList As List(Of String)
	Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
		Get
			If _expectedFormulaBaseList Is Nothing Then
				_expectedFormulaBaseList = New List(Of String)
				_expectedFormulaBaseList.Add("SORT(在庫!A3:E9,5,-1)")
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

		' The same candidate list is used for all 35 cells, 7 rows by 5 columns.
		For rowIndex As Integer = 3 To 9
			Dim startColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("B")
			Dim endColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("F")
			For columnIndex As Integer = startColumn To endColumn
				If Not IsSameFormulaA1(workSheetIndex, rowIndex, columnIndex, answerSheetIndex, ExpectedFormulaBaseList) Then
					Return False
				End If
			Next
		Next
		Return True
	End Function

End Class
