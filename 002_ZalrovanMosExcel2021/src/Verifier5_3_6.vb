' Passes only when the work workbook has FilterPrivacy set to true and no sheet holds any comment;
' the answer workbook is not consulted.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_3_6
	Inherits AbstractSpreadsheetVerifier

	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		' A missing FilterPrivacy attribute fails the step before its Value is read.
		If WorkDocument.GetWorkbookProperties.FilterPrivacy Is Nothing Then
			Return False
		End If

		If Not WorkDocument.GetWorkbookProperties.FilterPrivacy.Value Then
			Return False
		End If

		For index As Integer = 0 To WorkDocument.GetSheets.Count - 1
			If WorkDocument.GetAllComments(index).Count <> 0 Then
				Return False
			End If
		Next

		Return True
	End Function

End Class
