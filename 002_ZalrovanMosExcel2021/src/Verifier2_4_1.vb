' Checks the title row of the TargetSheetName sheet. For each column from A to H in row 1, the
' cell text, wrap-text setting and alignment must match the answer workbook. The check then looks
' up the range A1:H1 among the work sheet's merged cells, and the result fails when that lookup
' returns a merge.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_4_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "お天気カレンダー"
    Private Const TargetMergeCell As String = "A1:H1"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the work index is tested for being negative, which means the sheet was not found.
        If workIndex < 0 Then
            Return False
        End If

        Dim startColumnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        Dim endColumnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("H")
        For column = startColumnIndex To endColumnIndex
            If IsSameString(workIndex, answerIndex, 1, column, SheetIndexType.Individual) = False Then
                Return False
            End If

            If IsSameCellWrapText(workIndex, 1, column, answerIndex) = False Then
                Return False
            End If

            If IsSameCellAlignment(workIndex, 1, column, answerIndex) = False Then
                Return False
            End If
        Next

        ' Only the work document's merges are queried. A non-Nothing result for TargetMergeCell
        ' makes the whole check return False.
        Dim mergeCell = WorkDocument.GetMergeCell(workIndex, TargetMergeCell)
        If mergeCell IsNot Nothing Then
            Return False
        End If

        Return True
    End Function

End Class
