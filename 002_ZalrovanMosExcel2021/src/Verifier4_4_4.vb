' Checks that C3:C35 on the target sheet use RANDBETWEEN(1,5), the only entry in a shared list of
' accepted formulas. It also checks that C36 matches the answer workbook's formula, with no
' alternatives passed.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_4_4
    Inherits AbstractSpreadsheetVerifier
    Private Const TargetSheetName As String = "景品割当"

    Private Shared _expectedFormulaBaseList As List(Of String)

    Private ReadOnly Property ExpectedFormulaBaseList() As List(Of String)
        Get
            ' Built on the first read and then reused by every instance through the Shared field.
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)()
                _expectedFormulaBaseList.Add("RANDBETWEEN(1,5)")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim wsIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim asIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If wsIndex = -1 OrElse asIndex = -1 Then Return False
        ' Rows 3 to 35 are checked one by one, and the first row that fails ends the method with
        ' False.
        For i As Integer = 3 To 35
            Dim expected As New List(Of String)
            For Each formula As String In Me.ExpectedFormulaBaseList
                ' The base string has no {0} placeholder, so every row gets the same single
                ' candidate, RANDBETWEEN(1,5).
                expected.Add(String.Format(formula, i))
            Next
            If Not Me.IsSameFormulaA1(wsIndex, i, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, expected) Then Return False
            expected.Clear()
        Next

        If Not Me.IsSameFormulaA1(wsIndex, 36, SpreadsheetDocument.GetColumnNumberFromLetter("C"), asIndex, Nothing) Then Return False
        Return True
    End Function
End Class
