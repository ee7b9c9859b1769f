' Compares row-level formatting for rows 2 to 14 of the sheet named by TargetSheetName between the
' work and answer workbooks. For each row it first requires the row to exist on both sides or on
' neither. It then requires equal heights. When both rows carry a style index, the styles looked
' up through GetCellStyle must agree in full.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' グラフに関するタスクの検定
''' </summary>
Public Class Verifier3_6_2
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "来客数集計"


    ''' <summary>
    ''' 3-6-2の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean
        '操作対象シート
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        For rowIndex = 2 To 14
            Dim row As Row = WorkDocument.GetRow(workSheetIndex, rowIndex)
            Dim answerRow As Row = AnswerDocument.GetRow(answerSheetIndex, rowIndex)

            ' Xor is True when exactly one side lacks the row. For example, a row that exists only
            ' in the answer file fails the task.
            If (row Is Nothing) Xor (answerRow Is Nothing) Then
                Return False
            End If

            ' A row absent from both files has no height or style to compare, so it is skipped.
            If row Is Nothing AndAlso answerRow Is Nothing Then
                Continue For
            End If

            '➀行の高さ
            If Not IsSameVal_OpenXmlSimpleType(row.Height, answerRow.Height, Nothing) Then
                Return False
            End If

            ' A style index on only one side fails, in the same way as a one-sided row. Rows with
            ' no style index on either side skip the style check.
            If (row.StyleIndex Is Nothing) Xor (answerRow.StyleIndex Is Nothing) Then
                Return False
            End If

            If (row.StyleIndex Is Nothing) And (answerRow.StyleIndex Is Nothing) Then
                Continue For
            End If

            ' GetCellStyle is called here with the row's own style index, not with a sheet, row
            ' and column.
            Dim cellStyle As CellStyle = WorkDocument.GetCellStyle(row.StyleIndex)
            Dim answerCellStyle As CellStyle = AnswerDocument.GetCellStyle(answerRow.StyleIndex)
            '枠線なし
            If Not IsSameCellStyleFull(cellStyle, answerCellStyle) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
