' Checks the radar chart on the ranking-analysis sheet by comparing it as a whole with the
' answer's radar chart.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_5_3
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetName As String = "ランキング分析"

    ''' <summary>検証処理本体</summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If targetSheetIndex = -1 OrElse AnswerSheetIndex = -1 Then Return False

        ' ワークシートをロードする。
        Dim workPlotAreaList As List(Of PlotArea) = Me.WorkDocument.GetPlotAreas(targetSheetIndex)
        ' The first plot area that holds a radar chart anywhere below it is chosen, so other
        ' charts on the sheet are skipped.
        Dim workPlotArea As PlotArea = workPlotAreaList.FirstOrDefault(Function(t) t.Descendants(Of RadarChart).Count <> 0)
        If (workPlotArea Is Nothing) Then Return False

        Dim answerPlotAreaList As List(Of PlotArea) = Me.AnswerDocument.GetPlotAreas(AnswerSheetIndex)
        Dim answerPlotArea As PlotArea = answerPlotAreaList.FirstOrDefault(Function(t) t.Descendants(Of RadarChart).Count <> 0)
        ' Elements takes only a radar chart that is a direct child of the plot area, unlike the
        ' Descendants filter above.
        Dim workRadarChart As RadarChart = workPlotArea.Elements(Of RadarChart).FirstOrDefault()
        ' InnerText joins the text of all descendant elements, so any difference in the charts'
        ' text content fails, while settings held only in attribute values take no part.
        Dim answerRadarChart As RadarChart = answerPlotArea.Elements(Of RadarChart).FirstOrDefault()
        ' 半径の検証（直接的な比較が難しいので、簡易チェック）
        If Not workRadarChart.InnerText.Equals(answerRadarChart.InnerText) Then
            Return False
        End If

        Return True
    End Function
End Class
