' Checks the total row of the table covering A4:G87 on the 営業記録（7月） sheet. VerifyInner fails if
' the work sheet is missing, then picks the table with exactly that reference in each workbook and
' passes both to IsSameTableTotalRow. That method first compares whether a total row is shown and
' its count. It then matches columns by name and compares each column's total-row label and
' function, allowing one alternative function on two named columns.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_7_1
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName = "営業記録（7月）"
    Const TargetAddress = "A4:G87"

    Const AgeColumnName = "年齢"
    Const CategoryColumnName = "区分"

    Protected Overrides Function VerifyInner() As Boolean
        'Workbookを取得する
        Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            'シート自体が存在しなければ評価に失敗
            Return False
        End If

        ' A work table whose reference differs from A4:G87 is not found here and fails in
        ' IsSameTableTotalRow.
        Dim workTable = WorkDocument.GetTables(workSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        '集計列の確認
        If Not IsSameTableTotalRow(workTable, answerTable) Then
            Return False
        End If
        Return True
    End Function

    '''テーブルの集計行
    Protected Function IsSameTableTotalRow(workTable As Table, answerTable As Table) As Boolean
        If workTable Is Nothing Then
            Return False
        End If

        'スタイル情報
        Dim workTableStyleInfo = workTable.TableStyleInfo
        Dim answerTableStyleInfo = answerTable.TableStyleInfo

        ' The answer value goes first in every IsSameVal_OpenXmlSimpleType call here. These
        ' table-level flags must match before any column is looked at.
        If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowShown, workTable.TotalsRowShown, Nothing) Then
            Return False
        ElseIf Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowCount, workTable.TotalsRowCount, Nothing) Then
            Return False
        End If

        '集計行のチェック
        For Each answerTableColumn In answerTable.TableColumns.Elements(Of TableColumn)()
            ' Columns are matched by name with case-sensitive equality, so a renamed column is
            ' treated as missing.
            Dim workTableColumn = workTable.TableColumns.Elements(Of TableColumn)().FirstOrDefault(Function(c) c.Name.Value.Equals(CStr(answerTableColumn.Name)))
            ' A missing work column fails only when the answer column has a total label or
            ' function; otherwise it is skipped.
            If workTableColumn Is Nothing AndAlso Not answerTableColumn.TotalsRowLabel Is Nothing Then
                '列名が異なる。
                Return False
            ElseIf workTableColumn Is Nothing AndAlso Not answerTableColumn.TotalsRowFunction Is Nothing Then
                '列名が異なる。
                Return False
            ElseIf workTableColumn Is Nothing Then
                Continue For
            End If

            '集計行のチェック
            If Not IsSameVal_OpenXmlSimpleType(answerTableColumn.TotalsRowLabel, workTableColumn.TotalsRowLabel, Nothing) Then
                '集計行のラベルが異なる。
                Return False
            ElseIf Not IsSameVal_OpenXmlSimpleType(answerTableColumn.TotalsRowFunction, workTableColumn.TotalsRowFunction, Nothing) Then
                ' A function mismatch is forgiven only on the 年齢 and 区分 columns, and only when the
                ' work column uses CountNumbers. For example, a work 年齢 column using CountNumbers
                ' passes whatever the answer uses, while Sum fails.
                If workTableColumn.Name.Value.Equals(AgeColumnName) OrElse workTableColumn.Name.Value.Equals(CategoryColumnName) Then
                    If workTableColumn.TotalsRowFunction Is Nothing OrElse Not workTableColumn.TotalsRowFunction.Value = DocumentFormat.OpenXml.Spreadsheet.TotalsRowFunctionValues.CountNumbers Then
                        '集計方法が異なる。
                        Return False
                    End If
                Else
                    '集計方法が異なる。
                    Return False
                End If

            End If
        Next

        Return True
    End Function

End Class
