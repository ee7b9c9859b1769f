' Checks cell G1 of the sheet named by TargetSheetName and the cells around it. The hyperlink
' found through IsSameMergeCellHyperLink for G1 must match the answer file. The text of G1, F1, H1
' and G2 must also match. The checks run in that order, and the first failure ends the
' verification.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' グラフに関するタスクの検定
''' </summary>
Public Class Verifier3_6_1
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "来客数集計"
    Private Const TargetUrl As String = "https://shine.example.com/"
    ''' <summary>
    ''' An A1-style address passed to the hyperlink comparison. The text checks below address G1 by
    ''' row 1 and a column number instead.
    ''' </summary>
    Private Const TargetCell As String = "G1"

    ''' <summary>
    ''' 3-6-1の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '操作対象シート
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        'G1HYPERLINK()
        If Not IsSameMergeCellHyperLink(workSheetIndex, TargetCell, answerSheetIndex) Then
            Return False
        End If

        ' G1's text is compared on its own, apart from its hyperlink.
        If Not IsSameString(workSheetIndex, answerSheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("G"), SheetIndexType.Index) Then
            Return False
        End If
        ' F1, H1 and G2 surround G1, and their text must also equal the answer's. A change next to
        ' the link cell therefore fails the task as well.
        If Not IsSameString(workSheetIndex, answerSheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("F"), SheetIndexType.Index) Then
            Return False
        End If
        If Not IsSameString(workSheetIndex, answerSheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("H"), SheetIndexType.Index) Then
            Return False
        End If
        If Not IsSameString(workSheetIndex, answerSheetIndex, 2, SpreadsheetDocument.GetColumnNumberFromLetter("G"), SheetIndexType.Index) Then
            Return False
        End If


        Return True

    End Function

End Class
