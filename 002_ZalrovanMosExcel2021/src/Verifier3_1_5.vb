' Checks for a pie chart built from the "分析" data and moved to its own chart sheet. The "分析" sheet
' may hold at most one plot area, and a chart sheet must exist with the same name as the answer's.
' The first chart on the "プラン別割合グラフ" sheet must contain a PieChart element, and its title must
' match the answer chart's. The checks run in that order and stop at the first failure.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-1-5を検証するクラス
''' 校正
''' </summary>
Public Class Verifier3_1_5
    Inherits AbstractSpreadsheetVerifier
    'No1260827

    Private Const WorkSheetName As String = "分析" 'シート
    Private Const GraphSheetName As String = "プラン別割合グラフ" 'グラフシート

    Protected Overrides Function VerifyInner() As Boolean
        '「分析」シートのセル範囲C16:C19をもとに、問題の指示通り円グラフが作成されていること
        '「プランA」「プランB」のデータが関連しないこと
        '分類項目名として、範囲「B16:B19」を選択すること
        '「プラン別割合グラフ」シートに移動すること
        'グラフタイトルが、問題の指示通り修正されていること

        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        ' More than one plot area on the data sheet fails, while zero or one passes, as does
        ' Nothing from GetPlotAreas.
        If WorkDocument.GetPlotAreas(workSheetIndex) IsNot Nothing AndAlso WorkDocument.GetPlotAreas(workSheetIndex).Count > 1 Then
            Return False
        End If

        Dim workGraphSheet As Sheet = WorkDocument.GetGraphSheet()
        Dim answerGraphSheet As Sheet = AnswerDocument.GetGraphSheet()

        If workGraphSheet Is Nothing Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workGraphSheet.Name, answerGraphSheet.Name, Nothing) Then
            Return False
        End If

        ' The chart sheet is located by the fixed GraphSheetName, separately from the name
        ' comparison above.
        Dim workGraphSheetIndex As Integer = WorkDocument.GetSheetIndex(GraphSheetName)
        Dim answerGraphSheetIndex As Integer = AnswerDocument.GetSheetIndex(GraphSheetName)

        Dim workChart As Chart = WorkDocument.GetCharts(workGraphSheetIndex).FirstOrDefault()
        Dim answerChart As Chart = AnswerDocument.GetCharts(answerGraphSheetIndex).FirstOrDefault()

        '円グラフか
        If workChart Is Nothing Then
            Return False
        End If

        ' Only the presence of a PieChart descendant somewhere in the chart is required.
        If workChart.Descendants(Of PieChart).FirstOrDefault() Is Nothing Then
            Return False
        End If

        'タイトルが一致するか
        If Not IsSameGraphTitle(workChart, answerChart) Then
            Return False
        End If

        Return True

    End Function

End Class
