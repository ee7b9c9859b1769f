' Checks the single random-number formula in J1 of 研修受講者. The ExpectedFormulaBaseList patterns
' contain no row placeholder, so the list is passed unchanged to IsSameFormulaA1 together with the
' answer sheet. Both sheets must exist before the comparison runs.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 2.7.02 検定クラス
''' </summary>
Public Class Verifier2_7_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講者"

    Private Shared _expectedFormulaBaseList As List(Of String)

    ''' <summary>
    ''' 正解となる数式のパターンの一覧
    ''' </summary>
    ''' <returns></returns>
    Private ReadOnly Property ExpectedFormulaBaseList() As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)

                ' All 25 strings produce a whole number from 1 to 20. RANDBETWEEN(1,20) does so
                ' directly; the others scale RAND, which returns a value in [0,1), by 20, drop the
                ' fraction and add 1. For RAND()=0.999, 20*0.999=19.98, rounding down gives 19,
                ' and adding 1 gives 20; for RAND()=0 the result is 1. Adding 1 inside or outside
                ' the truncation gives the same value because the scaled value is never negative.
                _expectedFormulaBaseList.Add("RANDBETWEEN(1,20)")
                _expectedFormulaBaseList.Add("ROUNDDOWN(20*RAND(),0)+1")
                _expectedFormulaBaseList.Add("ROUNDDOWN(RAND()*20,0)+1")
                _expectedFormulaBaseList.Add("ROUNDDOWN(20*RAND()+1,0)")
                _expectedFormulaBaseList.Add("ROUNDDOWN(RAND()*20+1,0)")
                _expectedFormulaBaseList.Add("1+ROUNDDOWN(20*RAND(),0)")
                _expectedFormulaBaseList.Add("1+ROUNDDOWN(RAND()*20,0)")
                _expectedFormulaBaseList.Add("ROUNDDOWN(1+20*RAND(),0)")
                _expectedFormulaBaseList.Add("ROUNDDOWN(1+RAND()*20,0)")

                ' These eight repeat the ROUNDDOWN forms above with the digits argument left
                ' empty, which Excel treats as 0.
                _expectedFormulaBaseList.Add("ROUNDDOWN(20*RAND(),)+1")
                _expectedFormulaBaseList.Add("ROUNDDOWN(RAND()*20,)+1")
                _expectedFormulaBaseList.Add("ROUNDDOWN(20*RAND()+1,)")
                _expectedFormulaBaseList.Add("ROUNDDOWN(RAND()*20+1,)")
                _expectedFormulaBaseList.Add("1+ROUNDDOWN(20*RAND(),)")
                _expectedFormulaBaseList.Add("1+ROUNDDOWN(RAND()*20,)")
                _expectedFormulaBaseList.Add("ROUNDDOWN(1+20*RAND(),)")
                _expectedFormulaBaseList.Add("ROUNDDOWN(1+RAND()*20,)")

                ' INT gives the same result as ROUNDDOWN with 0 digits here because the value is
                ' never negative; these are the eight orderings of factor and +1.
                _expectedFormulaBaseList.Add("INT(RAND()*20+1)")
                _expectedFormulaBaseList.Add("INT(20*RAND()+1)")
                _expectedFormulaBaseList.Add("INT(1+RAND()*20)")
                _expectedFormulaBaseList.Add("INT(1+20*RAND())")
                _expectedFormulaBaseList.Add("INT(RAND()*20)+1")
                _expectedFormulaBaseList.Add("INT(20*RAND())+1")
                _expectedFormulaBaseList.Add("1+INT(20*RAND())")
                _expectedFormulaBaseList.Add("1+INT(RAND()*20)")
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

        If Not IsSameFormulaA1(workSheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("J"), answerSheetIndex, ExpectedFormulaBaseList) Then Return False

        Return True
    End Function

End Class
