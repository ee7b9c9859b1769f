Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-3-4を検証するクラス
''' グラフの書式設定
''' </summary>
Public Class Verifier3_3_4
    Inherits AbstractSpreadsheetVerifier
    'No1961170

    Private Const TargetSheetName As String = "会員数増減" 'シート名


    ''' <summary>
    ''' Compares the learner's chart with the answer's in three steps, stopping at the first
    ''' difference: the chart style id, the fill colour of the first bar series, then the colour
    ''' style id.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the first chart part on each sheet is compared.
        Dim workChartPart As ChartPart = WorkDocument.GetChartParts(workSheetIndex).FirstOrDefault()
        Dim answerChartPart As ChartPart = AnswerDocument.GetChartParts(answerSheetIndex).FirstOrDefault()
        ' With no chart on the learner's sheet, FirstOrDefault yields Nothing and the check fails
        ' here.
        If workChartPart Is Nothing Then
            Return False
        End If

        'グラフシートに配置したグラフが、問題の指示通りに書式設定されていること。
        'グラフの配色
        Dim workChartStyle As String = WorkDocument.GetChartStyleId(workChartPart)
        ' Equals is called on the learner's string, so the match is ordinal and case-sensitive.
        Dim answerChartStyle As String = AnswerDocument.GetChartStyleId(answerChartPart)

        ' Chart style ids are compared as exact strings.
        If Not workChartStyle.Equals(answerChartStyle) Then
            Return False
        End If

        'グラフの色（数値データ系列）
        If Not IsSameChartColor(workChartPart.ChartSpace, answerChartPart.ChartSpace) Then
            Return False
        End If

        'グラフの色（色のバリエーション）
        Dim workChartColorStylePart As ChartColorStylePart = workChartPart.ChartColorStyleParts.FirstOrDefault()
        Dim answerChartColorStylePart As ChartColorStylePart = answerChartPart.ChartColorStyleParts.FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(workChartColorStylePart.ColorStyle.Id, answerChartColorStylePart.ColorStyle.Id, Nothing) Then
            Return False
        End If

        Return True

    End Function

    'グラフの色（数値データ系列）に関する検証
    ''' <summary>
    '''「グラフの色（数値データ系列）」
    '''「ChartSpace配下のオブジェクトがNothingとなっている場合」は一致せず
    '''「ChartSpace配下の指定したオブジェクトの違いがあった場合』も一致せず。
    ''' </summary>
    ''' <returns></returns>
    Private Function IsSameChartColor(ByVal workChartSpace As ChartSpace, ByVal answerChartSpace As ChartSpace) As Boolean

        'それぞれのChartとChartSeriesの取得
        Dim workBarChart As BarChart = workChartSpace.Descendants(Of BarChart)().FirstOrDefault()
        Dim answerBarChart As BarChart = answerChartSpace.Descendants(Of BarChart)().FirstOrDefault()

        ' The learner's series comes from the whole chart space, the answer's from its first bar
        ' chart. With a single bar chart, both are the first series.
        Dim workBarChartSeries As BarChartSeries = workChartSpace.Descendants(Of BarChartSeries)().FirstOrDefault()
        Dim answerBarChartSeries As BarChartSeries = answerBarChart.Descendants(Of BarChartSeries)().FirstOrDefault()

        If workBarChartSeries Is Nothing Then
            Return False
        End If

        'グラフ要素「シリーズの書式設定」「シェイプの書式設定」の確認
        If Not IsSameShapeProperty(workBarChartSeries.ChartShapeProperties, answerBarChartSeries.ChartShapeProperties) Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    '''グラフ要素「シリーズの書式設定」「シェイプの書式設定」の確認
    ''' </summary>
    ''' <returns></returns>
    Private Function IsSameShapeProperty(ByVal workChartShapeProperties As ChartShapeProperties, ByVal answerChartShapeProperties As ChartShapeProperties) As Boolean

        'それぞれのSolidFill(塗りつぶし)を取得
        Dim workSolidFill As SolidFill = workChartShapeProperties.Elements(Of SolidFill)().FirstOrDefault()
        Dim answerSolidFill As SolidFill = answerChartShapeProperties.Elements(Of SolidFill)().FirstOrDefault()

        ' 指定したオブジェクトの片方だけがNothingだったらfalse
        If IsExistEither(workSolidFill, answerSolidFill) Then
            Return False
        End If

        ' When neither series has a solid fill, the call below returns True, so two unfilled
        ' series count as matching.
        If Not IsSameSolidFill(workSolidFill, answerSolidFill) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 塗りつぶしの種類確認用関数
    ''' </summary>
    ''' <returns></returns>
    Private Function IsSameSolidFill(ByVal workSolidFill As SolidFill, ByVal answerSolidFill As SolidFill) As Boolean
        Dim workSchemeColor As SchemeColor
        Dim answerSchemeColor As SchemeColor


        ' 指定したオブジェクトの片方だけがNothingだったらfalse
        If workSolidFill Is Nothing Xor answerSolidFill Is Nothing Then
            Return False
        End If

        ' 指定したオブジェクトがいずれもNothingだったらtrue
        If workSolidFill Is Nothing AndAlso answerSolidFill Is Nothing Then
            Return True
        End If

        ' Only a direct SchemeColor child is taken, the first one if there are several.
        workSchemeColor = workSolidFill.Elements(Of SchemeColor)().FirstOrDefault()
        answerSchemeColor = answerSolidFill.Elements(Of SchemeColor)().FirstOrDefault()

        ' 指定したオブジェクトの片方だけがNothingだったらfalse
        If workSchemeColor Is Nothing Xor answerSchemeColor Is Nothing Then
            Return False
        End If

        ' 指定したオブジェクトがいずれもNothingだったらtrue
        If workSchemeColor Is Nothing AndAlso answerSchemeColor Is Nothing Then
            Return True
        End If

        ' Only the scheme colour value is compared; child elements of the colour are not.
        If Not IsSameVal_OpenXmlSimpleType(workSchemeColor.Val, answerSchemeColor.Val, Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
