' Verifies the calculated column formulas of the table whose reference is A3:G25 on セール商品リスト. The
' table is picked from each workbook by that exact reference string, and its columns are paired by
' position. Each pair must either both lack a calculated formula, or carry formulas that match
' exactly or appear in ExpectedFormulaList. ExpectedFormulaList is built once into a shared field
' and holds eight accepted spellings of the discounted price.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2021.Core
Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Table = DocumentFormat.OpenXml.Spreadsheet.Table


''' <summary>
''' 2.6.02 検定クラス
''' </summary>
Public Class Verifier2_6_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "セール商品リスト"
    Private Const TargetAddress As String = "A3:G25"

    Private Shared _expectedFormulaList As List(Of String)

    ''' <summary>
    ''' 正解となる数式のパターンの一覧
    ''' </summary>
    ''' <returns></returns>
    Private ReadOnly Property ExpectedFormulaList() As List(Of String)
        Get
            ' The eight strings cover 定価*(1-割引率) with the factors in either order, 定価 minus 割引率*定価
            ' with and without parentheses and with either factor order, and the 100% form in
            ' either order. A work formula is accepted when its text equals one of these strings
            ' or the answer's formula.
            If _expectedFormulaList Is Nothing Then
                _expectedFormulaList = New List(Of String)

                _expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]*(1-セール商品一覧[[#This Row],[割引率]])")
                _expectedFormulaList.Add("(1-セール商品一覧[[#This Row],[割引率]])*セール商品一覧[[#This Row],[定価]]")
                _expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]-(セール商品一覧[[#This Row],[割引率]]*セール商品一覧[[#This Row],[定価]])")
                _expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]-(セール商品一覧[[#This Row],[定価]]*セール商品一覧[[#This Row],[割引率]])")
                _expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]-セール商品一覧[[#This Row],[割引率]]*セール商品一覧[[#This Row],[定価]]")
                _expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]-セール商品一覧[[#This Row],[定価]]*セール商品一覧[[#This Row],[割引率]]")
                _expectedFormulaList.Add("セール商品一覧[[#This Row],[定価]]*(100%-セール商品一覧[[#This Row],[割引率]])")
                _expectedFormulaList.Add("(100%-セール商品一覧[[#This Row],[割引率]])*セール商品一覧[[#This Row],[定価]]")
            End If
            Return _expectedFormulaList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then Return False

        ' The reference must equal A3:G25 exactly. A table with any other range is not found, and
        ' the check fails at the null test below.
        Dim workTable As Table = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTable As Table = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        If workTable Is Nothing Then Return False
        Dim workTableColumns As IEnumerable(Of TableColumn) = workTable.TableColumns.Elements(Of TableColumn)()
        Dim answerTableColumns As IEnumerable(Of TableColumn) = answerTable.TableColumns.Elements(Of TableColumn)()

        ' Columns are paired by index, so a difference in column count ends the check before any
        ' formula is read.
        If workTableColumns.Count <> answerTableColumns.Count Then Return False

        ' For each pair: if neither side has a formula, the loop continues; if only one side has
        ' one, it returns False; if both do, the work text must equal the answer's or be in
        ' ExpectedFormulaList. For example, a work formula written as (1-割引率)*定価 in structured
        ' references passes via the list even when the answer stores the other order.
        For i As Integer = 0 To workTableColumns.Count - 1
            Dim workTableCalculatedColumnFormula As CalculatedColumnFormula = workTableColumns.ElementAtOrDefault(i).CalculatedColumnFormula
            Dim answerTableCalculatedColumnFormula As CalculatedColumnFormula = answerTableColumns.ElementAtOrDefault(i).CalculatedColumnFormula

            If answerTableColumns.ElementAtOrDefault(i).CalculatedColumnFormula Is Nothing Then
                If workTableColumns.ElementAtOrDefault(i).CalculatedColumnFormula IsNot Nothing Then
                    'ワークシートはあるが、アンサーシートにないならFalse
                    Return False
                End If
                '存在しない場合（つまり両方共存在しない場合）は、TableColumnの数だけループしているのが正しいので、そのままループ継続
            Else
                'ワークシートにないのに、アンサーシートにあるならFalse
                If workTableColumns.ElementAtOrDefault(i).CalculatedColumnFormula Is Nothing Then
                    Return False
                Else
                    Dim workTableCalculatedColumnFormulaText As String = workTableCalculatedColumnFormula.InnerText
                    Dim answerTableCalculatedColumnFormulaText As String = answerTableCalculatedColumnFormula.InnerText

                    If workTableCalculatedColumnFormulaText = answerTableCalculatedColumnFormulaText Then
                        'アンサーと完全一致ならTrue
                        Continue For
                    ElseIf ExpectedFormulaList.Contains(workTableCalculatedColumnFormulaText) Then
                        Continue For
                    Else
                        'ループを抜ける
                        Return False
                    End If
                End If
            End If
        Next

        Return True
    End Function

End Class
