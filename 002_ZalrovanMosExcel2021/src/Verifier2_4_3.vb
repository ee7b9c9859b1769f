' Checks the block AA2:AF5 of the TargetSheetName sheet, which is 6 columns by 4 rows, or 24
' cells. Each cell's text and A1-style formula must match the answer workbook, and the first
' difference returns False.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_4_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "気温グラフ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workIndex < 0 Then
            Return False
        End If

        ' Two-letter columns are converted too, so the loop runs over the numeric column range AA
        ' to AF.
        Dim startColumnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("AA")
        Dim endColumnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("AF")

        For column = startColumnIndex To endColumnIndex
            For row = 2 To 5
                If IsSameString(workIndex, answerIndex, row, column, SheetIndexType.Individual) = False Then
                    Return False
                End If

                ' The formula is compared in addition to the text, so a typed-in value that equals
                ' the expected result still fails if the formula differs.
                If IsSameFormulaA1(workIndex, row, column, answerIndex, Nothing) = False Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

End Class
