' Checks the named sheet after the step. The text in columns A and B for rows 3 to 10 must match
' the answer workbook, and the table named by TargetTableName must no longer exist in the work
' document. VerifyInnerMistake separately compares the fill of cells A9 and B9 with the answer, to
' detect a result that only looks correct.
Imports Zalrovan.Mos.Mos2021.Core
Imports ClosedXML
Imports DocumentFormat.OpenXml.Spreadsheet
Public Class Verifier5_3_4
	Inherits AbstractSpreadsheetVerifier

	Private Const TargetSheetName As String = "優勝分析"
	Private Const TargetTableName As String = "テーブル1"
	''' <summary>
	''' Shared list of column letters, built on first read; the outer loop takes each letter and the
	''' inner loop rows 3 to 10, so A3 to A10 are checked before B3 to B10.
	''' </summary>
	Private Shared _checkColumnList As List(Of String)
	Private Shared ReadOnly Property CheckColumnList As List(Of String)
		Get
			If _checkColumnList Is Nothing Then
				_checkColumnList = New List(Of String)
				_checkColumnList.Add("A")
				_checkColumnList.Add("B")
			End If
			Return _checkColumnList
		End Get
	End Property
	''' <summary>問題に取り組む部分の検証</summary>
	Protected Overrides Function VerifyInner() As Boolean

		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

		For Each column As String In CheckColumnList

			For rowIndex As Integer = 3 To 10

				If Not IsSameString(workSheetIndex, answerSheetIndex, rowIndex, column, SheetIndexType.Individual) Then
					Return False
				End If
			Next
		Next
		Dim table As Table = WorkDocument.GetTable(workSheetIndex, TargetTableName)
		' The check expects GetTable to return Nothing, so finding the table fails the step.
		If table IsNot Nothing Then
			Return False
		End If
		Return True
	End Function
	''' <summary>いっけん正解にみえる誤答の検証</summary>
	Protected Overrides Function VerifyInnerMistake() As Boolean
		Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

		If Not IsSameCellFill(workSheetIndex, 9, SpreadsheetDocument.GetColumnNumberFromLetter("A"), answerSheetIndex) Then
			Return False
		End If
		If Not IsSameCellFill(workSheetIndex, 9, SpreadsheetDocument.GetColumnNumberFromLetter("B"), answerSheetIndex) Then
			Return False
		End If
		Return True
	End Function

End Class
