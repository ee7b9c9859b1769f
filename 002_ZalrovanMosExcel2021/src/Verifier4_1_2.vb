' Grades a table sort on the target sheet in two modes. VerifyInner uses the table at A3:H23.
' VerifyRealInner uses the table at A3:H24 and, in the work workbook only, falls back to A3:H23.
' In both modes a differing sort state is not final: the cell strings in the block from A3 to G23
' are compared next, and matching values still pass.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_1_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講者"

    '' メイン作業時のテーブル範囲
    Private Const PracticeTargetAddress As String = "A3:H23"
    '' サブ作業時のテーブル範囲
    Private Const RealTargetAddress As String = "A3:H24"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A negative index is treated as the sheet being absent from the work workbook.
        If workSheetIndex < 0 Then Return False

        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(
            Function(t) t.Reference.Value.Equals(PracticeTargetAddress))
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(
            Function(t) t.Reference.Value.Equals(PracticeTargetAddress))

        If Not IsSameTableSortState(workTable, answerTable) Then

            If Not IsSameString(workSheetIndex, answerSheetIndex, 3, "A", 23, "G", SheetIndexType.Work) Then Return False
        End If


        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then Return False

        Dim workTable = New Table
        ' The empty Table created above is replaced straight away. The fallback lets a work table
        ' that kept the A3:H23 range still be compared against the A3:H24 answer table.
        workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(RealTargetAddress))
        If workTable Is Nothing Then
            workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(PracticeTargetAddress))
        End If
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(RealTargetAddress))

        '' テーブルのソート ソート順を数値5>1>3とか
        If Not IsSameTableSortState(workTable, answerTable) Then

            ' The string comparison covers A3 to G23 only, so row 24 and column H are not part of
            ' it.
            If Not IsSameString(workSheetIndex, answerSheetIndex, 3, "A", 23, "G", SheetIndexType.Work) Then Return False
        End If

        Return True
    End Function
End Class
