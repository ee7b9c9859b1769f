' Checks task 1-1-3 by comparing the 顧客リスト sheet of the submitted workbook with the answer
' workbook, stopping at the first mismatch. VerifyInner checks the first table's autofilter first,
' then the cell text in A2:H10, then A2:H426 through IsSameStringWithoutHidden. The autofilter
' comparison pairs table columns by header name rather than by position. A table whose columns sit
' in a different order therefore still passes when each named column carries the same filter.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 問題 1-1-3 の検証クラス
''' </summary>
Public Class Verifier1_1_3
  Inherits AbstractSpreadsheetVerifier

  Private Const TargetSheetName As String = "顧客リスト"

  Protected Overrides Function VerifyInner() As Boolean

    Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
    Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

    ' Only the work index is checked, so the answer workbook is expected to contain this sheet.
    If workSheetIndex < 0 Then
      Return False
    End If

    ' Only the first table on each sheet takes part; a sheet without a table gives Nothing here.
    Dim tableWork = WorkDocument.GetTables(workSheetIndex).FirstOrDefault
    Dim tableAnsw = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault

    If Not IsSameTableAutoFilterwithRandomOrder(tableWork, tableAnsw) Then
      Return False
    End If
    If Not IsSameString(workSheetIndex, answerSheetIndex, 2, "A", 10, "H") Then
      Return False
    End If
    If Not IsSameStringWithoutHidden(workSheetIndex, answerSheetIndex, 2, "A", 426, "H") Then
      Return False
    End If

    Return True

  End Function

  ''' <summary>
  ''' テーブルオートフィルター内の判定(列順をランダムに変えて保存された検証)
  ''' </summary>
  ''' <param name="workTable">検証するテーブル</param>
  ''' <param name="answerTable">模範のテーブル</param>
  ''' <param name="checkColumnNames">チェックするカラム名</param>
  ''' <returns></returns>
  Protected Function IsSameTableAutoFilterwithRandomOrder(workTable As Table, answerTable As Table, Optional checkColumnNames As List(Of String) = Nothing) As Boolean

    ' A missing work table fails the check. answerTable is dereferenced without a check, so the
    ' answer sheet must hold a table.
    If workTable Is Nothing Then
      Return False
    End If

    Dim autofilterWork = workTable.AutoFilter
    Dim autofilterAnswer = answerTable.AutoFilter

    ' Two tables without autofilters count as a match, and an autofilter on only one side fails.
    If autofilterWork Is Nothing AndAlso autofilterAnswer Is Nothing Then
      Return True
    ElseIf autofilterWork Is Nothing AndAlso autofilterAnswer IsNot Nothing Then
      Return False
    ElseIf autofilterWork IsNot Nothing AndAlso autofilterAnswer Is Nothing Then
      Return False
    End If

    '型変換
    Dim tColumnsWork = workTable.TableColumns.Elements(Of TableColumn)()
    Dim tColumnsAnsw = answerTable.TableColumns.Elements(Of TableColumn)()

    ' With no name list, both tables must have the same column count and every work header must
    ' also appear in the answer, in any order.
    If checkColumnNames Is Nothing Then

      '列数が異なればFalse
      If tColumnsWork.Count <> tColumnsAnsw.Count Then
        Return False
      End If

      '列名の存在チェック（列順を問わない)
      For Each columnWork In tColumnsWork
        If tColumnsAnsw.FirstOrDefault(Function(c) c.Name.Value.Equals(columnWork.Name.Value)) Is Nothing Then
          Return False
        End If
      Next

    Else

      '列名の存在チェック（列順を問わない)
      For Each columnName In checkColumnNames
        ' With a name list, each listed header must exist in both tables, and any other columns
        ' are ignored.
        If tColumnsWork.FirstOrDefault(Function(c) c.Name.Value.Equals(columnName)) Is Nothing Then
          Return False
        End If
        If tColumnsAnsw.FirstOrDefault(Function(c) c.Name.Value.Equals(columnName)) Is Nothing Then
          Return False
        End If
      Next

    End If

    If checkColumnNames Is Nothing Then
      ' The default list is every work header in work-table order, so all columns get their
      ' filters compared.
      checkColumnNames = tColumnsWork.Select(Function(c) c.Name.Value).ToList
    End If

    Dim fcWorks = autofilterWork.Elements(Of FilterColumn)()
    Dim fcAnsws = autofilterAnswer.Elements(Of FilterColumn)()

    For Each columnName In checkColumnNames

      Dim colw = tColumnsWork.FirstOrDefault(Function(c) c.Name.Value.Equals(columnName))
      Dim cola = tColumnsAnsw.FirstOrDefault(Function(c) c.Name.Value.Equals(columnName))

      '対象のオートフィルタをワーク/アンサー双方から取得
      Dim fcw = fcWorks.FirstOrDefault(Function(fc) fc.ColumnId.Value = tColumnsWork.IndexOf(colw))
      Dim fca = fcAnsws.FirstOrDefault(Function(fc) fc.ColumnId.Value = tColumnsAnsw.IndexOf(cola))

      '存在しない場合はチェックしない
      If fcw Is Nothing AndAlso fca Is Nothing Then
        Continue For
      ElseIf fcw Is Nothing AndAlso fca IsNot Nothing Then
        Return False
      ElseIf fcw IsNot Nothing AndAlso fca Is Nothing Then
        Return False
      End If

      '表のボタンを表示していない/表示しているオートフィルタ属性
      If Not IsSameVal_OpenXmlSimpleType(fcw.HiddenButton, fca.HiddenButton) Then
        Return False
      End If

      'オートフィルタボタンを表示していない/表示しているオートフィルタ属性
      If Not IsSameVal_OpenXmlSimpleType(fcw.ShowButton, fca.ShowButton) Then
        Return False
      End If

      ' The next block reads the work side's Filters whenever the answer has them, so it relies on
      ' this helper to reject a one-sided Filters element.
      If IsExistEither(Of Filters)(fcw.Filters, fca.Filters) Then
        Return False
      End If

      If fca.Filters IsNot Nothing Then
        ' Value filters are compared pairwise in document order, so the same values listed in
        ' another order fail.
        Dim filtersWork = fcw.Filters.Elements(Of Filter)()
        Dim filtersAnsw = fca.Filters.Elements(Of Filter)()

        If filtersWork.Count() <> filtersAnsw.Count() Then
          Return False
        End If

        For i As Integer = 0 To filtersWork.Count - 1
          If Not IsSameVal_OpenXmlSimpleType(filtersWork(i).Val, filtersAnsw(i).Val) Then
            Return False
          End If
        Next

      End If

      If IsExistEither(Of CustomFilters)(fcw.CustomFilters, fca.CustomFilters) Then
        Return False
      End If

      If fca.CustomFilters IsNot Nothing Then
        ' An And flag present on only one side fails, two flags must be equal, and two absent
        ' flags are accepted.
        If (fcw.CustomFilters.And Is Nothing) Xor (fca.CustomFilters.And Is Nothing) Then
          Return False
        ElseIf (fcw.CustomFilters.And IsNot Nothing) AndAlso fca.CustomFilters.And IsNot Nothing Then
          If Not IsSameVal_OpenXmlSimpleType(fcw.CustomFilters.And, fca.CustomFilters.And) Then
            Return False
          End If
        End If

        Dim customfiltersWork = fcw.CustomFilters.Elements(Of CustomFilter)()
        Dim customfiltersAnsw = fca.CustomFilters.Elements(Of CustomFilter)()

        If customfiltersWork.Count() <> customfiltersAnsw.Count() Then
          Return False
        End If

        ' Custom filters are matched regardless of order: each work entry needs some answer entry
        ' with equal Operator and Val, and the counts were already found equal.
        For i As Integer = 0 To customfiltersWork.Count - 1
          Dim bFound = False
          For j As Integer = 0 To customfiltersAnsw.Count - 1
            If IsSameVal_OpenXmlSimpleType(customfiltersWork(i).Operator, customfiltersAnsw(j).Operator) Then
              If IsSameVal_OpenXmlSimpleType(customfiltersWork(i).Val, customfiltersAnsw(j).Val) Then
                bFound = True
                Exit For
              End If
            End If
          Next
          If Not bFound Then
            Return False
          End If
        Next
      End If

    Next

    Return True
  End Function


End Class
