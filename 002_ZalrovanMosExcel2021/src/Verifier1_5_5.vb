' The code compares the chart style ID of the first pie chart on the 利用分析 sheet in the work file
' with the answer file's. It succeeds only when the two IDs are equal.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_5_5
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "利用分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the work file's chart list is checked for Nothing. The answer file's list is used
        ' as returned.
        Dim workCharts As IEnumerable(Of ChartPart) = WorkDocument.GetChartParts(workSheetIndex)
        If workCharts Is Nothing Then
            Return False
        End If
        ' This picks the first chart part whose ChartSpace contains a PieChart at any depth.
        ' Charts of other types on the same sheet are skipped.
        Dim workChart = workCharts.FirstOrDefault(Function(c) c.ChartSpace.Descendants(Of PieChart)().Count <> 0)
        Dim answerCharts = AnswerDocument.GetChartParts(answerSheetIndex)
        Dim answerChart = answerCharts.FirstOrDefault(Function(c) c.ChartSpace.Descendants(Of PieChart)().Count <> 0)

        Dim workChartStyleId = WorkDocument.GetChartStyleId(workChart)
        Dim answerChartStyleId = AnswerDocument.GetChartStyleId(answerChart)

        ' Equals is called on the answer's style ID with the work ID as its argument.
        If answerChartStyleId.Equals(workChartStyleId) = False Then
            Return False
        End If

        Return True
    End Function

End Class
