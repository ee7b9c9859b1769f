Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_4_3
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "売上数集計"

    ''' <summary>
    ''' Adding a letter to this list extends the formula check to that column over rows 4 to 13.
    ''' </summary>
    Private Shared _targetColumnLetterList As List(Of String)
    Private ReadOnly Property TargetColumnLetterList As List(Of String)
        Get
            If (_targetColumnLetterList Is Nothing) Then

                _targetColumnLetterList = New List(Of String)

                _targetColumnLetterList.Add("I")
                _targetColumnLetterList.Add("J")

            End If

            Return _targetColumnLetterList
        End Get
    End Property
    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If newSheetIndex < 0 Then Return False

        For Each aLetter As String In Me.TargetColumnLetterList

            Dim answerColumnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(aLetter)

            If newSheetIndex = -1 OrElse answerSheetIndex = -1 Then
                Return False
            End If

            For workRowIndex As Integer = 4 To 13
                If Not Me.IsSameFormulaA1(newSheetIndex, workRowIndex, answerColumnIndex, answerSheetIndex, Nothing) Then Return False
            Next
        Next


        Return True
    End Function

End Class
