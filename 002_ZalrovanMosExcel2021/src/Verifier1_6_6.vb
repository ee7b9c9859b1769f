' Checks that the 前回順位 sheet in the work workbook keeps its data as a plain range and formats its
' cells like the answer workbook. VerifyInner fails if the work sheet is missing or if a table
' covers exactly A2:B13. It then walks columns A to C and rows 1 to 14, calling IsSameCellFormat
' for each of the 42 cells and stopping at the first mismatch. IsSameCellFormat chains the
' inherited alignment, fill, style, font size, font colour and full-style comparisons.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core


Public Class Verifier1_6_6
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName = "前回順位"
    Private Const TargetAddress = "A2:B13"

    ''' <summary>
    ''' The list is Shared and filled on first read, so every instance reuses the same three letters
    ''' A, B and C.
    ''' </summary>
    Private Shared _checkColumnList As List(Of String)
    Private Shared ReadOnly Property CheckColumnList As List(Of String)
        Get
            If _checkColumnList Is Nothing Then
                _checkColumnList = New List(Of String)()
                _checkColumnList.Add("A")
                _checkColumnList.Add("B")
                _checkColumnList.Add("C")
            End If
            Return _checkColumnList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        'Workbookを取得する
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            'シート自体が存在しなければ評価に失敗
            Return False
        End If

        ' Only a table whose reference is exactly A2:B13 counts; a table over any other range does
        ' not stop the check.
        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        If workTable IsNot Nothing Then
            'データがテーブル化されてしまっている場合は終了
            Return False
        End If

        '指定範囲のセル書式が同じかどうかの確認
        For Each c In CheckColumnList
            ' 3 + 11 gives rows 1 to 14, so rows 1 and 14, which lie outside A2:B13, are compared
            ' as well.
            For r = 1 To 3 + 11
                If Not IsSameCellFormat(workSheetIndex, answerSheetIndex, r, SpreadsheetDocument.GetColumnNumberFromLetter(c)) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    'セル書式の比較
    Private Function IsSameCellFormat(workSheetIndex As Integer, answerSheetIndex As Integer, rowIndex As Integer, columnIndex As Integer) As Boolean
        ' These style objects are used only by the final full-style comparison; the other checks
        ' fetch what they need from the indexes.
        Dim workCellStyle = WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
        Dim answerCellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)

        ' The inherited helpers take the work index, row, column and then the answer index, which
        ' differs from this method's own parameter order.
        If Not IsSameCellAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        '塗りつぶし
        If Not IsSameCellFill(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False

        ' Bold,Underlineのチェック
        If Not IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        'フォントのサイズ
        If Not IsSameCellFontSize(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False
        ' フォントの色の比較
        If Not IsSameCellFontColor(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then Return False

        If Not IsSameCellStyleFull(workCellStyle, answerCellStyle) Then Return False

        Return True
    End Function

End Class
