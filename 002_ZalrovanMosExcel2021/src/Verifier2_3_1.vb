' Finds the table on the target sheet whose reference is exactly A3:I88 in each file and compares
' their table styles.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_3_1
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "売上記録"

    Const TargetAddress As String = "A3:I88"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        ' A work file without a table of exactly A3:I88 fails before any style is compared.
        If workTable Is Nothing Then
            Return False
        End If

        If IsSameTableStyle(workTable, answerTable) = False Then
            Return False
        End If

        Return True

    End Function

End Class
