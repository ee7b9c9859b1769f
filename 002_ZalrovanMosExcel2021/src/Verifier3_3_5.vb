' Compares the first bar chart on the target sheet of the worked file with the one in the answer
' file, series by series. For each document it takes the first plot area that contains any bar
' chart, then the bar chart directly under that plot area, and lists its series in document order.
' The check passes only when both sides have the same number of series and, at each position, the
' series-name, category and value reference formulas match as text.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_3_5
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "会員数増減"

    ''' <summary>
    ''' スプレッドシート・サーバーサイド検証
    ''' </summary>
    ''' <returns>検証結果 true:OK、false:NG</returns>
    Protected Overrides Function VerifyInner() As Boolean


        'シートのインデックス
        Dim sheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim sheetIndexAnswer = AnswerDocument.GetSheetIndex(TargetSheetName)

        'プロット領域から棒グラフを取得する
        Dim workPlotArea = WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault(Function(t) t.Descendants(Of BarChart)().Count <> 0)
        'グラフ要素が存在しないとき
        If workPlotArea Is Nothing Then Return False
        Dim workChart = workPlotArea.Elements(Of BarChart)().FirstOrDefault()

        Dim workSeriesList = workChart.Elements(Of BarChartSeries)().ToList()

        Dim answerPlotArea = AnswerDocument.GetPlotAreas(sheetIndexAnswer).FirstOrDefault(Function(t) t.Descendants(Of BarChart)().Count <> 0)
        'グラフ要素が存在しないとき
        If answerPlotArea Is Nothing Then Return False
        Dim answerChart = answerPlotArea.Elements(Of BarChart)().FirstOrDefault()

        Dim answerSeriesList = answerChart.Elements(Of BarChartSeries)().ToList()
        Dim countSeries = workSeriesList.Count
        ' Series are paired by position, so a count mismatch fails here before any indexing, and a
        ' reordered series list fails even if it uses the same references.
        If countSeries <> answerSeriesList.Count Then Return False

        'グラフ系列数分ループ
        For cnt = 0 To countSeries - 1
            Dim workOpenXmlChartsSeries = workSeriesList.Item(cnt)
            Dim answerOpenXmlChartsSeries = answerSeriesList.Item(cnt)

            '系列
            If workOpenXmlChartsSeries.SeriesText?.StringReference?.Formula?.InnerText <>
                answerOpenXmlChartsSeries.SeriesText?.StringReference?.Formula?.InnerText Then Return False
            '項目軸データ
            If workOpenXmlChartsSeries.Elements(Of CategoryAxisData)().FirstOrDefault.StringReference.Formula.InnerText _
                                                                                <> answerOpenXmlChartsSeries.Elements(Of CategoryAxisData)().FirstOrDefault.StringReference.Formula.InnerText Then Return False
            '値データ
            If workOpenXmlChartsSeries.Elements(Of Values)().FirstOrDefault.NumberReference.Formula.InnerText <> answerOpenXmlChartsSeries.Elements(Of Values)().FirstOrDefault.NumberReference.Formula.InnerText Then Return False
        Next cnt


        Return True
    End Function

End Class
