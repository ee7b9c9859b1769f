' Two verifiers compare the first line chart on the 気温グラフ sheet of the work workbook with the same
' chart in the answer workbook. Each verify method looks up the sheet in both documents and fails
' if the work sheet is absent. It then passes both charts to an IsSameLineChart, which checks
' chart-level settings first and then walks the series in pairs by position, handing data labels,
' string references and number references to private helpers. Verifier2_4_4 requires equal series
' counts but accepts a work marker symbol of "none" in place of the answer's symbol. Verifier2_4_5
' uses the base class comparison in its default mode and its own looser comparison, which allows
' fewer series, in standard mode.
Imports Zalrovan.Mos.Mos2021.Core

'気温グラフの軸ラベルの文字列の方向が「縦書き」になっている
Public Class Verifier2_4_4
    Inherits AbstractSpreadsheetVerifier

    '実行モード「標準」を考慮

    Private Const TargetSheetName As String = "気温グラフ"
    ''' <summary>
    ''' Marker symbol value the series loop accepts from the work chart even when it differs from
    ''' the answer's symbol; it is compared with String.Equals against the symbol's Val converted to
    ''' a string, so it must match exactly.
    ''' </summary>
    Private Const RealModeSymbolVal As String = "none"

    ''' <summary>
    ''' MOS検証処理を実行
    ''' </summary>
    ''' <returns>検証を通る場合はTrueを返す。それ以外はFalseを返す。</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then              'シートがない場合
            Return False
        End If
        ' Only the first line chart on each sheet is compared; FirstOrDefault yields Nothing when
        ' a sheet has none, and IsSameLineChart treats that as a pass only if the other side is
        ' also Nothing.
        Dim workLineChart = WorkDocument.GetLineCharts(workSheetIndex).FirstOrDefault()
        Dim answerLineChart = AnswerDocument.GetLineCharts(answerSheetIndex).FirstOrDefault()
        If Not IsSameLineChart(workLineChart, answerLineChart) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 折れ線グラフが同じであるかを確認する
    ''' </summary>
    ''' <param name="work">解答オブジェクト</param>
    ''' <param name="answer">標準解答オブジェクト</param>
    ''' <returns>同じ場合はtrue</returns>
    Protected Function IsSameLineChart(work As DocumentFormat.OpenXml.Drawing.Charts.LineChart, answer As DocumentFormat.OpenXml.Drawing.Charts.LineChart) As Boolean
        ' Two absent charts count as equal, so a work sheet with no line chart passes whenever the
        ' answer sheet has none either.
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        Else
            ' When IsExistEither reports true for the pair, the charts are treated as different
            ' and the member comparisons below are never reached.
            If IsExistEither(work, answer) Then
                Return False
            End If
            ' Chart-level settings (grouping, showMarker, smooth) are compared before any series,
            ' so a mismatch there fails without reading series data.
            If Not IsSameVal_OpenXmlLeafElement(work.Grouping, answer.Grouping) Then            'グループ化
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(work.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.ShowMarker)(), answer.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.ShowMarker)()) Then            'マーカー
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(work.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Smooth)(), answer.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Smooth)()) Then            '滑らかな線
                Return False
            End If

            If Not IsSameDataLabels(work.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabels), answer.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabels)) Then
                Return False
            End If

            Dim workSeriesList = work.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.LineChartSeries)
            Dim answerSeriesList = answer.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.LineChartSeries)

            ' Series are paired by index below, so the counts must match exactly here; for
            ' example, a work chart with 2 series against an answer with 3 fails at once.
            If workSeriesList.Count <> answerSeriesList.Count Then
                Return False
            End If

            For i As Integer = 0 To workSeriesList.Count - 1
                Dim workSeries = workSeriesList.ElementAt(i)
                Dim answerSeries = answerSeriesList.ElementAt(i)

                Dim workMarker = workSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Marker)()            'マーカー（凡例）
                Dim answerMarker = answerSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Marker)()

                ' Marker symbols are checked only when the answer series has a marker element; if
                ' it has none, any marker on the work series is ignored.
                If answerMarker IsNot Nothing Then
                    If Not IsSameVal_OpenXmlLeafElement(workMarker?.Symbol, answerMarker.Symbol) Then
                        ' A differing symbol is forgiven only when the work symbol is "none":
                        ' answer circle with work none passes, while work square fails, as does a
                        ' work series whose marker or symbol element is missing.
                        If workMarker?.Symbol IsNot Nothing AndAlso RealModeSymbolVal.Equals(CStr(workMarker.Symbol.Val)) Then

                        Else
                            Return False
                        End If
                    End If
                End If

                ' Only the work side uses the null-conditional, so a work series without a series
                ' name reaches IsSameStringReference as Nothing and passes only if the answer
                ' reference is also Nothing.
                If Not IsSameStringReference(workSeries.SeriesText?.StringReference, answerSeries.SeriesText.StringReference) Then                '凡例の項目名
                    Return False
                End If

                ' Category labels and values are compared by formula text and by cached points, so
                ' the same range with a different cache still fails.
                If Not IsSameStringReference(workSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)().StringReference, answerSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)().StringReference) Then               '項目軸ラベル
                    Return False
                End If
                If Not IsSameNumberReference(workSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().NumberReference, answerSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().NumberReference) Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function

    ''' <summary>
    ''' Equality is on the serialized child XML, so any difference in the data label options, even
    ''' in element order, counts as a mismatch; two missing elements count as equal.
    ''' </summary>
    Private Function IsSameDataLabels(work As DocumentFormat.OpenXml.Drawing.Charts.DataLabels, answer As DocumentFormat.OpenXml.Drawing.Charts.DataLabels) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        Else
            Return Not IsExistEither(work, answer) AndAlso work.InnerXml.Equals(answer.InnerXml)
        End If
    End Function

    ''' <summary>
    ''' Passes when both references are missing; otherwise it requires identical formula text, equal
    ''' cached point counts, and then equal cached text point by point in document order.
    ''' </summary>
    Private Function IsSameStringReference(work As DocumentFormat.OpenXml.Drawing.Charts.StringReference, answer As DocumentFormat.OpenXml.Drawing.Charts.StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) OrElse Not work.Formula.Text.Equals(answer.Formula.Text) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(work.StringCache.PointCount, answer.StringCache.PointCount) Then
            Return False
        End If
        Dim workPointList = work.StringCache.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.StringPoint)
        Dim answerPointList = answer.StringCache.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.StringPoint)
        ' The loop runs over the work cache and pairs the i-th point of each side, so a cache with
        ' the same values in a different order fails.
        For i As Integer = 0 To workPointList.Count - 1
            ' A StringPoint's cached text is read through its NumericValue child, the c:v element,
            ' which string points use as well.
            If Not workPointList.ElementAtOrDefault(i).NumericValue.Text.Equals(answerPointList.ElementAtOrDefault(i).NumericValue.Text) Then
                Return False
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Same procedure as IsSameStringReference but on the numbering cache: formula text, point
    ''' count, then each cached value compared as text, so "12" and "12.0" would differ.
    ''' </summary>
    Private Function IsSameNumberReference(work As DocumentFormat.OpenXml.Drawing.Charts.NumberReference, answer As DocumentFormat.OpenXml.Drawing.Charts.NumberReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) OrElse Not work.Formula.Text.Equals(answer.Formula.Text) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(work.NumberingCache.PointCount, answer.NumberingCache.PointCount) Then
            Return False
        End If
        Dim workPointList = work.NumberingCache.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.NumericPoint)
        Dim answerPointList = answer.NumberingCache.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.NumericPoint)
        For i As Integer = 0 To workPointList.Count - 1
            If Not workPointList.ElementAtOrDefault(i).NumericValue.Text.Equals(answerPointList.ElementAtOrDefault(i).NumericValue.Text) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class

''' <summary>
''' 気温（全体）を含む項目のみ表示するフィルターをかけている
''' </summary>
Public Class Verifier2_4_5
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Both modes use this name, find the sheet and first line chart the same way, and differ only
    ''' in which IsSameLineChart they call.
    ''' </summary>
    Private Const TargetSheetName As String = "気温グラフ"

    ''' <summary>
    ''' MOS検証処理を実行
    ''' </summary>
    ''' <returns>検証を通る場合はTrueを返す。それ以外はFalseを返す。</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then              'シートがない場合
            Return False
        End If
        Dim workLineChart = WorkDocument.GetLineCharts(workSheetIndex).FirstOrDefault()
        Dim answerLineChart = AnswerDocument.GetLineCharts(answerSheetIndex).FirstOrDefault()
        ' MyBase sends the default mode to AbstractSpreadsheetVerifier's IsSameLineChart rather
        ' than to the one declared in this class; only VerifyRealInner uses the relaxed local
        ' version.
        If Not MyBase.IsSameLineChart(workLineChart, answerLineChart) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' MOS検証処理を実行
    ''' 実行モードが「標準」の場合のチェックを実施する。
    ''' </summary>
    ''' <returns>検証を通る場合はTrueを返す。それ以外はFalseを返す。</returns>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then              'シートがない場合
            Return False
        End If
        Dim workLineChart = WorkDocument.GetLineCharts(workSheetIndex).FirstOrDefault()
        Dim answerLineChart = AnswerDocument.GetLineCharts(answerSheetIndex).FirstOrDefault()
        ' Standard mode uses this class's comparison, whose series check tolerates a filtered
        ' chart with fewer series than the answer.
        If Not IsSameLineChart(workLineChart, answerLineChart) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 折れ線グラフが同じであるかを確認する
    ''' </summary>
    ''' <param name="work">解答オブジェクト</param>
    ''' <param name="answer">標準解答オブジェクト</param>
    ''' <returns>同じ場合はtrue</returns>
    Protected Function IsSameLineChart(work As DocumentFormat.OpenXml.Drawing.Charts.LineChart, answer As DocumentFormat.OpenXml.Drawing.Charts.LineChart) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        Else
            If IsExistEither(work, answer) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(work.Grouping, answer.Grouping) Then            'グループ化
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(work.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.ShowMarker)(), answer.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.ShowMarker)()) Then            'マーカー
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(work.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Smooth)(), answer.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Smooth)()) Then            '滑らかな線
                Return False
            End If

            If Not IsSameDataLabels(work.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabels), answer.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabels)) Then
                Return False
            End If

            Dim workSeriesList = work.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.LineChartSeries)
            Dim answerSeriesList = answer.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.LineChartSeries)

            ' In standard mode the series count need not equal the answer's. Only a chart with
            ' no series, or with more series than the answer, fails.
            If workSeriesList.Count < 1 OrElse workSeriesList.Count > answerSeriesList.Count Then
                Return False
            End If

            ' Work series i is paired with answer series i, so against an answer of 3 series, a
            ' filtered work chart of 2 passes only if its series match the answer's first two in
            ' order.
            For i As Integer = 0 To workSeriesList.Count - 1
                Dim workSeries = workSeriesList.ElementAt(i)
                Dim answerSeries = answerSeriesList.ElementAt(i)

                Dim workMarker = workSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Marker)()            'マーカー（凡例）
                Dim answerMarker = answerSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Marker)()

                ' Unlike Verifier2_4_4 there is no "none" exception here: when the answer series
                ' has a marker, the work symbol must match it.
                If answerMarker IsNot Nothing Then
                    If Not IsSameVal_OpenXmlLeafElement(workMarker?.Symbol, answerMarker.Symbol) Then
                        Return False
                    End If
                End If

                If Not IsSameStringReference(workSeries.SeriesText?.StringReference, answerSeries.SeriesText.StringReference) Then                '凡例の項目名
                    Return False
                End If
                If Not IsSameStringReference(workSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)().StringReference, answerSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)().StringReference) Then               '項目軸ラベル
                    Return False
                End If
                If Not IsSameNumberReference(workSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().NumberReference, answerSeries.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().NumberReference) Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function

    ''' <summary>
    ''' These three private helpers repeat the rules of Verifier2_4_4's copies, so a change to one
    ''' class's helpers does not reach the other.
    ''' </summary>
    Private Function IsSameDataLabels(work As DocumentFormat.OpenXml.Drawing.Charts.DataLabels, answer As DocumentFormat.OpenXml.Drawing.Charts.DataLabels) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        Else
            Return Not IsExistEither(work, answer) AndAlso work.InnerXml.Equals(answer.InnerXml)
        End If
    End Function

    Private Function IsSameStringReference(work As DocumentFormat.OpenXml.Drawing.Charts.StringReference, answer As DocumentFormat.OpenXml.Drawing.Charts.StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) OrElse Not work.Formula.Text.Equals(answer.Formula.Text) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(work.StringCache.PointCount, answer.StringCache.PointCount) Then
            Return False
        End If
        Dim workPointList = work.StringCache.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.StringPoint)
        Dim answerPointList = answer.StringCache.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.StringPoint)
        For i As Integer = 0 To workPointList.Count - 1
            If Not workPointList.ElementAtOrDefault(i).NumericValue.Text.Equals(answerPointList.ElementAtOrDefault(i).NumericValue.Text) Then
                Return False
            End If
        Next
        Return True
    End Function


    Private Function IsSameNumberReference(work As DocumentFormat.OpenXml.Drawing.Charts.NumberReference, answer As DocumentFormat.OpenXml.Drawing.Charts.NumberReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) OrElse Not work.Formula.Text.Equals(answer.Formula.Text) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(work.NumberingCache.PointCount, answer.NumberingCache.PointCount) Then
            Return False
        End If
        Dim workPointList = work.NumberingCache.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.NumericPoint)
        Dim answerPointList = answer.NumberingCache.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.NumericPoint)
        For i As Integer = 0 To workPointList.Count - 1
            If Not workPointList.ElementAtOrDefault(i).NumericValue.Text.Equals(answerPointList.ElementAtOrDefault(i).NumericValue.Text) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
