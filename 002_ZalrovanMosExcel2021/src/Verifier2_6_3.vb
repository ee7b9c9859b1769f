' Checks the G-column formulas on クーポンコード発行用 row by row. For rows 3 to 60, each pattern in
' ExpectedFormulaBaseList gets the row number filled in, and the resulting list goes to
' IsSameFormulaA1 together with the answer sheet. Row 61 is then compared with no alternatives.
' Both sheets must be found first, and the first failing row ends the check.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2021.Core
Imports System.Runtime.InteropServices

''' <summary>
''' 2.6.03 検定クラス
''' </summary>
''' <remarks>
''' G列の数式が仕様書通りに変更されていればよい。
''' =IF(F3&gt;999,1000,500)
''' 比較演算子の左右が逆の場合や、比較演算子を &gt;= と置き換えた場合、
''' 戻り値を逆にした場合も正解として扱う
''' </remarks>
Public Class Verifier2_6_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "クーポンコード発行用"
    Private Shared _expectedFormulaBaseList As List(Of String)

    ''' <summary>
    ''' 正解となる数式のパターンの一覧
    ''' </summary>
    ''' <returns></returns>
    Private ReadOnly Property ExpectedFormulaBaseList() As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)

                ' {0} is the row placeholder filled by String.Format in VerifyInner; for row 3,
                ' IF(F{0}>999,1000,500) becomes IF(F3>999,1000,500). The last four entries reverse
                ' the comparison and swap the two results, so all eight give 500 for 999 and 1000
                ' for 1000.
                _expectedFormulaBaseList.Add("IF(F{0}>=1000,1000,500)")
                _expectedFormulaBaseList.Add("IF(1000<=F{0},1000,500)")
                _expectedFormulaBaseList.Add("IF(F{0}>999,1000,500)")
                _expectedFormulaBaseList.Add("IF(999<F{0},1000,500)")

                _expectedFormulaBaseList.Add("IF(F{0}<1000,500,1000)")
                _expectedFormulaBaseList.Add("IF(1000>F{0},500,1000)")
                _expectedFormulaBaseList.Add("IF(F{0}<=999,500,1000)")
                _expectedFormulaBaseList.Add("IF(999>=F{0},500,1000)")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            'どちらかのシートが存在しない場合はFalse
            Return False
        End If

        For row As Integer = 3 To 60
            ' A fresh list is built for each row because every pattern must carry that row's
            ' number.
            Dim expectedFormulaList As List(Of String) = New List(Of String)()

            'セル単位で数式の比較
            For Each expectedFormula As String In ExpectedFormulaBaseList
                expectedFormulaList.Add(String.Format(expectedFormula, row))
            Next

            If Not IsSameFormulaA1(workSheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter("G"), answerSheetIndex, expectedFormulaList) Then Return False

            'リストの初期化
            expectedFormulaList.Clear()
        Next

        '61行目（アンサーシートの数式の行）
        If Not IsSameFormulaA1(workSheetIndex, 61, SpreadsheetDocument.GetColumnNumberFromLetter("G"), answerSheetIndex, Nothing) Then Return False

        Return True
    End Function

End Class
