' Checks whether a worksheet's table on the 予約 sheet matches the answer workbook's table. The two
' Verify overrides locate a table by its exact range in both workbooks, then chain comparisons and
' stop at the first mismatch. The comparisons cover the last-column flag, the style, the totals
' row, the header count and the AutoFilter settings. The shared column-name list narrows the
' AutoFilter comparison to four named columns. Table columns are paired by header name rather than
' by position, so the two workbooks may order their columns differently.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_1_1
    Inherits AbstractSpreadsheetVerifier
    ''' <summary>
    ''' Backing field for CheckColumnNameList; it is shared by all instances and stays Nothing until
    ''' the property is first read.
    ''' </summary>
    Private Shared _checkColumnNameList As List(Of String)

    ''' <summary>
    ''' Header names whose filter settings VerifyRealInner compares. Other columns' filters are
    ''' ignored there.
    ''' </summary>
    Private Shared ReadOnly Property CheckColumnNameList As List(Of String)
        Get
            ' Builds the list once on first access. Later reads return the same instance, with its
            ' four names in fixed order.
            If _checkColumnNameList Is Nothing Then
                _checkColumnNameList = New List(Of String)
                _checkColumnNameList.Add("日付")
                _checkColumnNameList.Add("曜日")
                _checkColumnNameList.Add("プラン")
                _checkColumnNameList.Add("人数")
            End If
            Return _checkColumnNameList
        End Get
    End Property

    ''' <summary>
    ''' The sheet name, both table ranges and the A1:D46 AutoFilter range must match the workbook
    ''' text exactly, because every lookup uses ordinal Equals.
    ''' </summary>
    Const TargetSheetName As String = "予約"
    Const PracticeTargetAddress As String = "A1:D47"
    Const RealTargetAddress As String = "A1:F47"

    Private Shared _checkReferenceList As List(Of String)

    Protected Overrides Function VerifyInner() As Boolean
        ' A negative index means the sheet is absent from the work document, which fails at once.
        ' The answer index is not tested.
        Dim sheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False

        'テーブルチェック
        Dim workTable = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(PracticeTargetAddress))
        ' The table is selected by its exact reference. A work table covering A1:D48, for example,
        ' is not found and the check fails.
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(PracticeTargetAddress))
        If workTable Is Nothing Then Return False
        ' The ShowLastColumn flag is compared before the base style check, so a mismatch here ends
        ' the check early.
        If Not IsSameVal_OpenXmlSimpleType(workTable.TableStyleInfo.ShowLastColumn, answerTable.TableStyleInfo.ShowLastColumn) Then Return False
        If Not IsSameTableStyle(workTable, answerTable) Then Return False
        ' Passing Nothing to the base AutoFilter comparison hands the column selection to that
        ' method.
        If Not IsSameTableAutoFilter(workTable, answerTable, Nothing) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Accepts either table range in the work document. The A1:F47 table gets the base style check.
    ''' The fallback A1:D47 table gets IsSameTableStyle_Real. Both branches compare filters only on
    ''' CheckColumnNameList.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim sheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False

        'テーブルチェック
        'ワークシートで本試験の範囲を選択していた場合、解答データと比較する
        Dim workTable = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(RealTargetAddress))
        ' The answer table is always looked up at A1:F47 and is reused as the comparison target by
        ' both branches below.
        Dim answerTable = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(RealTargetAddress))
        If workTable IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(workTable.TableStyleInfo.ShowLastColumn, answerTable.TableStyleInfo.ShowLastColumn) Then Return False
            If Not IsSameTableStyle(workTable, answerTable) Then Return False
            If Not IsSameTableAutoFilter_Real(workTable, answerTable, CheckColumnNameList) Then Return False
        Else
            '上記で取れないときは、模擬試験オブジェクトを取得する
            'ワークシートで模擬試験の範囲を選択していた場合、解答データと比較する
            workTable = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(PracticeTargetAddress))
            If workTable Is Nothing Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workTable.TableStyleInfo.ShowLastColumn, answerTable.TableStyleInfo.ShowLastColumn) Then Return False
            If Not IsSameTableStyle_Real(workTable, answerTable) Then Return False
            If Not IsSameTableAutoFilter_Real(workTable, answerTable, CheckColumnNameList) Then Return False
        End If

        Return True
    End Function

    '3.1-4
    '3.1-5
    '        書式設定テーブル 
    Private Function IsSameTableStyle_Real(workTable As Table, answerTable As Table) As Boolean
        ' Compares each style flag, the totals row and the header count. Totals-row label and
        ' function are compared per column, paired by name.
        If workTable Is Nothing Then Return False
        Dim workTableStyleInfo = workTable.TableStyleInfo
        Dim answerTableStyleInfo = answerTable.TableStyleInfo
        ' When neither table has style info, the whole comparison passes, including the totals and
        ' header checks below.
        If workTableStyleInfo Is Nothing AndAlso answerTableStyleInfo Is Nothing Then Return True

        If Not IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.Name,
                                           workTableStyleInfo.Name) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.ShowColumnStripes,
                                           workTableStyleInfo.ShowColumnStripes) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.ShowFirstColumn,
                                           workTableStyleInfo.ShowFirstColumn) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.ShowLastColumn,
                                           workTableStyleInfo.ShowLastColumn) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.ShowRowStripes,
                                           workTableStyleInfo.ShowRowStripes) Then Return False

        If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowShown, workTable.TotalsRowShown) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowCount, workTable.TotalsRowCount) Then Return False
        ' Walks the answer's columns, so extra columns that exist only in the work table are never
        ' examined.
        For Each answerTC As TableColumn In answerTable.TableColumns.Elements(Of TableColumn)
            Dim workTC = workTable.TableColumns.Elements(Of TableColumn).FirstOrDefault(Function(c) c.Name.Value.Equals(answerTC.Name))
            ' A missing work column fails only when the answer column carries a totals label.
            ' Without one, the column is skipped.
            If workTC Is Nothing AndAlso answerTC.TotalsRowLabel IsNot Nothing Then Return False
            ' Given the preceding return, this comparison runs only when a work column of the same
            ' name was found.
            If workTC IsNot Nothing OrElse answerTC.TotalsRowLabel IsNot Nothing Then
                If Not IsSameVal_OpenXmlSimpleType(answerTC.TotalsRowLabel,
                                           workTC.TotalsRowLabel) Then Return False
            End If

            ' Same rule as for the label: a missing work column fails only if the answer column
            ' defines a totals function.
            If workTC Is Nothing AndAlso answerTC.TotalsRowFunction IsNot Nothing Then Return False
            If workTC IsNot Nothing OrElse answerTC.TotalsRowFunction IsNot Nothing Then
                If Not IsSameVal_OpenXmlSimpleType(answerTC.TotalsRowFunction,
                                           workTC.TotalsRowFunction) Then Return False
            End If
        Next

        ' Header row count is compared last, after all per-column totals checks have passed.
        If Not IsSameVal_OpenXmlSimpleType(answerTable.HeaderRowCount,
                                           workTable.HeaderRowCount) Then Return False

        Return True
    End Function

    '       オートフィルター　　
    Private Function IsSameTableAutoFilter_Real(workTable As Table, answerTable As Table, Optional checkColumnNames As List(Of String) = Nothing) As Boolean
        ' AutoFilters must both be present or both absent. When both are absent, the column and
        ' filter checks are skipped entirely.
        If workTable Is Nothing Then Return False
        Dim workAutoFilter = workTable.AutoFilter
        Dim answerAutoFilter = answerTable.AutoFilter

        If workAutoFilter Is Nothing AndAlso answerAutoFilter Is Nothing Then Return True
        If workAutoFilter Is Nothing AndAlso answerAutoFilter IsNot Nothing Then Return False
        If workAutoFilter IsNot Nothing AndAlso answerAutoFilter Is Nothing Then Return False

        ' A reference mismatch is tolerated only when the work filter covers A1:D46. For example,
        ' work A1:D46 against answer A1:F47 passes, while work A1:E47 fails.
        If Not IsSameVal_OpenXmlSimpleType(workAutoFilter.Reference,
                                           answerAutoFilter.Reference) Then
            If Not workAutoFilter.Reference.Value.Equals("A1:D46") Then Return False
        End If

        Dim wTCs = workTable.TableColumns.Elements(Of TableColumn)
        Dim aTCs = answerTable.TableColumns.Elements(Of TableColumn)

        ' Without a name list, both tables must have the same column count and every work column
        ' name must appear in the answer. With a list, each listed name must exist in both tables.
        If checkColumnNames Is Nothing Then
            '列数チェック
            If wTCs.Count <> aTCs.Count Then Return False
            '列名チェック
            For Each wTC In wTCs
                If aTCs.FirstOrDefault(Function(c) c.Name.Value.Equals(wTC.Name.Value)) Is Nothing Then Return False
            Next
        Else
            'チェック対象とする列名の検査
            For Each columnName In checkColumnNames
                If wTCs.FirstOrDefault(Function(c) c.Name.Value.Equals(columnName)) Is Nothing Then Return False
                If aTCs.FirstOrDefault(Function(c) c.Name.Value.Equals(columnName)) Is Nothing Then Return False
            Next
        End If

        ' Defaults the names to check to every work column, in work-table order.
        If checkColumnNames Is Nothing Then
            'すべての列名を対象にする
            checkColumnNames = wTCs.Select(Function(c) c.Name.Value).ToList()
        End If

        Dim workFilterColumns = workAutoFilter.Elements(Of FilterColumn)()
        Dim answerFilterColumns = answerAutoFilter.Elements(Of FilterColumn)()

        'フィルター条件の検査
        For Each columnName In checkColumnNames
            '作業用シートのColumnIdとAnswerDocのColumnIdが異なる可能性があるため
            'テーブルの列名から列Index番号を取得

            Dim workTC = workTable.TableColumns.Elements(Of TableColumn)().FirstOrDefault(Function(c) c.Name.Value.Equals(columnName))
            Dim answerTC = answerTable.TableColumns.Elements(Of TableColumn)().FirstOrDefault(Function(c) c.Name.Value.Equals(columnName))

            ' ColumnId is the column's zero-based position in its own table. If 人数 sits at index 3
            ' in the work table and index 5 in the answer, FilterColumn 3 is compared with
            ' FilterColumn 5.
            Dim workFilterColumn = workFilterColumns.FirstOrDefault(Function(fc) fc.ColumnId.Value = wTCs.IndexOf(workTC))
            Dim answerFilterColumn = answerFilterColumns.FirstOrDefault(Function(fc) fc.ColumnId.Value = aTCs.IndexOf(answerTC))

            ' A column filtered in neither table passes. Otherwise a filter must exist on both
            ' sides.
            If workFilterColumn Is Nothing AndAlso answerFilterColumn Is Nothing Then
            Else
                If workFilterColumn Is Nothing AndAlso answerFilterColumn IsNot Nothing Then Return False
                If workFilterColumn IsNot Nothing AndAlso answerFilterColumn Is Nothing Then Return False
                ' The button visibility flags must agree before any filter criteria are compared.
                If Not IsSameVal_OpenXmlSimpleType(workFilterColumn.HiddenButton,
                                                   answerFilterColumn.HiddenButton) Then Return False
                If Not IsSameVal_OpenXmlSimpleType(workFilterColumn.ShowButton,
                                                   answerFilterColumn.ShowButton) Then Return False

                If IsExistEither(workFilterColumn.Filters, answerFilterColumn.Filters) Then Return False
                If answerFilterColumn.Filters IsNot Nothing Then
                    Dim workFilters = workFilterColumn.Filters.Elements(Of Filter)()
                    Dim answerFilters = answerFilterColumn.Filters.Elements(Of Filter)()
                    ' Value filters are paired by position, so the same values in a different
                    ' order fail.
                    If workFilters.Count <> answerFilters.Count Then Return False
                    For i = 0 To workFilters.Count - 1
                        If Not IsSameVal_OpenXmlSimpleType(workFilters(i).Val,
                                                            answerFilters(i).Val) Then Return False
                    Next
                End If

                ' Custom filters are also compared in order: each pair must share both operator
                ' and value.
                If IsExistEither(workFilterColumn.CustomFilters, answerFilterColumn.CustomFilters) Then Return False

                If answerFilterColumn.CustomFilters IsNot Nothing Then
                    Dim workCustomFilters = workFilterColumn.CustomFilters.Elements(Of CustomFilter)()
                    Dim answerCustomFilters = answerFilterColumn.CustomFilters.Elements(Of CustomFilter)()
                    If workCustomFilters.Count <> answerCustomFilters.Count Then Return False
                    For i = 0 To workCustomFilters.Count - 1
                        If Not IsSameVal_OpenXmlSimpleType(workCustomFilters(i).Operator,
                                                           answerCustomFilters(i).Operator) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(workCustomFilters(i).Val,
                                                           answerCustomFilters(i).Val) Then Return False
                    Next
                End If

                ' Top-10 filters must agree on both FilterValue and Val.
                If IsExistEither(workFilterColumn.Top10, answerFilterColumn.Top10) Then Return False

                If answerFilterColumn.Top10 IsNot Nothing Then
                    If Not IsSameVal_OpenXmlSimpleType(workFilterColumn.Top10.FilterValue,
                                                      answerFilterColumn.Top10.FilterValue) Then Return False
                    If Not IsSameVal_OpenXmlSimpleType(workFilterColumn.Top10.Val,
                                                       answerFilterColumn.Top10.Val) Then Return False
                End If
            End If
        Next
        ' Reached only when every checked column's filter settings agree.
        Return True
    End Function

End Class
