' Compares the formulas in column A, rows 2 to 10, of the target sheet with the same cells in the
' answer file, using the base class's A1 formula comparison. The check fails if the sheet is
' missing in the work file, and also fails when either workbook returns -1 for it.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_4_5
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "商品別売上"

    ''' <summary>
    ''' スプレッドシート・サーバーサイド検証
    ''' </summary>
    ''' <returns>検証結果 true:OK、false:NG</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim sheetIndexAnswer As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False
        'A列のインデックス番号を取得する
        Dim columnNum As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        If sheetIndex = -1 OrElse sheetIndexAnswer = -1 Then Return False
        '2～10行目について検証を行う
        For rowNum As Integer = 2 To 10
            ' Given the answer sheet index, each work cell is compared with the formula in the
            ' same row and column of the answer sheet.
            If Not IsSameFormulaA1(sheetIndex, rowNum, columnNum, sheetIndexAnswer, Nothing) Then Return False
        Next rowNum

        Return True
    End Function

End Class
