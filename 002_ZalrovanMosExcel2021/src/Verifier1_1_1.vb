' Passes only when the target sheet exists in the work document and has a table, and that first
' table has the same table style as the first table on the same-named sheet of the answer
' document.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_1_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "顧客リスト"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If workSheetIndex < 0 Then
            Return False
        End If

        ' Only the first table on the sheet is compared.
        Dim workTable As Table = WorkDocument.GetTables(workSheetIndex).FirstOrDefault()
        If workTable Is Nothing Then
            Return False
        End If
        Dim answerTable As Table = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault()

        If Not IsSameTableStyle(workTable, answerTable) Then
            Return False
        End If

        Return True
    End Function

End Class
