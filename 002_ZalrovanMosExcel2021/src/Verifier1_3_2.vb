' Checks that cells A1:C2 on the named sheet have the same cell style and alignment in the work
' workbook as in the answer. It walks column letters A, B and C over rows 1 and 2 and fails on the
' first difference.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier1_3_2
    Inherits AbstractSpreadsheetVerifier


    Private Const TargetSheetName As String = "優勝国"


    Private Const TargetMergeCell As String = "A13:B13"

    ''' <summary>
    ''' Column letters to walk, built on first access and shared by all instances; adding a letter
    ''' extends the check to that column for rows 1 and 2.
    ''' </summary>
    Private Shared _targetColumnLetterList As List(Of String)
    Private ReadOnly Property TargetColumnLetterList As List(Of String)
        Get
            If (_targetColumnLetterList Is Nothing) Then

                _targetColumnLetterList = New List(Of String)

                _targetColumnLetterList.Add("A")
                _targetColumnLetterList.Add("B")
                _targetColumnLetterList.Add("C")

            End If

            Return _targetColumnLetterList
        End Get
    End Property


    Protected Overrides Function VerifyInner() As Boolean

        Dim newSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If newSheetIndex < 0 Then Return False

        For Each aLetter As String In Me.TargetColumnLetterList

            For row As Integer = 1 To 2

                ' Style is compared before alignment for each cell, so a style mismatch fails
                ' before the alignment is read.
                If Not Me.IsSameCellStyle(newSheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(aLetter), answerSheetIndex) Then Return False
                If Not Me.IsSameCellAlignment(newSheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(aLetter), answerSheetIndex) Then Return False


            Next

        Next

        Return True
    End Function
End Class
