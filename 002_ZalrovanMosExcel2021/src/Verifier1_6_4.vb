Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_6_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "ランキング分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim stdSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim stdAnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workPlotAreas = WorkDocument.GetPlotAreas(stdSheetIndex)
        ' The first plot area containing a radar chart is used, and any other charts on the sheet
        ' are ignored.
        Dim stdPlotArea = workPlotAreas.FirstOrDefault(Function(t) t.Descendants(Of RadarChart).Count <> 0)
        If stdPlotArea Is Nothing Then
            Return False
        End If
        Dim stdChart = stdPlotArea.Elements(Of RadarChart).FirstOrDefault
        Dim stdSeriesList = stdChart.Elements(Of RadarChartSeries)().ToList()

        Dim answerPlotAreas = AnswerDocument.GetPlotAreas(stdAnswerSheetIndex)
        Dim answerPlotArea = answerPlotAreas.FirstOrDefault(Function(t) t.Descendants(Of RadarChart).Count <> 0)
        If answerPlotArea Is Nothing Then
            Return False
        End If
        Dim answerChart As RadarChart = answerPlotArea.Elements(Of RadarChart).FirstOrDefault()
        Dim answerSeriesList As List(Of RadarChartSeries) = answerChart.Elements(Of RadarChartSeries).ToList()

        ' The series counts must be equal before the series are paired by position.
        If stdSeriesList.Count <> answerSeriesList.Count Then
            Return False
        End If
        ' Series are paired by index, so the learner's series must appear in the same order as the
        ' answer's. Each pair must reference the same name, category and value ranges. These are
        ' compared as formula text, so the cell values themselves are not read.
        For i = 0 To stdSeriesList.Count - 1
            Dim stdSeries = stdSeriesList(i)
            Dim answerSeries = answerSeriesList(i)
            If stdSeries.SeriesText.StringReference.Formula.InnerText <> answerSeries.SeriesText.StringReference.Formula.InnerText Then
                Return False
            End If
            If stdSeries.Elements(Of CategoryAxisData).FirstOrDefault.StringReference.Formula.InnerText <> answerSeries.Elements(Of CategoryAxisData).FirstOrDefault.StringReference.Formula.InnerText Then
                Return False
            End If
            If stdSeries.Elements(Of Values).FirstOrDefault.NumberReference.Formula.InnerText <> answerSeries.Elements(Of Values).FirstOrDefault.NumberReference.Formula.InnerText Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
