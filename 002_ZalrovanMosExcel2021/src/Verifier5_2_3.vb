' Checks that a chart was moved to its own chart sheet. The data sheet must hold no plot areas,
' and a chart sheet must exist with the same name as the answer's. The first chart on the sheet
' named by GraphSheetName must contain a bar chart, and its title must match the answer's first
' chart.
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 3-2
''' 集合縦棒グラフのグラフ要素を移動する
''' </summary>
Public Class Verifier5_2_3
    Inherits AbstractSpreadsheetVerifier


#Region " Const "
    Private Const WorkSheetName As String = "物件分析"
    Private Const GraphSheetName As String = "間取り別価格グラフ"
#End Region


    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)
        If sheetIndex < 0 Then Return False

        '作成したグラフがシートに埋め込まれていないことを確認する
        Dim workPlotAreas = WorkDocument.GetPlotAreas(sheetIndex)
        ' Any plot area left on the data sheet means a chart is still embedded there, which fails.
        If workPlotAreas IsNot Nothing AndAlso
            0 < workPlotAreas.Count Then Return False


        Dim workGraphSheet = WorkDocument.GetGraphSheet()
        Dim answerGraphSheet = AnswerDocument.GetGraphSheet()

        'グラフシートが存在するか
        If workGraphSheet Is Nothing Then Return False

        ' The chart sheet's name must equal the answer's chart sheet name.
        If Not IsSameVal_OpenXmlSimpleType(workGraphSheet.Name, answerGraphSheet.Name, Nothing) Then Return False

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(GraphSheetName)
        Dim answreSheetIndex As Integer = AnswerDocument.GetSheetIndex(GraphSheetName)
        Dim workCharts = WorkDocument.GetCharts(workSheetIndex)
        Dim answerCharts = AnswerDocument.GetCharts(answreSheetIndex)
        '作成したグラフが移動されているか

        Dim workChart1 = workCharts.FirstOrDefault
        If workChart1 Is Nothing Then Return False

        ' A chart without a BarChart descendant fails, so a chart whose type was changed does not
        ' pass.
        If workChart1.Descendants(Of DocumentFormat.OpenXml.Drawing.Charts.BarChart).FirstOrDefault IsNot Nothing Then
            Dim answerChart1 = answerCharts.FirstOrDefault
            'グラフのタイトルを確認する
            If Not IsSameGraphTitle(workChart1, answerChart1) Then Return False
        Else
            Return False
        End If
        Return True
    End Function

End Class
