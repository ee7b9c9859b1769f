' Checks the formulas that build an e-mail address on 研修受講者. For rows 4 to 23, the row number is
' filled into each pattern in ExpectedFormulaBaseList, and the list is passed with the G-column
' cell to IsSameFormulaA1. The F cell of row 24 is then compared with the answer without
' alternatives. Both sheets must exist, and the first failing row ends the check.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2021.Core
Imports System.Linq

''' <summary>
''' 2.7.01 検定クラス
''' </summary>
Public Class Verifier2_7_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講者"
    Private Const TargetMailDomain As String = """@bp**.co.jp"""

    Private Shared _expectedFormulaBaseList As List(Of String)

    ''' <summary>
    ''' 正解となる数式のパターンの一覧
    ''' </summary>
    ''' <returns></returns>
    Private ReadOnly Property ExpectedFormulaBaseList() As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)

                ' CONCAT and CONCATENATE are each listed with and without the _xlfn. prefix. For
                ' row 4, the first entry becomes CONCAT(C4,E4, followed by the fixed domain
                ' literal. The arguments appear in the order C, E, domain, with no spaces.
                _expectedFormulaBaseList.Add("CONCAT(C{0},E{0},""@bp**.co.jp"")")
                _expectedFormulaBaseList.Add("_xlfn.CONCAT(C{0},E{0},""@bp**.co.jp"")")

                _expectedFormulaBaseList.Add("CONCATENATE(C{0},E{0},""@bp**.co.jp"")")
                _expectedFormulaBaseList.Add("_xlfn.CONCATENATE(C{0},E{0},""@bp**.co.jp"")")

                ' TEXTJOIN must use an empty delimiter. Its second argument can be TRUE or left
                ' blank. The file always stores it with the _xlfn. prefix.
                _expectedFormulaBaseList.Add("_xlfn.TEXTJOIN("""",TRUE,C{0},E{0},""@bp**.co.jp"")")
                _expectedFormulaBaseList.Add("_xlfn.TEXTJOIN("""",,C{0},E{0},""@bp**.co.jp"")")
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

        For row As Integer = 4 To 23
            ' A fresh list is built for each row because the {0} placeholders must carry that
            ' row's number.
            Dim expectedFormulaList As List(Of String) = New List(Of String)()

            For Each expectedFormula As String In ExpectedFormulaBaseList
                expectedFormulaList.Add(String.Format(expectedFormula, row))
            Next

            If Not IsSameFormulaA1(workSheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter("G"), answerSheetIndex, expectedFormulaList) Then Return False

            'リストの初期化
            expectedFormulaList.Clear()
        Next

        '24行目（アンサーシートの数式の行）
        If Not IsSameFormulaA1(workSheetIndex, 24, SpreadsheetDocument.GetColumnNumberFromLetter("F"), answerSheetIndex, Nothing) Then Return False

        Return True
    End Function


End Class
