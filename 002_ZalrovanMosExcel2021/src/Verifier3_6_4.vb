' Checks the 3-D bar chart on the sheet named by TargetSheetName by comparing its data references
' with the answer file. VerifyInner picks, in each workbook, the first chart that contains a
' Bar3DChart. It passes both charts to IsSameGraphFormula, which reads each chart's category axis
' formula and series values formula. A work formula passes when it equals the answer's text or
' appears in the matching expected list.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' グラフに関するタスクの検定
''' </summary>
Public Class Verifier3_6_4
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "店舗別集計グラフ"

    ''' <summary>
    ''' 期待値のリスト(項目軸)
    ''' </summary>
    Private Shared _expectedCatFormulaList As List(Of String)

    ''' <summary>
    ''' 期待値のリスト(データ系列)
    ''' </summary>
    Private Shared _expectedValFormulaList As List(Of String)

    ''' <summary>
    ''' A Shared list filled on first use. Its single entry is a parenthesised union of two absolute
    ''' areas, A4:A7 and A9:A11, which is how a chart stores a multi-area range.
    ''' </summary>
    Private ReadOnly Property ExpectedCatFormulaList As List(Of String)
        Get
            If _expectedCatFormulaList Is Nothing Then
                _expectedCatFormulaList = New List(Of String)
                _expectedCatFormulaList.Add("(来客数集計!$A$4:$A$7,来客数集計!$A$9:$A$11)")
            End If

            Return _expectedCatFormulaList
        End Get
    End Property

    ''' <summary>
    ''' Same form as the category list, but for the values in column C over the same rows.
    ''' </summary>
    Private ReadOnly Property ExpectedValFormulaList As List(Of String)
        Get
            If _expectedValFormulaList Is Nothing Then
                _expectedValFormulaList = New List(Of String)
                _expectedValFormulaList.Add("(来客数集計!$C$4:$C$7,来客数集計!$C$9:$C$11)")
            End If

            Return _expectedValFormulaList
        End Get
    End Property

    ''' <summary>
    ''' 3-6-4の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        'シートインデックス取得
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        '3-Dグラフ取得
        Dim workChart = WorkDocument.GetCharts(workSheetIndex).FirstOrDefault(Function(c) c.Descendants(Of Bar3DChart)().FirstOrDefault() IsNot Nothing)
        Dim answerChart = AnswerDocument.GetCharts(answerSheetIndex).FirstOrDefault(Function(c) c.Descendants(Of Bar3DChart)().FirstOrDefault() IsNot Nothing)

        ' No 3-D bar chart in the work file means the task was not done, so it fails at once.
        If workChart Is Nothing Then
            'グラフ存在しない
            Return False
        End If

        Dim dataChart = workChart.Descendants(Of Bar3DChart)().FirstOrDefault()
        If dataChart Is Nothing Then
            Return False
        End If

        '数式比較
        If Not IsSameGraphFormula(workChart, answerChart) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' グラフの数式の比較を行う。
    ''' </summary>
    ''' <param name="workChart">操作対象のチャート</param>
    ''' <param name="answerChart">正答のチャート</param>
    ''' <returns>判定結果</returns>
    Private Function IsSameGraphFormula(ByVal workChart As Chart, ByVal answerChart As Chart) As Boolean
        '項目軸
        Dim workCategoryAxisData As CategoryAxisData = workChart.Descendants(Of CategoryAxisData)().FirstOrDefault()
        Dim answerCategoryAxisData As CategoryAxisData = answerChart.Descendants(Of CategoryAxisData)().FirstOrDefault()

        ' The null-conditional operator makes a missing axis data element and a missing string
        ' reference both fail the check.
        If workCategoryAxisData?.StringReference Is Nothing Then Return False
        Dim workCategoryFormula As String = workCategoryAxisData.StringReference.Formula.Text
        Dim answerCategoryFormula As String = answerCategoryAxisData.StringReference.Formula.Text

        '項目軸 一致
        If workCategoryFormula.Equals(answerCategoryFormula) Then
            '還元していない数式の一致
        ElseIf Not ExpectedCatFormulaList.Contains(workCategoryFormula) Then
            '還元OFF以外(MOS邦人一致)
            'MOS EXPERT一致
            Return False
        End If

        'データ系列
        Dim workValues As Values = workChart.Descendants(Of Values)().FirstOrDefault()
        Dim answerValues As Values = answerChart.Descendants(Of Values)().FirstOrDefault()

        Dim workValuesFormula As String = workValues.NumberReference.Formula.Text
        Dim answerValuesFormula As String = answerValues.NumberReference.Formula.Text

        'データ系列 一致
        If workValuesFormula.Equals(answerValuesFormula) Then
            '還元していない数式の一致
        ElseIf Not ExpectedValFormulaList.Contains(workValuesFormula) Then
            '還元OFF以外(MOS邦人一致)
            'MOS EXPERT一致
            Return False
        End If

        Return True
    End Function

End Class
