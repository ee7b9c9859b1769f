' Checks the split or frozen pane on クーポンコード発行用 by reading the Pane of the first SheetView in each
' workbook.
Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 2.6.05 検定クラス
''' </summary>
Public Class Verifier2_6_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "クーポンコード発行用"

    Private Const AllowSplitRange As Integer = 100


    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workSheet As Worksheet = WorkDocument.GetWorkSheetPart(workSheetIndex).Worksheet
        Dim answerSheet As Worksheet = AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet

        Dim workSheetView As SheetViews = workSheet.SheetViews
        Dim answerSheetView As SheetViews = answerSheet.SheetViews

        Dim workPane As Pane = workSheetView.Elements(Of SheetView).FirstOrDefault?.Pane
        Dim answerPane As Pane = answerSheetView.Elements(Of SheetView).FirstOrDefault?.Pane

        ' The work sheet must have a pane whose ySplit value (VerticalSplit) is set and whose
        ' xSplit value (HorizontalSplit) is absent. A pane with only xSplit, or with both, fails.
        If workPane Is Nothing Then Return False
        If workPane.VerticalSplit Is Nothing Then Return False
        If workPane.HorizontalSplit IsNot Nothing Then Return False

        'データの範囲
        If Not IsSameVal_OpenXmlSimpleType(workPane.TopLeftCell, answerPane.TopLeftCell, Nothing) Then Return False

        Return True
    End Function

End Class
