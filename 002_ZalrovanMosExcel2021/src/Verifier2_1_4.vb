' Checks that the first chart found on the work sheet matches the answer chart in the display-unit
' settings of its category axis and its value axis. VerifyInner and VerifyRealInner each pick a
' sheet index in both documents and pass the pair to IsSameChart. IsSameChart requires the work
' chart to have a plot area and a bar chart, then sends each axis's DisplayUnits pair to
' IsSameDisplayUnits. That helper compares built-in unit, unit label, label text and body
' properties level by level, and returns true as soon as both sides lack a level.
Imports System.Linq
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_1_4
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Sheet that holds the chart in the answer file, and in the work file unless the chart has
    ''' been moved.
    ''' </summary>
    Const TargetSheetName As String = "成績上位者"

    ''' <summary>
    ''' Separate sheet where the work chart may sit; only VerifyRealInner looks for it.
    ''' </summary>
    Const GraphSheetName As String = "上位5位グラフ"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the work index is checked. A missing work sheet fails at once, before any chart
        ' lookup.
        If workSheetIndex = -1 Then
            Return False
        Else

            If IsSameChart(workSheetIndex, answerSheetIndex) = False Then
                Return False
            Else
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' Same chart comparison as VerifyInner, but the chart is first sought on the graph sheet. This
    ''' lets a work chart moved to its own sheet still be compared with the answer chart, which
    ''' stays on the target sheet.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(GraphSheetName)

        ' Falls back to the target sheet, so the check passes whether or not the chart was moved.
        ' It fails only when neither sheet exists.
        If workSheetIndex = -1 Then

            workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)

            If workSheetIndex = -1 Then
                Return False
            End If

        End If

        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If IsSameChart(workSheetIndex, answerSheetIndex) = False Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Walks down from chart to plot area to axes. Any missing work element short of the display
    ''' units fails the comparison, and the category axis is compared before the value axis.
    ''' </summary>
    Private Function IsSameChart(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        Dim workChart As Charts.Chart = WorkDocument.GetCharts(workSheetIndex).FirstOrDefault
        Dim answerChart As Charts.Chart = AnswerDocument.GetCharts(answerSheetIndex).FirstOrDefault

        If workChart Is Nothing Then
            Return False
        End If

        Dim workPlotArea As PlotArea = workChart.Elements(Of PlotArea).FirstOrDefault
        Dim answerPlotArea As PlotArea = answerChart.Elements(Of PlotArea).FirstOrDefault

        If workPlotArea Is Nothing Then
            Return False
        End If

        ' The bar chart is only required to exist; none of its own properties are compared.
        Dim workBarChart As BarChart = workChart.Descendants(Of BarChart).FirstOrDefault

        If workBarChart Is Nothing Then
            Return False
        End If

        ' Both sides having no DisplayUnits on the category axis counts as a match, so an unscaled
        ' axis in both files passes this step.
        Dim workDisplayUnits As DisplayUnits = workPlotArea.Elements(Of CategoryAxis).FirstOrDefault.Elements(Of DisplayUnits).FirstOrDefault
        Dim answerDisplayUnits As DisplayUnits = answerPlotArea.Elements(Of CategoryAxis).FirstOrDefault.Elements(Of DisplayUnits).FirstOrDefault

        If IsSameDisplayUnits(workDisplayUnits, answerDisplayUnits) = False Then
            Return False
        End If

        ' The same variables are reused for the value axis, where display units such as thousands
        ' are normally set.
        workDisplayUnits = workPlotArea.Elements(Of ValueAxis).FirstOrDefault.Elements(Of DisplayUnits).FirstOrDefault
        answerDisplayUnits = answerPlotArea.Elements(Of ValueAxis).FirstOrDefault.Elements(Of DisplayUnits).FirstOrDefault

        If IsSameDisplayUnits(workDisplayUnits, answerDisplayUnits) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Each nesting level follows the same pattern. Exactly one side missing gives false, both
    ''' missing gives true, and both present moves on to the next level.
    ''' </summary>
    Private Function IsSameDisplayUnits(workDisplayUnits As DisplayUnits, answerDisplayUnits As DisplayUnits) As Boolean

        ' Xor catches the case where one file has display units and the other has none.
        If workDisplayUnits Is Nothing Xor answerDisplayUnits Is Nothing Then
            Return False
        End If

        If workDisplayUnits Is Nothing And answerDisplayUnits Is Nothing Then
            Return True
        End If

        Dim workBuiltInUnit As BuiltInUnit = workDisplayUnits.Elements(Of BuiltInUnit).FirstOrDefault
        Dim answerBuiltInUnit As BuiltInUnit = answerDisplayUnits.Elements(Of BuiltInUnit).FirstOrDefault

        If workBuiltInUnit Is Nothing Xor answerBuiltInUnit Is Nothing Then
            Return False
        End If

        ' When neither side has a BuiltInUnit, the label is never compared. For example, two
        ' custom-unit axes pass here regardless of their labels.
        If workBuiltInUnit Is Nothing And answerBuiltInUnit Is Nothing Then
            Return True
        End If

        ' Passing Nothing as the third argument uses the helper's default comparison for the unit
        ' value.
        If IsSameVal_OpenXmlSimpleType(workBuiltInUnit.Val, answerBuiltInUnit.Val, Nothing) = False Then
            Return False
        End If

        Dim workDisplayUnitsLabel As DisplayUnitsLabel = workDisplayUnits.Elements(Of DisplayUnitsLabel).FirstOrDefault
        Dim answerDisplayUnitsLabel As DisplayUnitsLabel = answerDisplayUnits.Elements(Of DisplayUnitsLabel).FirstOrDefault

        If workDisplayUnitsLabel Is Nothing Xor answerDisplayUnitsLabel Is Nothing Then
            Return False
        End If

        ' Both units match and neither has a label, so there is nothing left to compare.
        If workDisplayUnitsLabel Is Nothing And answerDisplayUnitsLabel Is Nothing Then
            Return True
        End If

        ' The null-conditional chain yields Nothing when the label has no rich text, and that
        ' Nothing is what the helper compares.
        Dim workBodyProperties As BodyProperties = workDisplayUnitsLabel.ChartText?.RichText?.BodyProperties
        Dim answerBodyProperties As BodyProperties = answerDisplayUnitsLabel.ChartText?.RichText?.BodyProperties

        If IsSameVal_OpenXmlSimpleType(workBodyProperties?.Rotation, answerBodyProperties?.Rotation, Nothing) = False Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(workBodyProperties?.VerticalOverflow, answerBodyProperties?.VerticalOverflow, Nothing) = False Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(workBodyProperties?.Vertical, answerBodyProperties?.Vertical, Nothing) = False Then
            Return False
        ElseIf workDisplayUnitsLabel.ChartText?.RichText?.InnerText <> answerDisplayUnitsLabel.ChartText?.RichText?.InnerText Then
            Return False
        End If

        ' The label's separate text properties carry their own rotation and vertical settings, so
        ' they are checked in the same way as the rich-text body.
        workBodyProperties = workDisplayUnitsLabel.TextProperties?.BodyProperties
        answerBodyProperties = answerDisplayUnitsLabel.TextProperties?.BodyProperties

        If IsSameVal_OpenXmlSimpleType(workBodyProperties?.Rotation, answerBodyProperties?.Rotation, Nothing) = False Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(workBodyProperties?.VerticalOverflow, answerBodyProperties?.VerticalOverflow, Nothing) = False Then
            Return False
        ElseIf IsSameVal_OpenXmlSimpleType(workBodyProperties?.Vertical, answerBodyProperties?.Vertical, Nothing) = False Then
            Return False
        End If

        Return True

    End Function

End Class
