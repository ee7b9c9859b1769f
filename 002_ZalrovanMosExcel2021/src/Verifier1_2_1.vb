' Checks task 1-2-1 by comparing the widths of columns A through G on three sheets between the
' work and answer workbooks, allowing a difference of 0.5. Widths come from the column definitions
' in the sheet XML. When only one side defines the column, they are read through the office
' document model instead.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 問題 1-2-1 の検証クラス
''' </summary>
Public Class Verifier1_2_1
  Inherits AbstractSpreadsheetVerifier

  ''' <summary>
  ''' Shared by all instances; the getter fills it on first use and returns the same list
  ''' afterwards.
  ''' </summary>
  Private Shared _TargetSheetNameList As List(Of String)

  Private ReadOnly Property TargetSheetNameList() As List(Of String)
    Get
      If _TargetSheetNameList Is Nothing Then
        _TargetSheetNameList = New List(Of String)
        _TargetSheetNameList.Add("緑町注文数")
        _TargetSheetNameList.Add("緑町注文数分析")
        _TargetSheetNameList.Add("中央町注文数")
      End If
      Return _TargetSheetNameList
    End Get
  End Property

  Protected Overrides Function VerifyInner() As Boolean
    For Each sheetName In TargetSheetNameList

      Dim workSheetIndex = WorkDocument.GetSheetIndex(sheetName)
      Dim answerSheetIndex = AnswerDocument.GetSheetIndex(sheetName)

      Dim colidx = SpreadsheetDocument.GetColumnNumberFromLetter("A")
      Dim maxcolidx = SpreadsheetDocument.GetColumnNumberFromLetter("G")
      For i As Integer = colidx To maxcolidx
        ' The first column outside the tolerance on any sheet ends the check.
        If Not IsSameColumnWidthForPro(workSheetIndex, answerSheetIndex, i, 0.5) Then
          Return False
        End If
      Next

    Next

    Return True

  End Function

  Private Function IsSameColumnWidthForPro(sheetIndex As Integer, answerSheetIndex As Integer, col As Integer, Optional allowRange As Double = 0.25) As Boolean

    Dim work = WorkDocument.GetColumn(sheetIndex, col)
    Dim answer = AnswerDocument.GetColumn(answerSheetIndex, col)

    ' When neither side defines the column, both keep the default width and count as equal.
    If work Is Nothing AndAlso answer Is Nothing Then
      Return True
    End If

    Dim colLetter = SpreadsheetDocument.GetColumnLetterFromNumber(col)

    ' A column hidden in the answer must also be hidden in the work; visibility of columns shown
    ' in the answer is not checked here.
    If Not AnswerDocument.IsVisibleColumn(answerSheetIndex, colLetter) Then
      If WorkDocument.IsVisibleColumn(sheetIndex, colLetter) Then
        Return False
      End If
    End If

    ' With a definition on only one side, both widths are read from the worksheet objects. These
    ' number sheets from 1 while sheet indexes here start at 0, hence the +1. An answer width of
    ' 10 then accepts work widths from 9.5 to 10.5.
    If (answer Is Nothing) Xor (work Is Nothing) Then
      Dim workWorksheet = WorkOfficeDocument.Worksheet(sheetIndex + 1)
      Dim workColumn = workWorksheet.Column(col)
      Dim workWidth = workColumn.Width

      Dim answerWorksheet = AnswerOfficeDocument.Worksheet(answerSheetIndex + 1)
      Dim answerColumn = answerWorksheet.Column(col)
      Dim answerWidth = answerColumn.Width

      Return answerWidth - allowRange <= workWidth AndAlso answerWidth + allowRange >= workWidth

    End If


    Return IsSameVal_OpenXmlSimpleType(work.Width, answer.Width, allowRange)

  End Function

End Class
