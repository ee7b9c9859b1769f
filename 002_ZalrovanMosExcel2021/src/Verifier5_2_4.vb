' Checks the work sheet's formula-display setting against the answer workbook. It finds the named
' sheet in both documents, requires the same number of sheet views, and compares the ShowFormulas
' attribute of the first view in each.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Public Class Verifier5_2_4
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "物件分析"

	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
		' A negative index means the sheet was not found in the work document, so the step fails.
		If workSheetIndex < 0 Then
			Return False
		End If

		Dim workSheet As Worksheet = WorkDocument.GetWorkSheetPart(workSheetIndex).Worksheet
		Dim answerSheet As Worksheet = AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet

		Dim workSheetViews As SheetViews = workSheet.SheetViews
		Dim answerSheetViews As SheetViews = answerSheet.SheetViews

		If workSheetViews.Count <> answerSheetViews.Count Then
			Return False
		End If

		Dim workSheetSheetView As SheetView = workSheetViews.Elements(Of SheetView)().FirstOrDefault
		Dim answerSheetSheetView As SheetView = answerSheetViews.Elements(Of SheetView)().FirstOrDefault

		' Only the first SheetView of each sheet is compared.
		Return IsSameVal_OpenXmlSimpleType(workSheetSheetView.ShowFormulas, answerSheetSheetView.ShowFormulas, Nothing)

	End Function

End Class
