' Checks the formulas on the named sheet. Rows 7 to 33 of column E are each compared with the
' answer workbook through IsSameFormulaA1, with PROPER(D<row>) for that row supplied as the
' accepted formula. E34 and F33 are then compared with no candidate list.
Imports Zalrovan.Mos.Mos2021.Core
Public Class Verifier5_3_3
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "優勝記録"
	''' <summary>
	''' Shared across instances and created on the first read of ExpectedFormulaBaseList; each entry
	''' holds a {0} placeholder for the row number.
	''' </summary>
	Private Shared _expectedFormulaBaseList As List(Of String)
	Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
		Get
			If _expectedFormulaBaseList Is Nothing Then
				_expectedFormulaBaseList = New List(Of String)
				_expectedFormulaBaseList.Add("PROPER(D{0})")
			End If
			Return _expectedFormulaBaseList
		End Get
	End Property
	''' <summary><para>
	'''	問題に取り組む部分の検証
	'''</para></summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
			Return False
		End If

		For i As Integer = 7 To 33
			Dim expectedFormulaList As List(Of String) = New List(Of String)

			For Each expectedFormulaBase As String In ExpectedFormulaBaseList
				' For row 12 this turns PROPER(D{0}) into PROPER(D12), so each E cell is matched
				' against the D cell on its own row.
				expectedFormulaList.Add(String.Format(expectedFormulaBase, i))
			Next

			If Not IsSameFormulaA1(workSheetIndex, i, SpreadsheetDocument.GetColumnNumberFromLetter("E"), answerSheetIndex, expectedFormulaList) Then
				Return False
			End If
			expectedFormulaList.Clear()
		Next

		' E34 and F33 lie outside the loop and are checked with Nothing in place of a candidate
		' list.
		If Not IsSameFormulaA1(workSheetIndex, 34, SpreadsheetDocument.GetColumnNumberFromLetter("E"), answerSheetIndex, Nothing) Then
			Return False
		End If

		If Not IsSameFormulaA1(workSheetIndex, 33, SpreadsheetDocument.GetColumnNumberFromLetter("F"), answerSheetIndex, Nothing) Then
			Return False
		End If

		Return True

	End Function

End Class
