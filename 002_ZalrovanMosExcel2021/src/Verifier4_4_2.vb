' Finds the table whose reference is exactly A2:M35 on the target sheet in both workbooks and
' requires its table style and autofilter to match the answer's. A work sheet without such a table
' fails the check.
Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_4_2
    Inherits AbstractSpreadsheetVerifier
    Private Const TargetSheetName As String = "登録者一覧"
    Private Const TargetAddress As String = "A2:M35"

    Protected Overrides Function VerifyInner() As Boolean
        Dim wsIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim asIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If wsIndex < 0 Then Return False

        Dim workTables As List(Of Table) = Me.WorkDocument.GetTables(wsIndex)
        ' The match is on the exact reference text, so a table with another range, such as A2:M36,
        ' is not selected.
        Dim workTable As Table = workTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTables As List(Of Table) = Me.AnswerDocument.GetTables(asIndex)
        Dim answerTable As Table = answerTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        If workTable Is Nothing Then Return False

        If Not IsSameTableStyle(workTable, answerTable) Then Return False
        If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then Return False

        Return True
    End Function
End Class
