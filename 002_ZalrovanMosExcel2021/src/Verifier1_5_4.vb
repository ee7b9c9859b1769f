' The code checks that cell B7 on the 利用分析 sheet holds the formula AVERAGE(利用時間), comparing it
' against a one-entry list of accepted spellings.
Imports ClosedXML
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_5_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "利用分析"
    ''' <summary>
    ''' This is a Shared cache that is filled on its first read. Its single entry has no row
    ''' placeholder, so it is passed as is, with no String.Format step.
    ''' </summary>
    Shared _expectedFormulaBaseList As List(Of String)
    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                _expectedFormulaBaseList.Add("AVERAGE(利用時間)")
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(Verifier1_5_4.TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(Verifier1_5_4.TargetSheetName)

        ' A result of -1 from either lookup is treated as a missing sheet.
        If targetSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        ' The check covers row 7, column B only.
        If Not IsSameFormulaA1(targetSheetIndex, 7, SpreadsheetDocument.GetColumnNumberFromLetter("B"), answerSheetIndex, ExpectedFormulaBaseList) Then
            Return False
        End If

        Return True
    End Function

End Class
