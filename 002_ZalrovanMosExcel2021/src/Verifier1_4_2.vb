' Checks the bar chart on the named sheet. The work sheet's first chart must contain a bar chart,
' and the sheet must hold exactly one two-cell drawing anchor over the expected cells. The chart
' must then match the answer's legend, title and plot area. IsSameChart runs those three
' comparisons in order, using IsSameLegend and IsSamePlotArea here and the base class title
' comparison, and each stage returns False on the first difference.
Imports System.Linq
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_4_2
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "売上数集計"

    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' The first chart on the sheet is taken whatever its type, and it is rejected below unless
        ' a BarChart lies somewhere inside it.
        Dim workChart As Chart = Me.WorkDocument.GetCharts(newSheetIndex).FirstOrDefault
        Dim answerChart As Chart = Me.AnswerDocument.GetCharts(answerSheetIndex).FirstOrDefault

        If workChart Is Nothing Then Return False
        If workChart.Descendants(Of BarChart).FirstOrDefault Is Nothing Then Return False

        Dim workDrawing As IEnumerable(Of TwoCellAnchor) = Me.WorkDocument.GetTwoCellAncor(newSheetIndex, False)
        ' Exactly one anchor is allowed, so a second drawing on the sheet fails even when the
        ' chart itself is correct.
        If workDrawing Is Nothing OrElse workDrawing.Count <> 1 Then Return False

        Dim workTwoCellAnchor As TwoCellAnchor = workDrawing.FirstOrDefault
        ' The anchor is checked against row 16 column A and row 28 column F, as IsSameCellAddress
        ' interprets those coordinates.
        If Not Me.IsSameCellAddress(workTwoCellAnchor, 16, "A", 28, "F") Then Return False

        If Me.IsSameChart(workChart, answerChart) = False Then Return False


        Return True
    End Function


    Private Function IsSameChart(ByVal workChart As Chart, ByVal answerChart As Chart) As Boolean

        If Not IsSameLegend(workChart, answerChart) Then Return False

        If Not Me.IsSameGraphTitle(workChart, answerChart) Then Return False

        If Not IsSamePlotArea(workChart, answerChart) Then Return False

        Return True
    End Function


    ''' <summary>
    ''' Two absent legends count as matching. IsExistEither is then applied to the legends and to
    ''' their positions, and a True from it fails the check. When the answer has a position, its
    ''' value must equal the work one.
    ''' </summary>
    Private Function IsSameLegend(ByVal workChart As Chart, ByVal answerChart As Chart) As Boolean

        Dim workLegend As Legend = workChart.Legend
        Dim answerLegend As Legend = answerChart.Legend

        If workLegend Is Nothing AndAlso answerLegend Is Nothing Then
            Return True
        End If
        If Me.IsExistEither(workLegend, answerLegend) Then
            Return False
        End If

        If Me.IsExistEither(answerLegend.LegendPosition, workLegend.LegendPosition) Then
            Return False
        End If

        If answerLegend.LegendPosition IsNot Nothing AndAlso
            Me.IsSameVal_OpenXmlSimpleType(workLegend.LegendPosition.Val, answerLegend.LegendPosition.Val, Nothing) = False Then
            Return False
        End If

        Return True

    End Function


    Private Function IsSamePlotArea(ByVal workChart As Chart, ByVal answerChart As Chart) As Boolean
        Dim workPlotArea As PlotArea = workChart.PlotArea
        Dim answerPlotArea As PlotArea = answerChart.PlotArea

        If workPlotArea Is Nothing Then Return False
        If answerPlotArea Is Nothing Then Return False


        ' Elements returns only direct children, so only the first BarChart directly under each
        ' plot area is compared.
        Dim workBarChart As BarChart = workPlotArea.Elements(Of BarChart).FirstOrDefault
        Dim answerBarChart As BarChart = answerPlotArea.Elements(Of BarChart).FirstOrDefault

        If Not Me.IsSameBarChart(workBarChart, answerBarChart) Then Return False

        Return True
    End Function
End Class
