' Checks the calculated column of the sales table on the target sheet, accepting either
' structured-reference or plain A1 product formulas. CommonVerify finds the table by its exact
' range in both workbooks and then walks the table columns by position. In real-data mode it looks
' for the range that is one row longer, and for the work file it falls back to the shorter range.
' A column the answer leaves uncalculated must also be uncalculated in the work file. Any other
' work column passes if its calculated formula is one of the two accepted structured forms, or if
' every cell in rows 4 to 38 holds an accepted formula.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier3_4_2
    Inherits AbstractSpreadsheetVerifier
    Private Const TargetSheetName As String = "2月売上記録"

    ''' <summary>
    ''' Range matched in the normal check; the real-data range below differs only by ending one row
    ''' lower, at row 39.
    ''' </summary>
    Private Const TargetAddress As String = "A3:G38"

    Private Const TargetRealAddress As String = "A3:G39"


    Private Const FTimesE As String = "F{0}*E{0}"

    Private Const ETimesF As String = "E{0}*F{0}"


    ''' <summary>
    ''' Shared field, filled on first access and reused by every instance afterwards; it holds the
    ''' two accepted orders of the quantity-times-unit-price product.
    ''' </summary>
    Private Shared _expectedFormulaList As List(Of String)
    Private ReadOnly Property ExpectedFormulaList As List(Of String)
        Get
            If _expectedFormulaList Is Nothing Then
                _expectedFormulaList = New List(Of String)
                _expectedFormulaList.Add("テーブル1[[#This Row],[数量]]*テーブル1[[#This Row],[単価]]")
                _expectedFormulaList.Add("テーブル1[[#This Row],[単価]]*テーブル1[[#This Row],[数量]]")
            End If
            Return _expectedFormulaList
        End Get
    End Property

    ''' <summary>
    ''' Maps a zero-based table column position to its sheet letter for positions 0 to 6, matching a
    ''' table that spans A to G; any other position makes Item throw KeyNotFoundException.
    ''' </summary>
    Private Shared _tableColumnLetterList As Dictionary(Of Integer, String)
    Private ReadOnly Property TableColumnLetterList As Dictionary(Of Integer, String)
        Get
            If _tableColumnLetterList Is Nothing Then
                _tableColumnLetterList = New Dictionary(Of Integer, String)
                _tableColumnLetterList.Add(0, "A")
                _tableColumnLetterList.Add(1, "B")
                _tableColumnLetterList.Add(2, "C")
                _tableColumnLetterList.Add(3, "D")
                _tableColumnLetterList.Add(4, "E")
                _tableColumnLetterList.Add(5, "F")
                _tableColumnLetterList.Add(6, "G")
            End If
            Return _tableColumnLetterList
        End Get
    End Property

    ''' <summary>
    ''' スプレッドシート・サーバーサイド検証
    ''' </summary>
    ''' <returns>検証結果 true:OK、false:NG</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Return CommonVerify(False)
    End Function

    ''' <summary>
    ''' サーバーサイド検証処理（実データ）
    ''' </summary>
    ''' <returns>検証結果 true:OK、false:NG</returns>
    Protected Overrides Function VerifyRealInner() As Boolean
        Return CommonVerify(True)
    End Function

    Private Function CommonVerify(ByVal isVerifyRealInner As Boolean) As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim sheetIndexAnswer As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If sheetIndex < 0 Then Return False
        Dim workTable As New Table
        ' In real-data mode the work table may cover either range, while the answer table is
        ' looked up only at the real-data range.
        If isVerifyRealInner Then
            workTable = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetRealAddress))
            If workTable Is Nothing Then
                'この範囲にテーブルが設定されていない場合
                workTable = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
            End If
        Else
            workTable = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        End If
        If workTable Is Nothing Then Return False
        Dim answerTable As New Table
        If isVerifyRealInner Then
            answerTable = AnswerDocument.GetTables(sheetIndexAnswer).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetRealAddress))
        Else
            answerTable = AnswerDocument.GetTables(sheetIndexAnswer).FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        End If
        ' Columns are paired by index, so answerTableColumn(i) relies on the answer table having
        ' at least as many columns as the work table.
        Dim workTableColumn As IEnumerable(Of TableColumn) = workTable.TableColumns.Elements(Of TableColumn)()
        Dim answerTableColumn As IEnumerable(Of TableColumn) = answerTable.TableColumns.Elements(Of TableColumn)()
        For i As Integer = 0 To workTableColumn.Count - 1
            Dim workCalculatedColumnFormula As CalculatedColumnFormula = workTableColumn(i).CalculatedColumnFormula
            Dim answerCalculatedColumnFormula As CalculatedColumnFormula = answerTableColumn(i).CalculatedColumnFormula


            'どちらもテーブル演算を利用していない場合はテーブル演算を利用している列はA1形式で検証する
            If answerTableColumn(i).CalculatedColumnFormula Is Nothing Then
                'A1形式でない場合
                If workTableColumn(i).CalculatedColumnFormula IsNot Nothing Then Return False

            ElseIf workTableColumn(i).CalculatedColumnFormula Is Nothing Then
                'A1形式の場合
                'A1形式で検証を行う
                If IsSameCellFormulaA1(sheetIndex, i) = False Then Return False
            Else

                '解答に設定すべき値の中にユーザ設定値が存在しない場合はA1形式で検証を行う
                Dim workFormula As String = workCalculatedColumnFormula.InnerText
                ' A calculated formula outside the accepted list is not rejected outright, because
                ' the cells may still hold acceptable per-row products; they are checked
                ' individually.
                If Not ExpectedFormulaList.Contains(workFormula) Then
                    If IsSameCellFormulaA1(sheetIndex, i) = False Then Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Checks each cell of the given table column for rows 4 to 38, which is 35 rows, against a
    ''' candidate list rebuilt for each row.
    ''' </summary>
    Private Function IsSameCellFormulaA1(ByVal workSheetIndex As Integer, ByVal tableColumnIndex As Integer) As Boolean
        Dim columnNum = SpreadsheetDocument.GetColumnNumberFromLetter(TableColumnLetterList.Item(tableColumnIndex))

        ' On each row the list holds both structured forms plus that row's two products, e.g.
        ' F10*E10 and E10*F10 on row 10.
        Dim formulaList As New List(Of String)

        '数式候補をそのまま追加する
        For Each formula In ExpectedFormulaList
            formulaList.Add(formula)
        Next

        'A4～A38分の文字列を追加する
        For rowNum As Integer = 4 To 38
            formulaList.Add(String.Format(FTimesE, rowNum))
            formulaList.Add(String.Format(ETimesF, rowNum))
            If Not IsSameFormulaA1(workSheetIndex, rowNum, columnNum, formulaList, SheetIndexType.Number) Then Return False
            ' Removes the two row-specific entries appended above, starting right after the shared
            ' structured forms. For row 4 the list is [structured 1, structured 2, F4*E4, E4*F4],
            ' and RemoveRange(2, 2) restores the first two entries before row 5.
            formulaList.RemoveRange(ExpectedFormulaList.Count, 2)
        Next

        Return True
    End Function

End Class
