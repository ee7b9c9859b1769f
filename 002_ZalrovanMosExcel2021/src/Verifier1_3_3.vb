' Compares the formulas in column A, rows 2 to 9, of the named sheet between the work and answer
' workbooks with IsSameFormulaA1. A sheet missing from either workbook fails, as does the first
' row whose formula differs.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_3_3
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "優勝国"

    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If newSheetIndex < 0 Then Return False

        Dim answerColumnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")

        If newSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        For workRowIndex As Integer = 2 To 9
            If Not Me.IsSameFormulaA1(newSheetIndex, workRowIndex, answerColumnIndex, answerSheetIndex, Nothing) Then Return False
        Next

        Return True
    End Function

End Class
