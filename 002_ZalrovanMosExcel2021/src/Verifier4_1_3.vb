' Grades a table totals row on the target sheet. VerifyInner finds the A3:H24 table in both
' workbooks and compares its totals-row settings with IsSameTableTotalRow. It then checks the
' number format of total cells G24 and H24 against a list of accepted format codes.
' IsSameTableTotalRow pairs columns by name and allows one kind of difference. For the two
' training columns named by the constants, a work totals function of CountNumbers passes even when
' it differs from the answer.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml

Public Class Verifier4_1_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講者"

    '' 前問で引っ張ってくる
    Private Const TargetAddress As String = "A3:H24"

    ''' <summary>
    ''' Names of the two columns whose totals function may differ from the answer, provided the work
    ''' side uses CountNumbers.
    ''' </summary>
    Private Const BasicTraining As String = "基礎研修"
    Private Const AppliedTraining As String = "応用研修"

    ''' <summary>
    ''' Shared list of accepted number format codes, built on first read. Every code keeps 0.00 for
    ''' positive values; the codes differ in trailing padding and in how negatives are shown.
    ''' </summary>
    Private Shared _expectedNumberFormats As List(Of String)
    Private ReadOnly Property ExpectedNumberFormats As List(Of String)
        Get
            If _expectedNumberFormats Is Nothing Then
                _expectedNumberFormats = New List(Of String)

                _expectedNumberFormats.Add("0.00_")
                _expectedNumberFormats.Add("0.00_ ")
                _expectedNumberFormats.Add("0.00_);[Red]\(0.00\)")
                _expectedNumberFormats.Add("0.00_ );[Red]\(0.00\)")
                _expectedNumberFormats.Add("0.00_);\(0.00\)")
                _expectedNumberFormats.Add("0.00;[Red]0.00") '' 数字を赤にしてマイナス表示しない。
                _expectedNumberFormats.Add("0.00_ ;[Red]\-0.00\ ") '' 数字を赤にしてマイナス表示する。
                _expectedNumberFormats.Add("0.00;""△ ""0.00") '' 先行する符号で「△」と入力。
                _expectedNumberFormats.Add("0.00;""▲ ""0.00") '' 先行する符号で「▲」と入力。
            End If

            Return _expectedNumberFormats
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then Return False

        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        '' テーブルの集計行
        If Not IsSameTableTotalRow(workTable, answerTable) Then Return False

        ' Row 24 is the last row of the A3:H24 table, where the totals row sits.
        If Not IsSameCellStyle(workSheetIndex, 24, SpreadsheetDocument.GetColumnNumberFromLetter("G"), answerSheetIndex, ExpectedNumberFormats, False) Then Return False

        If Not IsSameCellStyle(workSheetIndex, 24, SpreadsheetDocument.GetColumnNumberFromLetter("H"), answerSheetIndex, ExpectedNumberFormats, False) Then Return False

        Return True
    End Function

    '' テーブル集計行
    Protected Function IsSameTableTotalRow(workTable As Table, answerTable As Table) As Boolean

        ' A missing work table fails. The answer table and its style info are then read without a
        ' null check, so the answer table must exist at A3:H24.
        If workTable Is Nothing Then Return False

        Dim workTableStyleInfo = workTable.TableStyleInfo
        Dim answerTableStyleInfo = answerTable.TableStyleInfo

        '' 集計行表示
        If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowShown, workTable.TotalsRowShown, Nothing) Then Return False

        '' 集計行表示行数
        If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowCount, workTable.TotalsRowCount, Nothing) Then Return False

        '' 集計行ラベル 集計関数
        For Each aColumn In answerTable.TableColumns.Elements(Of TableColumn)()
            ' Columns are paired by name rather than position. The loop runs over answer columns
            ' only, so extra columns in the work table are never examined.
            Dim wColumn = workTable.TableColumns.Elements(Of TableColumn).FirstOrDefault(Function(c) c.Name.Value.Equals(CStr(aColumn.Name)))

            ' A column missing from the work table fails when the answer gives it a totals
            ' label or function, and is skipped otherwise.
            If wColumn Is Nothing Then
                If aColumn.TotalsRowLabel IsNot Nothing Then Return False
                If aColumn.TotalsRowFunction IsNot Nothing Then Return False
                Continue For
            End If

            ' Labels have no special case and must match exactly.
            If Not IsSameVal_OpenXmlSimpleType(aColumn.TotalsRowLabel, wColumn.TotalsRowLabel, Nothing) Then Return False

            '' 条件によって集計関数が要素ごと消えることがあるため
            If Not IsSameVal_OpenXmlSimpleType(aColumn.TotalsRowFunction, wColumn.TotalsRowFunction, Nothing) Then

                ' For example, a work column that is one of the two training columns and uses
                ' CountNumbers is accepted despite the mismatch. That same column with no totals
                ' function, or with any other function, fails.
                If wColumn.Name.Value.Equals(BasicTraining) OrElse wColumn.Name.Value.Equals(AppliedTraining) Then
                    If wColumn.TotalsRowFunction Is Nothing OrElse wColumn.TotalsRowFunction.Value <> TotalsRowFunctionValues.CountNumbers Then Return False

                Else

                    '' それ以外の項目は完全一致
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Compares the number format at one cell, using the same sheet index for both workbooks. When
    ''' the cell style names differ, only built-in format ID 2 passes; the spreadsheet standard
    ''' defines that ID as 0.00. When the names match, equal format IDs pass. Otherwise the work's
    ''' custom format code must be exactly 0.00.
    ''' </summary>
    Private Function IsSameNumberFormat(sheetIndex As Integer, row As Integer, column As Integer) As Boolean
        Dim workCellStyle = WorkDocument.GetCellStyle(sheetIndex, row, column)
        Dim answerCellStyle = AnswerDocument.GetCellStyle(sheetIndex, row, column)

        If workCellStyle Is Nothing Then Return False

        Dim wStyle = WorkDocument.GetCellFormat(sheetIndex, row, column, False)
        Dim aStyle = AnswerDocument.GetCellFormat(sheetIndex, row, column, False)

        If Not workCellStyle.Name.Value.Equals(answerCellStyle.Name.Value) Then
            '' 標準セルスタイル以外の場合
            '' 標準セルの場合のNumberFormatIDは0だが、次の取得ルールではNothingを返す。
            If wStyle.NumberFormatId Is Nothing OrElse Not wStyle.NumberFormatId.HasValue Then Return False

            If "2".Equals(wStyle.NumberFormatId.InnerText) Then
                Return True
            Else
                Return False
            End If
        Else
            If wStyle.NumberFormatId.Value = aStyle.NumberFormatId.Value Then
                '' スタイル互換
                Return True
            Else
                Dim wNF = WorkDocument.GetNumberingFormat(wStyle)

                If wNF Is Nothing Then Return False

                If wNF.FormatCode.Value.Equals("0.00") Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If
    End Function

End Class
