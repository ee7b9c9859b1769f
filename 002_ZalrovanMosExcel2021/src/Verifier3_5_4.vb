' Compares cells A2:B14 of the sheet named by TargetSheetName in the work and answer workbooks.
' VerifyInner walks column A and then column B. For each row from 2 to 14 it compares cell style
' first and text second, and it returns False at the first difference.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 書式設定に関するタスクの検定
''' </summary>
Public Class Verifier3_5_4
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "店舗コード"


    ''' <summary>
    ''' 3-5-4の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean
        '操作対象シート
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        '検索行
        Dim columnIndexA = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        Dim columnIndexB = SpreadsheetDocument.GetColumnNumberFromLetter("B")

        ' The bounds come from the column letters, so the outer loop covers two columns. Two
        ' columns times 13 rows gives 26 cells, and each must pass both checks.
        For columnIndex = columnIndexA To columnIndexB
            For rowIndex = 2 To 14
                If Not IsSameCellStyle(workSheetIndex, rowIndex, columnIndex, answerSheetIndex) Then
                    Return False
                End If
                ' Text is compared only after the style of the same cell has matched.
                If Not IsSameString(workSheetIndex, answerSheetIndex, rowIndex, columnIndex, SheetIndexType.Index) Then
                    Return False
                End If

            Next
        Next

        Return True

    End Function

End Class
