' Checks column widths on セール商品リスト, once the B2 title and the values in the 3/A to 25/G span match
' the answer. Columns A to G in BestFitColumns pass if the work sheet marks them best-fit, and
' otherwise their width must match the answer. VerifyInnerMistake treats column H the other way
' and returns False when H is best-fit. Both column lists are built on first access into shared
' fields and reused by every instance.
Imports System.Collections.Generic
Imports System.Linq
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 2.6.01 検定クラス
''' </summary>
Public Class Verifier2_6_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "セール商品リスト"
    ''' <summary>
    ''' Filled on first access by BestFitColumns and shared by all instances of the class;
    ''' _mistakeColumns works the same way for MistakeColumns.
    ''' </summary>
    Private Shared _bestFitColumns As List(Of String)
    Private Shared _mistakeColumns As List(Of String)

    ''' <summary>
    ''' BestFit列（が複数の列の場合を想定してListにし）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Private Shared ReadOnly Property BestFitColumns() As List(Of String)
        Get
            If _bestFitColumns Is Nothing Then
                _bestFitColumns = New List(Of String)

                '※BestFitの場合、ColWidthの値を見ることはできないので個別に対応
                '※BestFit済なのか、設定されていなくて結果的に一致しているだけなのか判別できない

                _bestFitColumns.Add("A")
                _bestFitColumns.Add("B")
                _bestFitColumns.Add("C")
                _bestFitColumns.Add("D")
                _bestFitColumns.Add("E")
                _bestFitColumns.Add("F")
                _bestFitColumns.Add("G")
            End If
            Return _bestFitColumns
        End Get
    End Property

    ''' <summary>
    ''' 誤り列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Private Shared ReadOnly Property MistakeColumns() As List(Of String)
        Get
            If _mistakeColumns Is Nothing Then
                _mistakeColumns = New List(Of String)

                _mistakeColumns.Add("H")
            End If
            Return _mistakeColumns
        End Get
    End Property

    ''' <summary>
    ''' The checks run in this order: title, then cell values, then widths. The first failure
    ''' returns False.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        'タイトル
        If Not IsSameString(TargetSheetName, 2, "B") Then Return False

        If Not IsSameString(workSheetIndex, answerSheetIndex, 3, "A", 25, "G", SheetIndexType.Index) Then
            Return False
        End If

        '列幅の」検証
        For Each columnStr As String In BestFitColumns
            ' A best-fit flag is accepted without reading the width. A column without the flag
            ' falls back to a width comparison with the answer, with 0.25 passed as the last
            ' argument.
            If WorkDocument.IsBestFitColumn(workSheetIndex, columnStr) Then
                'BestFit済の場合、Trueとしてスキップ
            Else
                If Not IsSameColumnWidth(workSheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter(columnStr), 0.25) Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 誤り検定
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '列幅の」検証
        For Each columnStr As String In MistakeColumns
            ' Here a best-fit flag on H returns False at once. An unflagged H still returns False
            ' when its width differs from the answer, so True means every listed column passed
            ' both tests.
            If WorkDocument.IsBestFitColumn(workSheetIndex, columnStr) Then
                Return False
            Else
                If Not IsSameColumnWidth(workSheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter(columnStr), 0.25) Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

End Class
