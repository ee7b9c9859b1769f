' Checks that the first chart on the "最高売上分析" sheet of the work book matches the answer book's
' chart as a bar chart. VerifyInner first requires exactly one two-cell anchor on the work sheet,
' then passes both sheet indexes to IsSameBarChart. That method compares the chart title, bar
' direction, grouping and vary-colors flags. It then hands the data labels to IsSameDataLables and
' the first series to IsSameValues, IsSameSeriesText and IsSameCategoryAxisData. Every check
' returns False at the first difference, so a later helper runs only after all earlier comparisons
' have passed.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 「最高売上分析」ワークシートの先頭にある「売上」グラフの種類を「積み上げ棒」から「集合縦棒」に変更する
''' </summary>
Public Class Verifier5_6_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "最高売上分析"

    ''' <summary>
    ''' 検証を行う
    ''' </summary>
    ''' <returns>検証に成功した場合はTrue、失敗した場合はFalseを返す</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Takes the sheet's two-cell anchors. The check fails unless there is exactly one, so any
        ' extra drawing anchored to cells on the sheet also makes it fail.
        Dim anchors = WorkDocument.GetTwoCellAncor(workSheetIndex, False)

        If anchors Is Nothing OrElse anchors.Count <> 1 Then
            Return False
        End If

        If Not IsSameBarChart(workSheetIndex, answerSheetIndex) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameBarChart(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        ' Only the first chart on each sheet is compared, and a missing work chart fails at once.
        Dim workChart = WorkDocument.GetCharts(workSheetIndex).FirstOrDefault()
        If workChart Is Nothing Then
            Return False
        End If
        Dim answerChart = AnswerDocument.GetCharts(answerSheetIndex).FirstOrDefault()

        ' Titles must match by their full inner text, and a work chart with no title element fails
        ' outright.
        If workChart.Title Is Nothing OrElse Not workChart.Title.InnerText.Equals(answerChart.Title.InnerText) Then
            Return False
        End If

        Dim workPlotArea = WorkDocument.GetPlotAreas(workSheetIndex).FirstOrDefault()
        Dim answerPlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault()

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If

        ' Only the first BarChart in each plot area counts. If the work chart was changed to
        ' another chart type, it has no BarChart element here and the check fails.
        Dim workBarChart = workPlotArea.Elements(Of BarChart).FirstOrDefault()
        Dim answerBarChart = answerPlotArea.Elements(Of BarChart).FirstOrDefault()

        If workBarChart Is Nothing OrElse answerBarChart Is Nothing Then
            Return False
        End If

        ' Bar direction separates vertical columns from horizontal bars, so it must match the
        ' answer.
        If Not IsSameVal_OpenXmlSimpleType(workBarChart.BarDirection.Val, answerBarChart.BarDirection.Val, Nothing) Then
            Return False
        End If

        ' Grouping is the value that differs between a stacked and a clustered bar chart, so the
        ' required type change is detected by this comparison.
        If Not IsSameVal_OpenXmlSimpleType(workBarChart.BarGrouping.Val, answerBarChart.BarGrouping.Val, Nothing) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workBarChart.VaryColors.Val, answerBarChart.VaryColors.Val, Nothing) Then
            Return False
        End If

        If Not IsSameDataLables(workBarChart, answerBarChart) Then
            Return False
        End If

        Dim workBarChartSeries = workBarChart.Elements(Of BarChartSeries).FirstOrDefault()
        Dim answerBarChartSeries = answerBarChart.Elements(Of BarChartSeries).FirstOrDefault()

        If Not IsSameValues(workBarChartSeries, answerBarChartSeries) Then
            Return False
        End If

        If Not IsSameSeriesText(workBarChartSeries, answerBarChartSeries) Then
            Return False
        End If

        If Not IsSameCategoryAxisData(workBarChartSeries, answerBarChartSeries) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameDataLables(work As BarChart, answer As BarChart) As Boolean
        ' Takes the first DataLabels element directly under each BarChart, which holds the
        ' chart-level label settings rather than per-series ones.
        Dim workDataLabels = work.Elements(Of DataLabels).FirstOrDefault()
        Dim answerDataLabels = answer.Elements(Of DataLabels).FirstOrDefault()

        ' Each of the six show-flags (legend key, value, category name, series name, percent,
        ' bubble size) is compared with IsSameBooleanTypeVal, and the first differing flag ends
        ' the comparison.
        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowLegendKey), answerDataLabels.GetFirstChild(Of ShowLegendKey)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowValue), answerDataLabels.GetFirstChild(Of ShowValue)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowCategoryName), answerDataLabels.GetFirstChild(Of ShowCategoryName)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowSeriesName), answerDataLabels.GetFirstChild(Of ShowSeriesName)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowPercent), answerDataLabels.GetFirstChild(Of ShowPercent)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowBubbleSize), answerDataLabels.GetFirstChild(Of ShowBubbleSize)) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameValues(work As BarChartSeries, answer As BarChartSeries) As Boolean
        Dim workValues = work.Elements(Of Values).FirstOrDefault()
        Dim answerValues = answer.Elements(Of Values).FirstOrDefault()

        ' Values are compared by the inner text of the number reference's extension list, not by
        ' its formula or cached numbers.
        Dim workNumRef = workValues.NumberReference.NumRefExtensionList.InnerText
        Dim answerNumRef = answerValues.NumberReference.NumRefExtensionList.InnerText

        If Not workNumRef.Equals(answerNumRef) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameSeriesText(work As BarChartSeries, answer As BarChartSeries) As Boolean
        ' The series name must come from the same cell formula in both books.
        Dim workFormula = work.SeriesText.StringReference.Formula.InnerText
        Dim answerFormula = answer.SeriesText.StringReference.Formula.InnerText

        If Not workFormula.Equals(answerFormula) Then
            Return False
        End If

        ' Also compares the first cached point of the series name, which is the text stored for
        ' that cell.
        Dim workNumericValue = work.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault().NumericValue.InnerText
        Dim answerNumericValue = answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault().NumericValue.InnerText

        If Not workNumericValue.Equals(answerNumericValue) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameCategoryAxisData(work As BarChartSeries, answer As BarChartSeries) As Boolean
        Dim workCategoryAxisData = work.Elements(Of CategoryAxisData)().FirstOrDefault()
        Dim answerCategoryAxisData = answer.Elements(Of CategoryAxisData)().FirstOrDefault()

        Dim workStringReference = workCategoryAxisData.StringReference
        Dim answerStringReference = answerCategoryAxisData.StringReference

        ' Two series that both lack a string category reference count as equal.
        If workStringReference Is Nothing AndAlso answerStringReference Is Nothing Then
            Return True
        End If
        If IsExistEither(workStringReference, answerStringReference) Then Return False

        ' Category references are compared in three steps: extension-list text, then formula text,
        ' then the cached category labels.
        Dim workStrRefExtInner = workStringReference.StrRefExtensionList.InnerText
        Dim answerStrRefExtInner = answerStringReference.StrRefExtensionList.InnerText

        If Not workStrRefExtInner.Equals(answerStrRefExtInner) Then
            Return False
        End If

        Dim workFormula = workStringReference.Elements(Of Formula)().FirstOrDefault().Text
        Dim answerFormula = answerStringReference.Elements(Of Formula)().FirstOrDefault().Text

        If Not workFormula.Equals(answerFormula) Then
            Return False
        End If

        Dim workStringCache = workStringReference.Elements(Of StringCache)().FirstOrDefault()
        Dim answerStringCache = answerStringReference.Elements(Of StringCache)().FirstOrDefault()

        ' Point counts are checked first so that the index loop below pairs the same number of
        ' cached labels. For example, a PointCount of 5 in both books compares indices 0 to 4.
        Dim workPointCount = workStringCache.PointCount.Val.Value
        Dim answerPointCount = answerStringCache.PointCount.Val.Value

        If workPointCount <> answerPointCount Then
            Return False
        End If

        Dim workStringPointList = workStringCache.Elements(Of StringPoint)().ToList()
        Dim answerStringPointList = answerStringCache.Elements(Of StringPoint)().ToList()

        For counter As Integer = 0 To workStringPointList.Count - 1
            Dim workStringPoint = workStringPointList(counter)
            Dim answerStringPoint = answerStringPointList(counter)

            ' Each cached label is compared by its text at the same position, so reordered
            ' categories fail.
            If Not workStringPoint.NumericValue.InnerText.Equals(answerStringPoint.NumericValue.InnerText) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
