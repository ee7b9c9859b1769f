' Checks the formatting of cells A2:G10 on the target sheet against the answer file, one cell at a
' time. For each cell, IsSameCellFormat runs the base-class comparisons for alignment, fill,
' style, font size, font colour and finally the full style record. It stops at the first
' comparison that fails.
Imports Zalrovan.Mos.Mos2021.Core
Public Class Verifier3_4_4
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "2月売上記録"

    ''' <summary>
    ''' スプレッドシート・サーバーサイド検証
    ''' </summary>
    ''' <returns>検証結果 true:OK、false:NG</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim sheetIndexAnswer As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False
        ' Nine rows by seven columns gives 63 cells, and the first cell that differs ends the
        ' check.
        For rowIndex As Integer = 2 To 10
            For columnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("G")
                If Not IsSameCellFormat(sheetIndex, sheetIndexAnswer, rowIndex, columnIndex) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    Private Function IsSameCellFormat(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer, ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Boolean

        'セルスタイル情報を取得する
        Dim workCellStyle = WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
        Dim answerCellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)


        If Not IsSameCellAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not IsSameCellFill(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not IsSameCellFontSize(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not IsSameCellFontColor(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        If Not IsSameCellStyleFull(workCellStyle, answerCellStyle) Then Return False
        Return True
    End Function

End Class
