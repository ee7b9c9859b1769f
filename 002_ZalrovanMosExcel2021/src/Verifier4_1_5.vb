' Grades chart axis settings on the target sheet. It takes the first category axis and the first
' value axis from each workbook, then compares category-axis orientation, value-axis position and
' value-axis minimum, returning False at the first difference.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Drawing.Charts

Public Class Verifier4_1_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "成績グラフ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workCategoryAxis = WorkDocument.GetCategoryAxises(workSheetIndex).FirstOrDefault
        Dim workValueAxis = WorkDocument.GetValueAxis(workSheetIndex).FirstOrDefault
        Dim answerCategoryAxis = AnswerDocument.GetCategoryAxises(answerSheetIndex).FirstOrDefault
        Dim answerValueAxis = AnswerDocument.GetValueAxis(answerSheetIndex).FirstOrDefault


        ' Orientation decides whether categories run in order or in reverse along the axis.
        If Not workCategoryAxis.Scaling.Orientation.Val.Value = answerCategoryAxis.Scaling.Orientation.Val.Value Then Return False

        ' Position is the side of the plot area on which the value axis sits.
        If Not workValueAxis.AxisPosition.Val.Value = answerValueAxis.AxisPosition.Val.Value Then Return False

        ' The minimum must match exactly, with no tolerance.
        If Not workValueAxis.Scaling.MinAxisValue.Val.Value = answerValueAxis.Scaling.MinAxisValue.Val.Value Then Return False

        Return True
    End Function


End Class
