' Checks the formula in each cell of D4:F9 on the group-assignment sheet against the answer
' workbook and a list of accepted formula texts.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_5_5
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetName As String = "振興会班分け"
    ''' <summary>
    ''' Shared by all instances and filled on the first read of the property below.
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)
    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                _expectedFormulaBaseList.Add("SEQUENCE(6,3,1)")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean

        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If targetSheetIndex = -1 OrElse AnswerSheetIndex = -1 Then Return False

        ' 数式の検証
        For r = 4 To 9
            Dim expectedFormulaList As New List(Of String)
            For Each formulaBase In Me.ExpectedFormulaBaseList
                ' The base text has no format placeholder, so every row gets the same formula; for
                ' example, r = 4 gives SEQUENCE(6,3,1).
                expectedFormulaList.Add(String.Format(formulaBase, r))
            Next
            Dim tarColumnFrom = SpreadsheetDocument.GetColumnNumberFromLetter("D")
            Dim tarColumnTo = SpreadsheetDocument.GetColumnNumberFromLetter("F")
            ' SEQUENCE(6,3,1) spills six rows by three columns starting at 1, which is why rows 4
            ' to 9 and columns D to F are all checked.
            For c = tarColumnFrom To tarColumnTo
                If Me.IsSameFormulaA1(targetSheetIndex, r, c, AnswerSheetIndex, expectedFormulaList) = False Then Return False
            Next
            expectedFormulaList.Clear()
        Next

        Return True

    End Function

End Class
