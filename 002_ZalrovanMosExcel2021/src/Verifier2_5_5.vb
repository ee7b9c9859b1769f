' Verifies view settings of the 物件分析 sheet. The sheet must sit at the same index in both
' workbooks, its showGridLines value must equal the answer's, and IsSameSheetViewValues must
' accept the work sheet. VerifyInner runs these steps in that order and stops at the first
' failure.
Imports System.Linq

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 2.5.05 検定クラス
''' </summary>
Public Class Verifier2_5_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "物件分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Positions are compared, not names, so a sheet moved to another index fails even if its
        ' contents match. The last step passes only the work index.
        If workSheetIndex <> answerSheetIndex Then
            Return False
        End If

        If Not IsSameShowGridLines(workSheetIndex, answerSheetIndex) Then
            Return False
        End If

        If Not IsSameSheetViewValues(workSheetIndex, SheetIndexType.Index) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' グリッド線の表示の比較
    ''' </summary>
    ''' <param name="workSheetIndex"></param>
    ''' <param name="answerSheetIndex"></param>
    ''' <returns></returns>
    Private Function IsSameShowGridLines(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        Dim workSheet As DocumentFormat.OpenXml.Spreadsheet.Worksheet = WorkDocument.GetWorkSheetPart(workSheetIndex).Worksheet
        Dim answerSheet As DocumentFormat.OpenXml.Spreadsheet.Worksheet = AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet

        Dim workSheetViews As DocumentFormat.OpenXml.Spreadsheet.SheetViews = workSheet.SheetViews
        Dim answerSheetViews As DocumentFormat.OpenXml.Spreadsheet.SheetViews = answerSheet.SheetViews

        '数が合わなければFalse
        If workSheetViews.Count <> answerSheetViews.Count Then
            Return False
        End If

        Dim workSheetView As DocumentFormat.OpenXml.Spreadsheet.SheetView = workSheetViews.Elements(Of DocumentFormat.OpenXml.Spreadsheet.SheetView).FirstOrDefault()
        Dim answerSheetView As DocumentFormat.OpenXml.Spreadsheet.SheetView = answerSheetViews.Elements(Of DocumentFormat.OpenXml.Spreadsheet.SheetView).FirstOrDefault()

        ' Only the first SheetView of each sheet has its showGridLines attribute compared; any
        ' further views count only toward the count check above.
        If Not IsSameVal_OpenXmlSimpleType(workSheetView.ShowGridLines, answerSheetView.ShowGridLines, Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
