' The code checks that column H of the 利用記録 sheet holds a conditional price formula in each row
' from 6 to 36. Every row's formula is compared against a list of accepted spellings, with that
' row's number put in place of the placeholder. The spellings differ only in the order of their
' factors and in which way the test on column G is written. After the loop, rows 36 and 37 are
' compared again with no accepted list passed. The first check that fails ends the verification
' with False.
Imports ClosedXML
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_5_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "利用記録"
    ''' <summary>
    ''' This is a Shared cache, so every instance reads the same list, which is built on its first
    ''' read. Each entry keeps a {0} placeholder for the row number, so it cannot be passed to
    ''' IsSameFormulaA1 until it has been formatted.
    ''' </summary>
    Shared _expectedFormulaBaseList As List(Of String)
    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                ' These twelve entries test G{0}="あり" and apply 0.9 in the true branch. They cover
                ' all six orders of the three discounted factors, each paired with both orders of
                ' the two undiscounted factors (6 × 2 = 12).
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",$H$3*F{0}*0.9,$H$3*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",$H$3*0.9*F{0},$H$3*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",F{0}*$H$3*0.9,$H$3*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",F{0}*0.9*$H$3,$H$3*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",0.9*F{0}*$H$3,$H$3*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",0.9*$H$3*F{0},$H$3*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",$H$3*F{0}*0.9,F{0}*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",$H$3*0.9*F{0},F{0}*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",F{0}*$H$3*0.9,F{0}*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",F{0}*0.9*$H$3,F{0}*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",0.9*F{0}*$H$3,F{0}*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}=""あり"",0.9*$H$3*F{0},F{0}*$H$3)")

                ' These twelve entries write the same logic with <> and swap the two branches,
                ' using the same orderings, which gives 24 accepted spellings in all.
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",$H$3*F{0},$H$3*F{0}*0.9)")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",$H$3*F{0},$H$3*0.9*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",$H$3*F{0},F{0}*$H$3*0.9)")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",$H$3*F{0},F{0}*0.9*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",$H$3*F{0},0.9*F{0}*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",$H$3*F{0},0.9*$H$3*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",F{0}*$H$3,$H$3*F{0}*0.9)")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",F{0}*$H$3,$H$3*0.9*F{0})")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",F{0}*$H$3,F{0}*$H$3*0.9)")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",F{0}*$H$3,F{0}*0.9*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",F{0}*$H$3,0.9*F{0}*$H$3)")
                _expectedFormulaBaseList.Add("IF(G{0}<>""あり"",F{0}*$H$3,0.9*$H$3*F{0})")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        ' A result of -1 is treated as a missing sheet, and either sheet missing fails the check.
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(Verifier1_5_2.TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(Verifier1_5_2.TargetSheetName)

        If targetSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If


        ' The loop runs over rows 6 through 36 inclusive, 31 rows in all. For example, when i = 6
        ' the first entry becomes IF(G6="あり",$H$3*F6*0.9,$H$3*F6).
        For i = 6 To 36
            ' The list is rebuilt for each row because String.Format puts the current row number
            ' into every entry.
            Dim expectedFormulaList = New List(Of String)
            For Each formulaBase In ExpectedFormulaBaseList
                expectedFormulaList.Add(String.Format(formulaBase, i))
            Next
            If Not IsSameFormulaA1(targetSheetIndex, i, SpreadsheetDocument.GetColumnNumberFromLetter("H"), answerSheetIndex, expectedFormulaList) Then
                Return False
            End If
            expectedFormulaList.Clear()
        Next
        ' These calls pass Nothing instead of an accepted list, so rows 36 and 37 are compared
        ' without the formatted spellings.
        If Not IsSameFormulaA1(targetSheetIndex, 36, SpreadsheetDocument.GetColumnNumberFromLetter("H"), answerSheetIndex, Nothing) Then
            Return False
        End If
        If Not IsSameFormulaA1(targetSheetIndex, 37, SpreadsheetDocument.GetColumnNumberFromLetter("H"), answerSheetIndex, Nothing) Then
            Return False
        End If
        Return True
    End Function

End Class
