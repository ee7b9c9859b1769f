' Compares the formulas in columns A and B, rows 2 to 29, of the target sheet with the same cells
' in the answer file. That is 56 cells, and the first mismatch returns False.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_4_6
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "日別売上"

    ''' <summary>
    ''' スプレッドシート・サーバーサイド検証
    ''' </summary>
    ''' <returns>検証結果 true:OK、false:NG</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim sheetIndexAnswer As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If sheetIndex < 0 Then Return False
        If sheetIndex = -1 OrElse sheetIndexAnswer = -1 Then Return False
        'A～B列のインデックス番号を取得する
        For columnNum As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("B")
            ' Columns form the outer loop, so all of column A is checked before column B is
            ' reached.
            For rowNum As Integer = 2 To 29
                If Not IsSameFormulaA1(sheetIndex, rowNum, columnNum, sheetIndexAnswer, Nothing) Then Return False
            Next rowNum
        Next columnNum

        Return True
    End Function

End Class
