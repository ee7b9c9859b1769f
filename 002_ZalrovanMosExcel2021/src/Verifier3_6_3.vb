' Checks the sheet named by TargetSheetName in two stages. First, every cell of H3:I14 must match
' the answer file through IsSameCellFormat, which covers alignment, fill, style, borders and font
' properties. Second, the conditional formatting on the two-block range H4:H7 H9:H11 must match.
' The format stage runs column H, rows 3 to 14, before column I, and any mismatch ends the check
' with False.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' グラフに関するタスクの検定
''' </summary>
Public Class Verifier3_6_3
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "来客数集計"

    ''' <summary>
    ''' 3-6-3の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '操作対象シート
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        Dim columnIndexH = SpreadsheetDocument.GetColumnNumberFromLetter("H")
        Dim columnIndexI = SpreadsheetDocument.GetColumnNumberFromLetter("I")

        ' Two columns times 12 rows gives 24 cells. Each cell must pass all eleven checks in
        ' IsSameCellFormat before the conditional formatting is read.
        For columnIndex = columnIndexH To columnIndexI
            '来客数の値を取得する前提条件のため
            For rowIndex = 3 To 14
                If Not IsSameCellFormat(workSheetIndex, answerSheetIndex, rowIndex, columnIndex) Then
                    Return False
                End If
            Next
        Next

        '条件付き書式（簡易判定）
        If Not IsSameConditionalFormatting(workSheetIndex, "H4:H7 H9:H11", answerSheetIndex, Nothing) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' セル書式の判定を行う。
    ''' </summary>
    ''' <param name="workSheetIndex">操作対象のシートインデックス</param>
    ''' <param name="answerSheetIndex">正答のシートインデックス</param>
    ''' <param name="rowIndex">対象行インデックス</param>
    ''' <param name="columnIndex">対象列インデックス</param>
    ''' <returns>判定結果</returns>
    Private Function IsSameCellFormat(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer, _
                                       ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Boolean

        ' Both CellStyle objects are fetched first because the border check compares whole styles.
        ' The other checks take the sheet, row and column and look the cell up themselves.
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

        '罫線
        If Not IsSameCellStyleFull(workCellStyle, answerCellStyle) Then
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

        '太字
        If Not IsSameCellFontBold(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        '斜体
        If Not IsSameCellFontItalic(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        '下線
        If Not IsSameCellFontUnderLine(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        '取り消し線
        If Not IsSameCellFontStrike(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        '上付き/下付き
        If Not IsSameCellFontVerticalTextAlignment(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
            Return False
        End If

        Return True
    End Function

End Class
