' Finds the table on the target sheet whose reference is exactly A4:I45 in each file, then
' compares the two tables' auto-filter settings.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_2_6
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "商品一覧"

    Const TargetAddress As String = "A4:I45"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        ' Equals is an exact string match, so a table whose range is off by one row, such as
        ' A4:I46, is not found. Nothing is then passed to IsSameTableAutoFilter.
        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))


        If IsSameTableAutoFilter(workTable, answerTable, Nothing) = False Then
            Return False
        End If

        Return True

    End Function

End Class
