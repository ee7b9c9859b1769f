' Checks that the worked "予約" sheet has a table spanning exactly A1:F47, that its column count and
' column names match the answer workbook's table at the same reference, and that columns C and D
' have the same width as in the answer. The checks run in order and return False at the first
' mismatch, so a later check runs only when every earlier one has passed.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core
''' <summary>
''' 問題3-1-2を検証するクラス
''' 校正
''' </summary>
Public Class Verifier3_1_2
    Inherits AbstractSpreadsheetVerifier
    'No1260824

    Private Const TargetSheetName As String = "予約" 'シート名
    ''' <summary>
    ''' Compared with Table.Reference by exact string equality, so a table at "A1:F48" does not
    ''' match.
    ''' </summary>
    Private Const TargetAddress As String = "A1:F47" '範囲

    Protected Overrides Function VerifyInner() As Boolean
        '「予約」シートのテーブルが「A1:F47」にコピーされていること
        '「C列」と「D列」の幅が一致すること(0.25)

        '処理前準備
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A negative index means the sheet name was not found in the worked file; only the worked
        ' index is tested here.
        If workSheetIndex < 0 Then
            Return False
        End If

        'テーブル比較
        Dim workTables As List(Of Table) = WorkDocument.GetTables(workSheetIndex)

        ' FirstOrDefault takes the first table whose reference equals TargetAddress and yields
        ' Nothing when none does.
        Dim workTable As Table = workTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        Dim answerTables As List(Of Table) = AnswerDocument.GetTables(answerSheetIndex)

        Dim answerTable As Table = answerTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        'テーブルの存在
        If workTable Is Nothing Then
            Return False
        End If

        '列数、各列名
        If Not IsSameVal_OpenXmlSimpleType(workTable.TableColumns.Count, answerTable.TableColumns.Count, Nothing) Then
            Return False
        End If

        Dim workTableColumns = workTable.TableColumns.Elements(Of TableColumn)()
        Dim answerTableColumns = answerTable.TableColumns.Elements(Of TableColumn)()

        ' Columns are compared by position, so the i-th column name must equal the answer's i-th
        ' name; the counts were already matched above.
        For i = 0 To workTableColumns.Count - 1
            Dim workTableColumn = workTableColumns.ElementAtOrDefault(i)
            Dim answerTableColumn = answerTableColumns.ElementAtOrDefault(i)

            If Not IsSameVal_OpenXmlSimpleType(workTableColumn.Name, answerTableColumn.Name, Nothing) Then
                Return False
            End If
        Next

        '列幅のチェック
        If Not IsSameColumnWidth(workSheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("C"), 0.25) Then
            Return False
        End If
        If Not IsSameColumnWidth(workSheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("D"), 0.25) Then
            Return False
        End If

        Return True

    End Function

End Class
