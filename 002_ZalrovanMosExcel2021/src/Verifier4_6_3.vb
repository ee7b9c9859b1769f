' Checks the number format of the sales-summary sheet's amount cells against the answer workbook
' and an accepted format. VerifyInner tests cell E4, and VerifyInnerMistake tests D4, D5, E5, F4
' and F5, so together the two cover D4:F5.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_6_3
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetName As String = "売上集計"

    ''' <summary>
    ''' Shared by all instances and built once on the first read of the property below.
    ''' </summary>
    Private Shared _expectedNumberFormats As List(Of String)
    Private ReadOnly Property ExpectedNumberFormats As List(Of String)
        Get
            If _expectedNumberFormats Is Nothing Then
                _expectedNumberFormats = New List(Of String)
                ' A four-section format: positives with a yen sign and thousands separators,
                ' negatives in parentheses, zero shown as a dash, and text with space kept for the
                ' parentheses.
                _expectedNumberFormats.Add("_(""¥""* #,##0_);_(""¥""* \(#,##0\);_(""¥""* ""-""_);_(@_)")
            End If
            Return _expectedNumberFormats
        End Get
    End Property

    ''' <summary>検証処理本体</summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If targetSheetIndex < 0 Then Return False

        ' 表示形式の検証
        Dim tarColumnE = SpreadsheetDocument.GetColumnNumberFromLetter("E")
        ' With the work sheet already found, only a missing answer sheet can fail here.
        If targetSheetIndex = -1 OrElse AnswerSheetIndex = -1 Then Return False
        If Not Me.IsSameCellStyle(targetSheetIndex, 4, tarColumnE, AnswerSheetIndex, Me.ExpectedNumberFormats, False) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Applies the same format test to the other five cells of D4:F5 and stops at the first
    ''' mismatch.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        ' Only the work sheet's index is tested, and the answer index is passed on as it is.
        If targetSheetIndex < 0 Then Return False

        If Not Me.IsSameCellStyle(targetSheetIndex, 4, SpreadsheetDocument.GetColumnNumberFromLetter("D"), AnswerSheetIndex, Me.ExpectedNumberFormats, False) Then Return False
        If Not Me.IsSameCellStyle(targetSheetIndex, 5, SpreadsheetDocument.GetColumnNumberFromLetter("D"), AnswerSheetIndex, Me.ExpectedNumberFormats, False) Then Return False
        If Not Me.IsSameCellStyle(targetSheetIndex, 5, SpreadsheetDocument.GetColumnNumberFromLetter("E"), AnswerSheetIndex, Me.ExpectedNumberFormats, False) Then Return False
        If Not Me.IsSameCellStyle(targetSheetIndex, 4, SpreadsheetDocument.GetColumnNumberFromLetter("F"), AnswerSheetIndex, Me.ExpectedNumberFormats, False) Then Return False
        If Not Me.IsSameCellStyle(targetSheetIndex, 5, SpreadsheetDocument.GetColumnNumberFromLetter("F"), AnswerSheetIndex, Me.ExpectedNumberFormats, False) Then Return False

        Return True
    End Function

End Class
