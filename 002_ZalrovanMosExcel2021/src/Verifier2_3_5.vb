' Checks one pie chart on the TargetSheetName sheet of the work workbook against the same sheet of
' the answer workbook. VerifyInner requires equal chart counts, picks one chart from each workbook
' and passes the pair to IsSameChart. IsSameChart checks the legend, then the plot area, then the
' title, and stops at the first mismatch. IsSamePlotArea goes down into the first 3-D pie chart
' and its first series, comparing vary-colors, data labels, value and category formulas, cached
' category points and per-point settings. Every check returns False on its first difference.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet

Public Class Verifier2_3_5
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Looked up by name in both workbooks, and the two indexes found are used independently, so
    ''' the sheet may sit at different positions in each file.
    ''' </summary>
    Private Const TargetSheetName As String = "年代別"
    ''' <summary>
    ''' Used with NonTargetGraphId in IsSameToCellAncor to pick a drawing anchor by its non-visual
    ''' drawing name and id.
    ''' </summary>
    Private Const NontargetGraph As String = "グラフ 1"
    Private Const NontargetGraphName As String = "商品別売上数"
    Private Const NonTargetGraphId As String = "2"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workCharts = WorkDocument.GetCharts(workIndex)
        Dim answerCharts = AnswerDocument.GetCharts(answerIndex)

        ' The counts are compared as strings, which for integers gives the same result as
        ' comparing the numbers.
        If workCharts.Count.ToString.Equals(answerCharts.Count.ToString) = False Then
            Return False
        End If

        ' A freshly constructed Chart has no Title, so the first pass never fails. After the loop
        ' this holds the last chart. If the sheet has no charts, this empty Chart itself is
        ' compared.
        Dim keychartWork As New Chart
        For Each item In workCharts
            ' This fails when a chart visited before the current item has a title. With three
            ' charts, only the first two are tested, and the third becomes the key chart.
            If keychartWork.Title IsNot Nothing Then
                Return False
            End If

            keychartWork = item
        Next

        Dim keychartAnswer As New Chart
        For Each item In answerCharts
            If keychartAnswer.Title IsNot Nothing Then
                Return False
            End If

            keychartAnswer = item
        Next

        If IsSameChart(keychartWork, keychartAnswer) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The order matters only for which check fails first; all three must pass for True.
    ''' </summary>
    Private Function IsSameChart(workChart As Chart, answerChart As Chart) As Boolean
        If IsSameLegend(workChart, answerChart) = False Then
            Return False
        ElseIf IsSamePlotArea(workChart, answerChart) = False Then
            Return False
        ElseIf IsSameGraphTitle(workChart, answerChart) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameLegend(workChart As Chart, answerChart As Chart) As Boolean
        Dim workLegent = workChart.Legend
        Dim answerLegent = answerChart.Legend

        ' A missing legend on both sides counts as a match. Every later line reads both legends,
        ' so it depends on IsExistEither having returned True for any pair where only one legend
        ' exists.
        If workLegent Is Nothing AndAlso answerLegent Is Nothing Then
            Return True
        End If
        If IsExistEither(workLegent, answerLegent) Then
            Return False
        End If
        If IsExistEither(answerLegent.LegendPosition, workLegent.LegendPosition) Then
            Return False
        End If

        ' Reads as (LegendPosition Is Nothing) = False, so positions are compared only when the
        ' answer has one; IsExistEither above has already handled the case where only one side has
        ' a position.
        If answerLegent.LegendPosition Is Nothing = False Then
            If IsSameVal_OpenXmlSimpleType(workLegent.LegendPosition.Val, answerLegent.LegendPosition.Val, Nothing) = False Then
                Return False
            End If
        End If

        Return True
    End Function

    Private Function IsSamePlotArea(workChart As Chart, answerChart As Chart) As Boolean
        Dim workPlotArea = workChart.PlotArea
        Dim answerPlotArea = answerChart.PlotArea

        ' Unlike the legend, a missing plot area or 3-D pie chart on either side is a mismatch,
        ' even when both lack it.
        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If

        Dim workPie3Dchart = workPlotArea.Elements(Of Pie3DChart).FirstOrDefault
        Dim answerPie3Dchart = answerPlotArea.Elements(Of Pie3DChart).FirstOrDefault

        If workPie3Dchart Is Nothing OrElse answerPie3Dchart Is Nothing Then
            Return False
        End If

        Dim workDataLabels = workPie3Dchart.Elements(Of DataLabels).FirstOrDefault
        Dim answerDataLabels = answerPie3Dchart.Elements(Of DataLabels).FirstOrDefault

        ' Vary-colors is checked before data labels, so a colour-setting difference is reported
        ' without looking at the labels.
        If IsSameVal_OpenXmlSimpleType(workPie3Dchart.VaryColors.Val, answerPie3Dchart.VaryColors.Val, Nothing) = False Then
            Return False
        ElseIf IsSameDataLables(workDataLabels, answerDataLabels) = False Then
            Return False
        End If

        Dim workPieChartSeries = workPie3Dchart.Elements(Of PieChartSeries).FirstOrDefault
        Dim answerPieChartSeries = answerPie3Dchart.Elements(Of PieChartSeries).FirstOrDefault

        If IsSameValues(workPieChartSeries, answerPieChartSeries) = False Then
            Return False
        ElseIf IsSameDataPoints(workPieChartSeries, answerPieChartSeries) = False Then
            Return False
        ElseIf IsSameCategoryAxisData(workPieChartSeries, answerPieChartSeries) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameDataLables(work As DataLabels, answer As DataLabels) As Boolean
        ' Absent data labels on both sides count as a match, as with the legend.
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) = True Then
            Return False
        End If

        ' The seven show flags are compared one by one in a fixed order, and the first differing
        ' flag ends the check.
        If IsSameBooleanTypeVal(Of ShowLegendKey)(work.GetFirstChild(Of ShowLegendKey), answer.GetFirstChild(Of ShowLegendKey)) = False Then
            Return False
        End If

        If IsSameBooleanTypeVal(Of ShowValue)(work.GetFirstChild(Of ShowValue), answer.GetFirstChild(Of ShowValue)) = False Then
            Return False
        End If

        If IsSameBooleanTypeVal(Of ShowCategoryName)(work.GetFirstChild(Of ShowCategoryName), answer.GetFirstChild(Of ShowCategoryName)) = False Then
            Return False
        End If

        If IsSameBooleanTypeVal(Of ShowSeriesName)(work.GetFirstChild(Of ShowSeriesName), answer.GetFirstChild(Of ShowSeriesName)) = False Then
            Return False
        End If

        If IsSameBooleanTypeVal(Of ShowPercent)(work.GetFirstChild(Of ShowPercent), answer.GetFirstChild(Of ShowPercent)) = False Then
            Return False
        End If

        If IsSameBooleanTypeVal(Of ShowBubbleSize)(work.GetFirstChild(Of ShowBubbleSize), answer.GetFirstChild(Of ShowBubbleSize)) = False Then
            Return False
        End If

        If IsSameBooleanTypeVal(Of ShowLeaderLines)(work.GetFirstChild(Of ShowLeaderLines), answer.GetFirstChild(Of ShowLeaderLines)) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Only the first Values element of each series is read, and only its number-reference formula
    ''' text is compared. This is an exact string match, so "$B$3:$B$7" and "B3:B7" count as
    ''' different even if they cover the same cells.
    ''' </summary>
    Private Function IsSameValues(work As PieChartSeries, answer As PieChartSeries) As Boolean
        Dim workValues = work.Elements(Of Values).FirstOrDefault
        Dim answerValues = answer.Elements(Of Values).FirstOrDefault

        Dim workStrValue = workValues.NumberReference.Formula.InnerText
        Dim answerStrValue = answerValues.NumberReference.Formula.InnerText
        If workStrValue.Equals(answerStrValue) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameDataPoints(work As PieChartSeries, answer As PieChartSeries) As Boolean
        ' Data points are paired by position, not by their index value, so equal sets written in a
        ' different order fail.
        Dim workdataPoints = work.Elements(Of DataPoint)
        Dim answerdataPoints = answer.Elements(Of DataPoint)

        If workdataPoints.Count <> answerdataPoints.Count Then
            Return False
        End If

        For index = 0 To workdataPoints.Count - 1
            Dim workdataPoint = workdataPoints.ElementAt(index)
            Dim answerdataPoint = answerdataPoints.ElementAt(index)

            ' Only settings present in the answer are required. A Bubble3D or shape-properties
            ' element that exists only in the work chart is ignored.
            If answerdataPoint.Bubble3D IsNot Nothing Then
                If workdataPoint.Bubble3D Is Nothing Then
                    Return False
                End If
                If IsSameVal_OpenXmlSimpleType(workdataPoint.Bubble3D.Val, answerdataPoint.Bubble3D.Val, Nothing) = False Then
                    Return False
                End If
            End If

            ' For shape properties only presence is checked; their fill or line content is not
            ' compared.
            If answerdataPoint.ChartShapeProperties IsNot Nothing Then
                If workdataPoint.ChartShapeProperties Is Nothing Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    Private Function IsSameCategoryAxisData(work As PieChartSeries, answer As PieChartSeries) As Boolean
        Dim workCategoryAxisData = work.Elements(Of CategoryAxisData).FirstOrDefault
        Dim answerCategoryAxisData = answer.Elements(Of CategoryAxisData).FirstOrDefault

        Dim workStringRef = workCategoryAxisData.StringReference
        Dim answerStringRef = answerCategoryAxisData.StringReference

        Dim workStrValue = workStringRef.Formula.InnerText
        Dim answerStrValue = answerStringRef.Formula.InnerText
        If workStrValue.Equals(answerStrValue) = False Then
            Return False
        End If

        ' Cached point counts must agree before the points are paired by position.
        If workStringRef.StringCache.PointCount.Val.Value <> answerStringRef.StringCache.PointCount.Val.Value Then
            Return False
        End If

        Dim workStringPoints = workStringRef.StringCache.Elements(Of StringPoint).ToList
        Dim answerStringPoints = answerStringRef.StringCache.Elements(Of StringPoint).ToList

        ' The loop runs over the work points. Each pair's NumericValue text must match exactly, so
        ' the cached category labels must agree in both order and content.
        For i = 0 To workStringPoints.Count - 1
            Dim workStrPoint = workStringPoints(i)
            Dim answerStrPoint = answerStringPoints(i)

            If workStrPoint.NumericValue.InnerText.Equals(answerStrPoint.NumericValue.InnerText) = False Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Compares the anchor placement of the chart named by NontargetGraph. Anchor counts must match
    ''' first.
    ''' </summary>
    Private Function IsSameToCellAncor(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        Dim workTwoCellAncors = WorkDocument.GetTwoCellAncor(workSheetIndex, False)
        Dim answerTwoCellAncors = AnswerDocument.GetTwoCellAncor(answerSheetIndex, False)

        If workTwoCellAncors.Count.ToString.Equals(answerTwoCellAncors.Count.ToString) = False Then
            Return False
        End If

        Dim nonTargetTwoCellAncor As New TwoCellAnchor
        For Each item In workTwoCellAncors
            Dim gf As GraphicFrame = item.Elements(Of GraphicFrame).FirstOrDefault
            Dim ndp = gf.NonVisualGraphicFrameProperties.NonVisualDrawingProperties

            ' An anchor whose name matches but whose id equals NonTargetGraphId fails at once.
            ' Otherwise the last matching anchor is kept.
            If ndp.Name.Value.Equals(NontargetGraph) Then
                If ndp.Id.Value.Equals(NonTargetGraphId) Then
                    Return False
                End If

                nonTargetTwoCellAncor = item
            End If
        Next

        If nonTargetTwoCellAncor Is Nothing Then
            Return False
        End If

        ' The kept anchor's cell address is checked against 8/"A" and 17/"F". If no anchor matched
        ' by name, this check is applied to the empty TwoCellAnchor created above.
        If IsSameCellAddress(nonTargetTwoCellAncor, 8, "A", 17, "F") = False Then
            Return False
        End If

        Return True
    End Function
End Class
