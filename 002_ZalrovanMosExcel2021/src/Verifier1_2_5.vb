' Checks that the bar chart on the named sheet takes its categories and values from the same
' ranges as the answer workbook's bar chart. VerifyInner finds the sheet in each workbook, picks
' the first chart in each that contains a BarChart element, and passes both to IsSameGraphFormula.
' That method compares the first category-axis string reference formula, then the first values
' number reference formula. A formula that differs from the answer still passes if it appears in
' the matching accepted list, and any failed step returns False at once.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_2_5
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "緑町注文数分析"

    ''' <summary>
    ''' Accepted category formulas, built on first read of ExpectedCatFormulaList and shared by all
    ''' instances. Contains compares exact text, so the parentheses, dollar signs and case must
    ''' match.
    ''' </summary>
    Private Shared _expectedCatFormulaList As List(Of String)

    Private Shared _expectedValFormulaList As List(Of String)

    Private ReadOnly Property ExpectedCatFormulaList As List(Of String)
        Get
            If (_expectedCatFormulaList Is Nothing) Then
                _expectedCatFormulaList = New List(Of String)
                _expectedCatFormulaList.Add("(緑町注文数分析!$H$3:$H$7)")
            End If

            Return _expectedCatFormulaList
        End Get
    End Property

    Private ReadOnly Property ExpectedValFormulaList As List(Of String)
        Get
            If (_expectedValFormulaList Is Nothing) Then
                _expectedValFormulaList = New List(Of String)
                _expectedValFormulaList.Add("(緑町注文数分析!$I$3:$I$7)")
            End If

            Return _expectedValFormulaList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' The first chart with a BarChart anywhere in its tree is taken, so charts of other types
        ' on the sheet are passed over.
        Dim workChart As Chart = Me.WorkDocument.GetCharts(newSheetIndex).FirstOrDefault(
           Function(c) c.Descendants(Of BarChart)().FirstOrDefault IsNot Nothing)

        Dim answerChart As Chart = Me.AnswerDocument.GetCharts(answerSheetIndex).FirstOrDefault(
           Function(c) c.Descendants(Of BarChart)().FirstOrDefault IsNot Nothing)

        If workChart Is Nothing Then Return False
        If workChart.Descendants(Of BarChart).FirstOrDefault Is Nothing Then Return False

        If Not IsSameGraphFormula(workChart, answerChart) Then Return False

        Return True
    End Function


    Private Function IsSameGraphFormula(ByVal workChart As Chart, ByVal answerChart As Chart) As Boolean
        Dim workCategoryAxisData As CategoryAxisData = workChart.Descendants(Of CategoryAxisData).FirstOrDefault
        Dim answerCategoryAxisData As CategoryAxisData = answerChart.Descendants(Of CategoryAxisData).FirstOrDefault
        ' A category axis bound to literal values or to a number reference has no StringReference,
        ' so it fails here.
        If workCategoryAxisData?.StringReference Is Nothing Then Return False
        Dim workCategoryAxisDataFormulaText As String = workCategoryAxisData.StringReference.Formula.Text
        Dim answerCategoryAxisDataFormulaText As String = answerCategoryAxisData.StringReference.Formula.Text

        ' Equality with the answer's formula is enough; otherwise the work formula must be one of
        ' ExpectedCatFormulaList, so either text passes.
        If workCategoryAxisDataFormulaText.Equals(answerCategoryAxisDataFormulaText) = False Then
            If Me.ExpectedCatFormulaList.Contains(workCategoryAxisDataFormulaText) = False Then
                Return False
            End If
        End If

        ' Only the first Values element is compared, which in a chart with several series is the
        ' first series' values.
        Dim workValuesData As Values = workChart.Descendants(Of Values).FirstOrDefault
        Dim answerValueData As Values = answerChart.Descendants(Of Values).FirstOrDefault
        Dim workValuesDataFormulaText As String = workValuesData.NumberReference.Formula.Text
        Dim answerValueDataFormulaText As String = answerValueData.NumberReference.Formula.Text

        If workValuesDataFormulaText.Equals(answerValueDataFormulaText) = False Then

            If Me.ExpectedValFormulaList.Contains(workValuesDataFormulaText) = False Then
                Return False
            End If

        End If

        Return True
    End Function

End Class
