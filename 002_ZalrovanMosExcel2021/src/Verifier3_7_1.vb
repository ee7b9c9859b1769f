' Checks the sheet named by TargetSheetName by comparing two blocks, E1:H3 and E8:H10, with the
' answer workbook. VerifyInner walks each cell column by column and top to bottom. For each cell
' it first compares text through the sheet-name overload of IsSameString. It then compares
' formatting through the local IsSameCellFormat, which covers alignment, fill, style, font size,
' font color and the full cell style. Any difference returns False straight away.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 書式設定に関するタスクの検定
''' </summary>
Public Class Verifier3_7_1
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "営業成績"

    ''' <summary>
    ''' 3-7-1の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean
        '操作対象シート
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim columnIndexE = SpreadsheetDocument.GetColumnNumberFromLetter("E")
        Dim columnIndexH = SpreadsheetDocument.GetColumnNumberFromLetter("H")

        ' Four columns (E to H) times three rows gives 12 cells in this block.
        For columnIndex = columnIndexE To columnIndexH
            For rowIndex = 1 To 3
                ' This IsSameString overload takes the sheet name instead of the two indexes
                ' looked up above.
                If Not IsSameString(TargetSheetName, rowIndex, columnIndex) Then
                    Return False
                End If

                '書式
                If Not IsSameCellFormat(workSheetIndex, answerSheetIndex, rowIndex, columnIndex) Then
                    Return False
                End If
            Next
        Next

        ' The second block reuses the same column range with rows 8 to 10, so rows 4 to 7 between
        ' the blocks are not compared.
        Dim columnIndexE2 = SpreadsheetDocument.GetColumnNumberFromLetter("E")
        Dim columnIndexH2 = SpreadsheetDocument.GetColumnNumberFromLetter("H")
        For columnIndex = columnIndexE2 To columnIndexH2
            For rowIndex = 8 To 10

                If Not IsSameString(TargetSheetName, rowIndex, columnIndex) Then
                    Return False
                End If

                '書式設定
                If Not IsSameCellFormat(workSheetIndex, answerSheetIndex, rowIndex, columnIndex) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' 書式設定の判定を行う。
    ''' </summary>
    ''' <param name="workSheetIndex">操作対象のシートインデックス</param>
    ''' <param name="answerSheetIndex">正答のシートインデックス</param>
    ''' <param name="rowIndex">対象行インデックス</param>
    ''' <param name="columnIndex">対象列インデックス</param>
    ''' <returns>判定結果</returns>
    Private Function IsSameCellFormat(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer, _
                                       ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Boolean

        ' Both CellStyle objects are fetched first because the border check at the end compares
        ' them whole. The other checks look the cell up themselves by sheet, row and column.
        Dim workCellStyle As CellStyle = WorkDocument.GetCellStyle(workSheetIndex, rowIndex, columnIndex)
        Dim answerCellStyle As CellStyle = AnswerDocument.GetCellStyle(answerSheetIndex, rowIndex, columnIndex)

        '配置
        If Not IsSameCellAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        '塗りつぶし
        If Not IsSameCellFill(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        '表示形式
        If Not IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        'フォントサイズ
        If Not IsSameCellFontSize(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        'フォントの色
        If Not IsSameCellFontColor(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        '罫線
        If Not IsSameCellStyleFull(workCellStyle, answerCellStyle) Then
            Return False
        End If

        Return True
    End Function

End Class
