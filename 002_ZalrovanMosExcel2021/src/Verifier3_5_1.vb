' Compares one sheet of the worked workbook with the answer workbook cell by cell, using the sheet
' named by TargetSheetName. VerifyInner finds that sheet by name in both files. It then walks two
' lists of columns that are built on first use. Columns C to F are compared on rows 2 to 4 for
' text, wrap text and alignment. Columns A, B and G are compared on row 3 only. The first mismatch
' returns False, so True means every listed cell matched on all three checks.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 書式設定に関するタスクの検定
''' </summary>
Public Class Verifier3_5_1
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' シート名
    ''' </summary>
    Private Const TargetSheetName As String = "クーポンコード発行用"

    ''' <summary>
    ''' 横位置（右詰め、中央揃え）の検証列リスト
    ''' </summary>
    Private Shared _checkColumnList As List(Of String)

    ''' <summary>
    ''' 横位置（右詰め、中央揃え）の非検証列リスト
    ''' </summary>
    Private Shared _ngCheckColumnList As List(Of String)

    ''' <summary>
    ''' Built on first access and then shared by every instance, because the backing field is
    ''' Shared. The list itself is returned, so anything a caller adds to it changes what every
    ''' later verification checks.
    ''' </summary>
    Private Shared ReadOnly Property CheckColumnList As List(Of String)
        Get
            If _checkColumnList Is Nothing Then
                _checkColumnList = New List(Of String)()
                _checkColumnList.Add("C")
                _checkColumnList.Add("D")
                _checkColumnList.Add("E")
                _checkColumnList.Add("F")
            End If

            Return _checkColumnList
        End Get
    End Property

    ''' <summary>
    ''' Uses the same lazy pattern as CheckColumnList. These columns lie outside C to F and are
    ''' compared on row 3 only.
    ''' </summary>
    Private Shared ReadOnly Property NgCheckColumnList As List(Of String)
        Get
            If _ngCheckColumnList Is Nothing Then
                _ngCheckColumnList = New List(Of String)()
                _ngCheckColumnList.Add("A")
                _ngCheckColumnList.Add("B")
                _ngCheckColumnList.Add("G")
            End If

            Return _ngCheckColumnList
        End Get
    End Property

    ''' <summary>
    ''' 3-5-1の検証処理を行う。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean
        '操作対象シート
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A negative index means the sheet was not found in the work file, so the task fails
        ' before any cell is compared.
        If workSheetIndex < 0 Then
            Return False
        End If

        '指定シート判定
        'NOTE: 検証項目に記載はないが、横位置の設定のみ操作指示のため実施する。
        For Each columName In CheckColumnList
            ' For each column the rows are compared in three passes: text first, then wrap text,
            ' then alignment. For column C the order is C2, C3 and C4 text, then C2 to C4 wrap,
            ' then C2 to C4 alignment.
            If Not IsSameString(workSheetIndex, answerSheetIndex, 2, columName, SheetIndexType.Index) Then
                Return False
            End If

            If Not IsSameString(workSheetIndex, answerSheetIndex, 3, columName, SheetIndexType.Index) Then
                Return False
            End If

            If Not IsSameString(workSheetIndex, answerSheetIndex, 4, columName, SheetIndexType.Index) Then
                Return False
            End If

            If Not IsSameCellWrapText(workSheetIndex, 2, columName, answerSheetIndex) Then
                Return False
            End If

            If Not IsSameCellWrapText(workSheetIndex, 3, columName, answerSheetIndex) Then
                Return False
            End If

            If Not IsSameCellWrapText(workSheetIndex, 4, columName, answerSheetIndex) Then
                Return False
            End If

            If Not IsSameCellAlignment(workSheetIndex, 2, columName, answerSheetIndex) Then
                Return False
            End If

            If Not IsSameCellAlignment(workSheetIndex, 3, columName, answerSheetIndex) Then
                Return False
            End If

            If Not IsSameCellAlignment(workSheetIndex, 4, columName, answerSheetIndex) Then
                Return False
            End If
        Next

        ' Columns A, B and G get the same three checks, but only on row 3 (A3, B3 and G3).
        For Each columName In NgCheckColumnList
            If Not IsSameString(workSheetIndex, answerSheetIndex, 3, columName, SheetIndexType.Index) Then
                Return False
            End If

            If Not IsSameCellWrapText(workSheetIndex, 3, columName, answerSheetIndex) Then
                Return False
            End If

            If Not IsSameCellAlignment(workSheetIndex, 3, columName, answerSheetIndex) Then
                Return False
            End If
        Next

        ' Reached only when all 12 cells of C2:F4 and the three row-3 cells A3, B3 and G3 passed
        ' text, wrap and alignment.
        Return True

    End Function

End Class
