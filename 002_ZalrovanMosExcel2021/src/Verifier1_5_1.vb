' Checks that A1:C1 on the named sheet is merged in the work workbook and that cell A1 has the
' same style and alignment as in the answer. GetMergeCell is asked for that exact address, and a
' missing merge fails before any formatting is compared.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_5_1
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "利用記録"

    Private Const TargetAddress As String = "A1:C1"
    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workMerge As MergeCell = Me.WorkDocument.GetMergeCell(newSheetIndex, TargetAddress)

        If workMerge Is Nothing Then Return False

        If Not Me.IsSameCellStyle(newSheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("A"), answerSheetIndex) Then Return False
        If Not Me.IsSameCellAlignment(newSheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("A"), answerSheetIndex) Then Return False


        Return True
    End Function

End Class
