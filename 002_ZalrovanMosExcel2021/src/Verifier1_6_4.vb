' The code compares the data references of the first radar chart on the ランキング分析 sheet in the work
' file and the answer file. Series are paired by position. For each pair, the series-name,
' category and value formula texts must match exactly.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_6_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "ランキング分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workPlotAreas = WorkDocument.GetPlotAreas(workSheetIndex)
        ' The search uses Descendants, so a radar chart at any depth qualifies the plot area. The
        ' chart itself is then taken from the plot area's direct children.
        Dim workPlotArea = workPlotAreas.FirstOrDefault(Function(t) t.Descendants(Of RadarChart).Count <> 0)
        If workPlotArea Is Nothing Then
            Return False
        End If
        Dim workChart = workPlotArea.Elements(Of RadarChart).FirstOrDefault
        Dim workSeriesList = workChart.Elements(Of RadarChartSeries)().ToList()

        Dim answerPlotAreas = AnswerDocument.GetPlotAreas(answerSheetIndex)
        Dim answerPlotArea = answerPlotAreas.FirstOrDefault(Function(t) t.Descendants(Of RadarChart).Count <> 0)
        If answerPlotArea Is Nothing Then
            Return False
        End If
        Dim answerChart As RadarChart = answerPlotArea.Elements(Of RadarChart).FirstOrDefault()
        Dim answerSeriesList As List(Of RadarChartSeries) = answerChart.Elements(Of RadarChartSeries).ToList()

        ' A different series count fails at once. Since series are compared by index, the same
        ' series in a different order also fails.
        If workSeriesList.Count <> answerSeriesList.Count Then
            Return False
        End If
        For i = 0 To workSeriesList.Count - 1
            Dim workSeries = workSeriesList(i)
            Dim answerSeries = answerSeriesList(i)
            ' This is a plain string comparison of the formula text, so any textual difference,
            ' such as $ markers or sheet quoting, fails the check.
            If workSeries.SeriesText.StringReference.Formula.InnerText <> answerSeries.SeriesText.StringReference.Formula.InnerText Then
                Return False
            End If
            ' Categories are read through a StringReference and values through a NumberReference,
            ' and each text is compared as written.
            If workSeries.Elements(Of CategoryAxisData).FirstOrDefault.StringReference.Formula.InnerText <> answerSeries.Elements(Of CategoryAxisData).FirstOrDefault.StringReference.Formula.InnerText Then
                Return False
            End If
            If workSeries.Elements(Of Values).FirstOrDefault.NumberReference.Formula.InnerText <> answerSeries.Elements(Of Values).FirstOrDefault.NumberReference.Formula.InnerText Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
