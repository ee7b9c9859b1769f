' Checks that the chart on the sheet named by TargetSheetName shows a data table and a legend set
' the same way as in the answer file. VerifyInner takes the first plot area from each workbook and
' requires a DataTable directly under the work plot area. It compares four flags of that table
' through IsSameDataTable. It then compares the legend of the first chart in each file through
' IsSameLegend, and the first difference ends the check.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' グラフに関するタスクの検定
''' </summary>
Public Class Verifier3_6_5
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "店舗別集計グラフ"

    ''' <summary>
    ''' 3-6-5の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        'シートインデックス取得
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        'プロットエリアにテーブルが表示されているのか
        Dim workPlotArea = WorkDocument.GetPlotAreas(workSheetIndex).FirstOrDefault()
        Dim answerPlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault()

        ' Without a plot area on both sides there is nothing to compare, so the check fails.
        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            'プロットエリア取得失敗
            Return False
        End If

        ' Elements looks only at direct children of the plot area, not at deeper descendants.
        Dim workDataTable = workPlotArea.Elements(Of DataTable)().FirstOrDefault()
        Dim answerDataTable = answerPlotArea.Elements(Of DataTable)().FirstOrDefault()

        ' Only the work side is tested here. A missing table in the work file fails the task
        ' before any flag is compared.
        If workDataTable Is Nothing Then
            'データテーブルが表示されてない
            Return False
        End If

        'データーテーブル
        If Not IsSameDataTable(workDataTable, answerDataTable) Then
            Return False
        End If

        'グラフエリアから凡例の取得
        Dim workChart = WorkDocument.GetCharts(workSheetIndex).FirstOrDefault()
        Dim answerChart = AnswerDocument.GetCharts(answerSheetIndex).FirstOrDefault()

        If Not IsSameLegend(workChart, answerChart) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' データテーブルの比較を行う。
    ''' </summary>
    ''' <param name="workDataTable">操作対象のデータテーブル</param>
    ''' <param name="answerDataTable">正答のデータテーブル</param>
    ''' <returns>判定結果</returns>
    Private Function IsSameDataTable(ByVal workDataTable As DataTable, ByVal answerDataTable As DataTable) As Boolean

        '主目盛線
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowHorizontalBorder.Val, answerDataTable.ShowHorizontalBorder.Val, Nothing) Then
            Return False
        End If

        '補助目盛線
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowVerticalBorder.Val, answerDataTable.ShowVerticalBorder.Val, Nothing) Then
            Return False
        End If

        '外枠表示
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowOutlineBorder.Val, answerDataTable.ShowOutlineBorder.Val, Nothing) Then
            Return False
        End If

        '凡例マーカーの表示
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowKeys.Val, answerDataTable.ShowKeys.Val, Nothing) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 凡例の設定の比較を行う。
    ''' </summary>
    ''' <param name="workChart">操作対象のチャート</param>
    ''' <param name="answerChart">正答のチャート</param>
    ''' <returns>判定結果</returns>
    Private Function IsSameLegend(ByVal workChart As Chart, ByVal answerChart As Chart) As Boolean

        Dim workLegend As Legend = workChart.Legend
        Dim answerLegend As Legend = answerChart.Legend

        ' Having no legend on either side counts as a match, for example when the answer also
        ' hides the legend.
        If workLegend Is Nothing AndAlso answerLegend Is Nothing Then
            Return True
        End If

        '凡例表示 一致
        If IsExistEither(workLegend, answerLegend) Then
            Return False
        End If

        ' This call passes the answer side first, the reverse of the call just above it.
        If IsExistEither(answerLegend.LegendPosition, workLegend.LegendPosition) Then
            Return False
        End If

        '凡例の位置
        If answerLegend.LegendPosition IsNot Nothing Then
            ' Val holds the side of the chart where the legend sits, such as right or bottom.
            If Not IsSameVal_OpenXmlSimpleType(workLegend.LegendPosition.Val, answerLegend.LegendPosition.Val, Nothing) Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
