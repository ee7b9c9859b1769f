' Checks that the frozen-pane setting of the sheet named by targetSheetName matches the answer
' workbook. VerifyInner finds that sheet in both files and passes the indexes to
' IsSameSheetViewPane. That method reads each worksheet's SheetViews, takes the first SheetView
' and compares its Pane's state and split values. A missing view, or a missing pane, on both sides
' counts as a match. Where IsExistEither flags a view or pane, the result is a mismatch.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 書式設定に関するタスクの検定
''' </summary>
Public Class Verifier3_5_2
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名（見出し行）
    ''' </summary>
    Const targetSheetName As String = "クーポンコード発行用"

    ''' <summary>
    ''' 3-5-2の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean
        '操作対象シート
        Dim workSheetIndex = WorkDocument.GetSheetIndex(targetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(targetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        '見出し行
        If Not IsSameSheetViewPane(workSheetIndex, answerSheetIndex) Then
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' ShheView要素の比較を行う。
    ''' </summary>
    ''' <param name="sheetIndex">操作対象のシートインデックス</param>
    ''' <param name="answerSheetIndex">正答のシートインデックス</param>
    ''' <returns>判定結果</returns>
    Private Function IsSameSheetViewPane(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' A -1 from either lookup fails the comparison, and this also covers the answer index,
        ' which VerifyInner does not test.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        Dim workSheet As Worksheet = WorkDocument.GetWorkSheetPart(sheetIndex).Worksheet
        Dim answerSheet As Worksheet = AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet


        'シートビュー
        Dim workSheetViews As SheetViews = workSheet.SheetViews
        Dim answerSheetViews As SheetViews = answerSheet.SheetViews

        ' Count() enumerates the child elements of each SheetViews element. Differing numbers of
        ' views therefore fail before any pane is read.
        If workSheetViews.Count() <> answerSheetViews.Count() Then
            Return False
        End If

        '行・列の固定
        Dim workSheetView As SheetView = workSheetViews.Elements(Of SheetView)().FirstOrDefault()
        Dim answerSheetView As SheetView = answerSheetViews.Elements(Of SheetView)().FirstOrDefault()

        ' No SheetView on either side means neither file sets a view, which counts as a match.
        If workSheetView Is Nothing AndAlso answerSheetView Is Nothing Then
            Return True
        End If

        If IsExistEither(workSheetView, answerSheetView) Then
            Return False
        End If

        ' No Pane on either side means nothing is frozen in both files, which counts as a match.
        If workSheetView.Pane Is Nothing AndAlso answerSheetView.Pane Is Nothing Then
            Return True
        End If

        If IsExistEither(workSheetView.Pane, answerSheetView.Pane) Then
            Return False
        End If

        '固定された行/列の配置方向
        If Not IsSameVal_OpenXmlSimpleType(workSheetView.Pane.State, answerSheetView.Pane.State, Nothing) Then
            Return False
        End If

        '固定された行数
        If Not IsSameVal_OpenXmlSimpleType(workSheetView.Pane.VerticalSplit, answerSheetView.Pane.VerticalSplit, Nothing) Then
            Return False
        End If

        '固定された列数
        If Not IsSameVal_OpenXmlSimpleType(workSheetView.Pane.HorizontalSplit, answerSheetView.Pane.HorizontalSplit, Nothing) Then
            Return False
        End If

        Return True

    End Function

End Class
