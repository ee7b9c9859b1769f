' Compares the totals-row setup of the table covering A3:G39 on the target sheet between the work
' and answer files. IsSameTableTotalRow first requires the table-level totals-row flags to agree.
' It then matches each answer column to the work column with the same name and compares their
' totals label and totals function.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_4_3
    Inherits AbstractSpreadsheetVerifier
    ''' <summary>
    ''' シート名「2月売上記録」
    ''' </summary>
    Private Const TargetSheetName As String = "2月売上記録"

    Private Const TargetAddress As String = "A3:G39"

    ''' <summary>
    ''' スプレッドシート・サーバーサイド検証
    ''' </summary>
    ''' <returns>検証結果 true:OK、false:NG</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim sheetIndexAnswer As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False
        'ワークブックからテーブルを取得する
        Dim workTable = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        Dim answerTable = AnswerDocument.GetTables(sheetIndexAnswer).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        ' A work table missing at this range fails inside the comparison.
        If IsSameTableTotalRow(workTable, answerTable) = False Then Return False
        Return True
    End Function

    Protected Function IsSameTableTotalRow(ByVal workTable As Table, ByVal answerTable As Table) As Boolean
        If workTable Is Nothing Then Return False
        Dim workTableStyleInfo = workTable.TableStyleInfo
        Dim answerTableStyleInfo = answerTable.TableStyleInfo
        '集計行テーブルが表示されているか確認する
        If IsSameVal_OpenXmlSimpleType(Of BooleanValue)(answerTable.TotalsRowShown, workTable.TotalsRowShown, Nothing) = False Then Return False
        '集計行テーブルの数を確認する
        If IsSameVal_OpenXmlSimpleType(Of UInt32Value)(answerTable.TotalsRowCount, workTable.TotalsRowCount, Nothing) = False Then Return False
        ' Only answer columns drive the loop, so extra columns in the work table are never
        ' checked.
        For Each answerTableColumn In answerTable.TableColumns.Elements(Of TableColumn)()
            ' Columns are matched by name rather than position, so a reordered table still
            ' compares column for column.
            Dim workTableColumn As TableColumn = workTable.TableColumns.Elements(Of TableColumn)() _
                                                    .FirstOrDefault(Function(c) c.Name.Value.Equals(CStr(answerTableColumn.Name)))
            ' An answer column absent from the work table passes only when the answer gives it
            ' neither a totals label nor a totals function.
            If workTableColumn Is Nothing Then
                If answerTableColumn.TotalsRowLabel IsNot Nothing Then Return False
                If answerTableColumn.TotalsRowFunction IsNot Nothing Then Return False
                Continue For
            End If

            '集計行ラベルを確認する
            If IsSameVal_OpenXmlSimpleType(Of StringValue)(answerTableColumn.TotalsRowLabel, workTableColumn.TotalsRowLabel, Nothing) = False Then Return False
            '集計行テーブル列の集計関数を確認する
            If IsSameVal_OpenXmlSimpleType(Of EnumValue(Of TotalsRowFunctionValues))(answerTableColumn.TotalsRowFunction, workTableColumn.TotalsRowFunction, Nothing) = False Then Return False

        Next

        Return True
    End Function
End Class
