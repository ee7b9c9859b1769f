Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' Checks the exercise by finding the target sheet in both the work and answer documents, then
''' comparing their column B text; a missing work sheet fails the check.
''' </summary>
Public Class Verifier5_3_1
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "優勝記録"

	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		' A negative index means the work document lacks the sheet.
		If workSheetIndex < 0 Then
			Return False
		End If

		' The text of B7 through B34 must match the model answer.
		If Not IsSameString(workSheetIndex, answerSheetIndex, 7, "B", 34, "B", SheetIndexType.Individual) Then
			Return False
		End If

		Return True

	End Function


End Class
