' Checks that the "申込状況" sheet has a table over exactly A4:I44 whose style and AutoFilter match
' the answer book's table on that range. Both tables are looked up by their reference text, then
' IsSameTableStyle and IsSameTableAutoFilter compare them in that order.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 「申込状況」ワークシートの範囲A4:I44の書式設定を、薄い青, テーブル スタイル (中間) 2に変更する
''' </summary>
Public Class Verifier5_7_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "申込状況"
    Private Const TargetAddress As String = "A4:I44"

    ''' <summary>
    ''' 検証を行う
    ''' </summary>
    ''' <returns>検証に成功した場合はTrue、失敗した場合はFalseを返す</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workSheetTables = WorkDocument.GetTables(workSheetIndex)
        Dim workTable = workSheetTables.FirstOrDefault(
            Function(t)
                Return t.Reference.Value.Equals(TargetAddress)
            End Function)

        Dim answerSheetTables = AnswerDocument.GetTables(answerSheetIndex)
        Dim answerTable = answerSheetTables.FirstOrDefault(
            Function(t)
                Return t.Reference.Value.Equals(TargetAddress)
            End Function)

        ' A missing work table fails here. A table on a differently sized range also counts as
        ' missing, because the match is on the exact reference string.
        If workTable Is Nothing Then
            Return False
        End If

        If Not IsSameTableStyle(workTable, answerTable) Then
            Return False
        End If

        If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then
            Return False
        End If

        Return True
    End Function
End Class
