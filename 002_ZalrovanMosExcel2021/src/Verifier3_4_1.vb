' Checks the header cells of the target sheet, rows 1 to 2 across columns A to H, against the
' answer file cell by cell. Each cell must first pass the base class's style comparison. Its
' horizontal alignment must then match, unless neither side has a cell format at all.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_4_1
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

        ' Two rows by eight columns gives 16 cells, and the first mismatch returns False at once.
        For rowIndex As Integer = 1 To 2
            For columnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("H")
                '列幅の比較を行う（検証方法：セルのスタイルが適用されているかを比較する）
                If IsSameCellStyle(sheetIndex, rowIndex, columnIndex, sheetIndexAnswer) = False Then Return False

                '水平方向の配置が設定されているかの比較を行う
                Dim workCellStyleFormat As DocumentFormat.OpenXml.Spreadsheet.CellFormat = WorkDocument.GetCellFormat(sheetIndex, rowIndex, columnIndex, False)
                Dim answerCellStyleFormat As DocumentFormat.OpenXml.Spreadsheet.CellFormat = AnswerDocument.GetCellFormat(sheetIndexAnswer, rowIndex, columnIndex, False)

                ' When neither cell has a format, both use the default and count as equal; when
                ' only one side is missing, the null-conditional passes Nothing for that side into
                ' the alignment comparison.
                If workCellStyleFormat Is Nothing AndAlso answerCellStyleFormat Is Nothing Then
                    '双方ない場合は次の処理に移る(規定値を利用している)
                    Continue For
                Else
                    If IsSameAlignment(workCellStyleFormat?.Alignment, answerCellStyleFormat?.Alignment) = False Then Return False
                End If
            Next
        Next

        Return True
    End Function

End Class
