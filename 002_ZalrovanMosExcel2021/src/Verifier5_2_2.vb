' Checks L2:L44 on the target sheet, 43 cells, against the expected number format and checks that
' each cell's text matches the answer. L1 and L45 are then compared with the plain style
' comparison, so a format spread into the cells above or below the range is caught.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_2_2
    Inherits AbstractSpreadsheetVerifier

#Region " Const "
    Private Const TargetSheetName As String = "売りマンション一覧"
#End Region

#Region " Private change Variables "
    Private Shared _expectedNumberFormats As List(Of String)
#End Region
#Region " Private change Property "
    Private ReadOnly Property ExpectedNumberFormats() As List(Of String)
        Get
            If _expectedNumberFormats Is Nothing Then
                _expectedNumberFormats = New List(Of String)
                ' The only accepted format; it shows negatives with a triangle prefix instead of a
                ' minus sign.
                _expectedNumberFormats.Add("#,##0;""△ ""#,##0")
            End If

            Return _expectedNumberFormats
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim SheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If SheetIndex < 0 Then Return False
        If SheetIndex = -1 OrElse AnswerSheetIndex = -1 Then Return False

        '2-L2:L44のセルの表示形式が「#,##0;"△ "#,##0」に設定されている事
        Dim columnLNo = SpreadsheetDocument.GetColumnNumberFromLetter("L")
        ' Format and text are both checked per row, and the first failing row ends the check.
        For i As Integer = 2 To 44
            If Not IsSameCellStyle(SheetIndex, i, columnLNo, AnswerSheetIndex, ExpectedNumberFormats, False) Then Return False
            ' The text comparison makes changed values fail even when the format is right.
            If Not IsSameString(SheetIndex, AnswerSheetIndex, i, columnLNo, SheetIndexType.Work) Then Return False
        Next

        '解答にないものは確認しない
        '1-L1が未設定
        If Not IsSameCellStyle(SheetIndex, 1, SpreadsheetDocument.GetColumnNumberFromLetter("L"), AnswerSheetIndex) Then Return False

        '1-L45が未設定
        If Not IsSameCellStyle(SheetIndex, 45, SpreadsheetDocument.GetColumnNumberFromLetter("L"), AnswerSheetIndex) Then Return False

        Return True
    End Function

End Class
