' Grades a bar chart on the registration-trend sheet by reading the first chart of the work and
' answer workbooks. The chart style id and two sets of data labels must match the answer: those of
' the first series and those of the bar chart itself. Every later check reads only the work chart
' against fixed expectations. Checks run in sequence and the first failure returns False, so a new
' rule can be inserted anywhere without changing earlier ones.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_4_6
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetName As String = "登録者数推移"

    ''' <summary>検証処理本体</summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' Only the work sheet's index is tested, and a negative value fails before any chart is
        ' read.
        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If (targetSheetIndex < 0) Then Return False
        ' Only the first chart part of each sheet is examined, and a work sheet without charts
        ' fails at the next check.
        Dim workChart = Me.WorkDocument.GetChartParts(targetSheetIndex).FirstOrDefault()
        Dim answerChart = Me.AnswerDocument.GetChartParts(AnswerSheetIndex).FirstOrDefault()
        If workChart Is Nothing Then Return False

        ' チャートスタイルの検証
        Dim workChartStyle = Me.WorkDocument.GetChartStyleId(workChart)
        Dim answerChartStyle = Me.AnswerDocument.GetChartStyleId(answerChart)
        If Not answerChartStyle.Equals(workChartStyle) Then Return False

        ' データラベルの検証
        Dim workBarChart = Me.WorkDocument.GetBarCharts(targetSheetIndex).FirstOrDefault()
        Dim answerBarChart = Me.AnswerDocument.GetBarCharts(AnswerSheetIndex).FirstOrDefault()
        If workBarChart Is Nothing Then Return False
        ' The null-conditional read yields Nothing when the bar chart has no series, and
        ' IsSameDataLables then treats it like any absent label set.
        Dim workDataSeriesDataLables As DataLabels = workBarChart.Elements(Of BarChartSeries).FirstOrDefault()?.Elements(Of DataLabels).FirstOrDefault()
        Dim answerDataSeriesDataLables As DataLabels = answerBarChart.Elements(Of BarChartSeries).FirstOrDefault().Elements(Of DataLabels).FirstOrDefault()
        If Not IsSameDataLables(workDataSeriesDataLables, answerDataSeriesDataLables) Then
            Return False
        End If
        ' These are the chart-wide labels sitting directly under the bar chart, separate from the
        ' per-series labels checked above.
        Dim workBarChartDataLables = workBarChart.Elements(Of DataLabels).FirstOrDefault()
        Dim answerBarChartDataLables = answerBarChart.Elements(Of DataLabels).FirstOrDefault()
        If Not IsSameDataLables(workBarChartDataLables, answerBarChartDataLables) Then
            Return False
        End If

        ' 軸の検証 
        Dim workCategoryAxis As CategoryAxis = Me.WorkDocument.GetCategoryAxises(targetSheetIndex).FirstOrDefault()
        Dim workValueAxis As ValueAxis = Me.WorkDocument.GetValueAxis(targetSheetIndex).FirstOrDefault()

        ' レイアウト
        Dim layoutList As List(Of DocumentFormat.OpenXml.OpenXmlElement) = workBarChart.Where(Function(c) c.Descendants(Of ManualLayout).Count <> 0).ToList
        If (layoutList.FirstOrDefault IsNot Nothing) Then Return False

        ' 軸オプション
        If (workValueAxis.ChartShapeProperties Is Nothing) Then Return False

        ' 軸ラベルテキストフレーム
        If (workValueAxis.Title IsNot Nothing) Then Return False

        ' グラフ要素の検証
        Dim workChartPart As ChartPart = Me.WorkDocument.GetChartParts(targetSheetIndex).FirstOrDefault()
        If workChartPart Is Nothing Then Return False
        Dim workChartSpace As Chart = workChartPart.RootElement.Descendants(Of Chart).FirstOrDefault

        ' 1. グラフタイトル
        Dim workChartTitle As Title = workChartSpace.Title
        ' A title is required, while the data table, error bars and trendline checks below require
        ' absence.
        If workChartTitle Is Nothing Then
            Return False
        End If

        ' 2. 凡例データテーブル
        Dim workChartDataTable As DataTable = workChartSpace.Descendants(Of DataTable).FirstOrDefault()
        If workChartDataTable IsNot Nothing Then
            Return False
        End If

        ' 3. 誤差範囲
        Dim workErrorBars As ErrorBars = workChartSpace.Descendants(Of ErrorBars).FirstOrDefault()
        If workErrorBars IsNot Nothing Then
            Return False
        End If

        ' 4. 目盛線
        If (workValueAxis.MajorGridlines Is Nothing) Then Return False

        ' 5. 凡例
        Dim workLegend As Legend = workChartSpace.Descendants(Of Legend).FirstOrDefault()
        If workLegend Is Nothing Then
            Return False
        End If

        ' Trendline
        Dim workTrendline As Trendline = workChartSpace.Descendants(Of Trendline).FirstOrDefault()
        If workTrendline IsNot Nothing Then
            Return False
        End If

        ' Reaching here means the chart has a title, major gridlines and a legend, and no manual
        ' layout, data table, error bars or trendline.
        Return True
    End Function

    ''' <summary>
    ''' Compares label position and six show flags. Labels or a position absent on both sides
    ''' count as the same; absent on one side only, as different.
    ''' </summary>
    Private Function IsSameDataLables(workDataLables As DataLabels, answerDataLables As DataLabels) As Boolean
        If workDataLables Is Nothing AndAlso answerDataLables Is Nothing Then Return True
        If IsExistEither(workDataLables, answerDataLables) Then Return False
        ' ラベル位置
        If Not IsSameVal_OpenXmlLeafElement(workDataLables.GetFirstChild(Of DataLabelPosition)(), answerDataLables.GetFirstChild(Of DataLabelPosition)()) Then
            Return False
        End If
        ' 凡例マーカーを表示
        If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowLegendKey), answerDataLables.GetFirstChild(Of ShowLegendKey)) Then
            Return False
        End If
        ' 値を表示する
        If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowValue), answerDataLables.GetFirstChild(Of ShowValue)) Then
            Return False
        End If
        ' 項目名を表示する
        If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowCategoryName), answerDataLables.GetFirstChild(Of ShowCategoryName)) Then
            Return False
        End If
        ' 系列名を表示する
        If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowSeriesName), answerDataLables.GetFirstChild(Of ShowSeriesName)) Then
            Return False
        End If
        ' パーセンテージを表示する
        If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowPercent), answerDataLables.GetFirstChild(Of ShowPercent)) Then
            Return False
        End If
        ' バブルサイズを表示する
        If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowBubbleSize), answerDataLables.GetFirstChild(Of ShowBubbleSize)) Then
            Return False
        End If
        Return True
    End Function

End Class
