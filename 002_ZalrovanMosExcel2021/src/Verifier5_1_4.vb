' Checks that the widths of columns E and F match the answer, with 0.25 passed to the base width
' comparison. Wrap text on F5 and on its neighbours F4, F6, E5 and G5 must also match. Any
' mismatch returns False.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_1_4
    Inherits AbstractSpreadsheetVerifier

#Region " Const "
    Private Const TargetSheetName As String = "緑町注文数分析"
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False

        ' The same 0.25 argument is used for both columns.
        If Not IsSameColumnWidth(sheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("E"), 0.25) Then Return False
        If Not IsSameColumnWidth(sheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("F"), 0.25) Then Return False

        If Not IsSameCellWrapText(sheetIndex, 5, "F", answerSheetIndex) Then Return False

        ' The cells around F5 are compared as well, so their wrap settings must also agree with
        ' the answer.
        If Not IsSameCellWrapText(sheetIndex, 4, "F", answerSheetIndex) Then Return False
        If Not IsSameCellWrapText(sheetIndex, 6, "F", answerSheetIndex) Then Return False

        If Not IsSameCellWrapText(sheetIndex, 5, "E", answerSheetIndex) Then Return False
        If Not IsSameCellWrapText(sheetIndex, 5, "G", answerSheetIndex) Then Return False

        Return True
    End Function
End Class
