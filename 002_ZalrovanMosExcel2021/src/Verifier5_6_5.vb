' Checks that the "支店一覧" sheet holds a table covering exactly A2:E9 and that its style matches the
' answer book's table on the same range. The work sheet must exist, the table is picked by its
' reference string, and IsSameTableStyle does the comparison.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 「支店一覧」ワークシートの範囲A2:E9を表として書式設定する
''' </summary>
Public Class Verifier5_6_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "支店一覧"
    Private Const TargetAddress As String = "A2:E9"

    ''' <summary>
    ''' 検証を行う
    ''' </summary>
    ''' <returns>検証に成功した場合はTrue、失敗した場合はFalseを返す</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        Dim workSheetTables = WorkDocument.GetTables(workSheetIndex)
        ' The match is on the exact reference text, so a table spanning A1:E9 or A2:E10 is not
        ' found and the check fails.
        Dim workTable = workSheetTables.FirstOrDefault(
            Function(t)
                Return t.Reference.Value.Equals(TargetAddress)
            End Function
        )

        If workTable Is Nothing Then
            Return False
        End If

        Dim answerSheetTables = AnswerDocument.GetTables(answerSheetIndex)
        Dim answerTable = answerSheetTables.FirstOrDefault(
            Function(t)
                Return t.Reference.Value.Equals(TargetAddress)
            End Function
        )

        If Not IsSameTableStyle(workTable, answerTable) Then
            Return False
        End If

        Return True
    End Function
End Class
