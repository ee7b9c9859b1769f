' The code checks the table at A5:F35 on the 利用時間順 sheet. It accepts the table if its sort state
' matches the answer table's. If the sort state differs, it falls back to comparing the cell
' strings of A5:F35 with the answer. VerifyInner and VerifyRealInner follow the same path, each
' using its own address constant.
Imports ClosedXML
Imports ClosedXML.Excel
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_5_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "利用時間順"
    ''' <summary>
    ''' Both constants hold the same range, so the practice check and the real check look for the
    ''' same table.
    ''' </summary>
    Private Const PracticeTargetAddress As String = "A5:F35"
    Private Const RealTargetAddress As String = "A5:F35"

    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the work sheet's index is tested here. The answer sheet index is used exactly as
        ' returned.
        If targetSheetIndex < 0 Then
            Return False
        End If

        Dim targetTables As List(Of Table) = WorkDocument.GetTables(targetSheetIndex)
        ' The table's reference must equal the address string exactly. A table spanning any other
        ' range is not matched, and FirstOrDefault then yields Nothing.
        Dim target = targetTables.FirstOrDefault(Function(t As Table) t.Reference.Value.Equals(PracticeTargetAddress))
        Dim answerTables As List(Of Table) = AnswerDocument.GetTables(answerSheetIndex)
        Dim answer = answerTables.FirstOrDefault(Function(t As Table) t.Reference.Value.Equals(PracticeTargetAddress))

        ' A sort-state mismatch does not fail the check by itself. It fails only if IsSameString
        ' also finds that rows 5 to 35 of columns A to F differ from the answer.
        If Not IsSameTableSortState(target, answer) Then
            If Not IsSameString(targetSheetIndex, answerSheetIndex, 5, "A", 35, "F", SheetIndexType.Work) Then
                Return False
            End If
        End If

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If targetSheetIndex < 0 Then
            Return False
        End If

        ' The new Table is replaced at once by the lookup result on the next line.
        Dim target As New Table
        Dim targetTables As List(Of Table) = WorkDocument.GetTables(targetSheetIndex)
        target = targetTables.FirstOrDefault(Function(t As Table) t.Reference.Value.Equals(RealTargetAddress))
        If target Is Nothing Then
            targetTables = WorkDocument.GetTables(targetSheetIndex)
            target = targetTables.FirstOrDefault(Function(t As Table) t.Reference.Value.Equals(RealTargetAddress))
        End If
        Dim answerTables As List(Of Table) = AnswerDocument.GetTables(answerSheetIndex)
        Dim answer = answerTables.FirstOrDefault(Function(t As Table) t.Reference.Value.Equals(RealTargetAddress))

        If Not IsSameTableSortState(target, answer) Then
            If Not IsSameString(targetSheetIndex, answerSheetIndex, 5, "A", 35, "F", SheetIndexType.Work) Then
                Return False
            End If
        End If

        Return True
    End Function
End Class
