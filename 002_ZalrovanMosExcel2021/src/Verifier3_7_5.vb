Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_7_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "成績上位者"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Takes the first table on each sheet, whatever its range.
        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault

        ' A work sheet without any table fails at once.
        If workTable Is Nothing Then Return False

        ' The work table's auto filter must match the answer table's before sorting is checked.
        If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then Return False

        '' テーブルのソート ソート順を数値5>1>3とか
        If Not IsSameTableSortState(workTable, answerTable) Then

            ' If the stored sort state differs, the strings in A3:D23 of both sheets are compared
            ' instead, so rows already in the answer's order still pass.
            If Not IsSameString(workSheetIndex, answerSheetIndex, 3, "A", 23, "D", SheetIndexType.Work) Then Return False
        End If

        Return True
    End Function
End Class
