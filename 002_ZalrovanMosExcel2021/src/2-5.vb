' Three verifiers compare a work workbook with an answer workbook. Each finds its target sheet by
' name in both documents, fails at once when the work sheet is missing, and then checks one
' feature: RIGHT formulas in K5:K48 of 物件一覧, that sheet's defined names against a fixed list, and
' the row page breaks of エリア別物件一覧.
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 物件一覧シートのK5:K48にRIGHT関数の数式が入力されている
''' 実行モードが「標準」でも同様の検証処理を実施する。
''' </summary>
Public Class Verifier2_5_1
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "物件一覧"
    ''' <summary>
    ''' {0} is filled with the row number, so row 7 accepts either RIGHT(A7,1) or RIGHT(A7); the
    ''' second form relies on RIGHT's default length of one character.
    ''' </summary>
    Private Const ExpectedFomula1 As String = "RIGHT(A{0},1)"
    Private Const ExpectedFomula2 As String = "RIGHT(A{0})"

    ''' <summary>
    ''' Shared cache built on the first property access and reused by all instances afterwards; the
    ''' two templates are kept in this order.
    ''' </summary>
    Private Shared _expectedFormulaBaseList As List(Of String)
    Private ReadOnly Property ExpectedFormulaBaseList As List(Of String)
        Get
            If _expectedFormulaBaseList Is Nothing Then
                _expectedFormulaBaseList = New List(Of String)
                _expectedFormulaBaseList.Add(ExpectedFomula1)
                _expectedFormulaBaseList.Add(ExpectedFomula2)
            End If
            Return _expectedFormulaBaseList
        End Get
    End Property

    ''' <summary>
    ''' MOS検証処理を実行
    ''' </summary>
    ''' <returns>検証を通る場合はTrueを返す。それ以外はFalseを返す。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then              'シートがない場合
            Return False
        End If

        ' Each row of K5:K48 gets its own candidate list; rowNo 48, for example, yields
        ' RIGHT(A48,1) and RIGHT(A48), which are passed with the answer sheet index to
        ' IsSameFormulaA1, and the first row that fails ends the check.
        For rowNo As Integer = 5 To 48
            Dim expectedFormulaList As New List(Of String)
            Dim column = SpreadsheetDocument.GetColumnNumberFromLetter("K")
            For Each item As String In ExpectedFormulaBaseList
                expectedFormulaList.Add(String.Format(item, rowNo))
            Next
            If Not IsSameFormulaA1(workSheetIndex, rowNo, column, answerSheetIndex, expectedFormulaList) Then
                Return False
            End If
        Next

        ' After the loop, K5 and K49, the row just past the range, go through the overload that
        ' takes Nothing and SheetIndexType.Work, and both calls must pass.
        If Not IsSameFormulaA1(workSheetIndex, 5, SpreadsheetDocument.GetColumnNumberFromLetter("K"), Nothing, SheetIndexType.Work) Then
            Return False
        End If
        If Not IsSameFormulaA1(workSheetIndex, 49, SpreadsheetDocument.GetColumnNumberFromLetter("K"), Nothing, SheetIndexType.Work) Then
            Return False
        End If
        Return True
    End Function
End Class

''' <summary>
''' 間取り、物件名などで始まる項目名には、該当名称のセル名（行見出し名）が定義されている
''' </summary>
Public Class Verifier2_5_2
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "物件一覧"

    ''' <summary>
    ''' Names whose definitions are required; answer names outside this list are skipped.
    ''' </summary>
    Private Shared _definedNames As List(Of String)
    Private Shared ReadOnly Property DefinedNames As List(Of String)
        Get
            If _definedNames Is Nothing Then
                _definedNames = New List(Of String)
                _definedNames.Add("物件番号")
                _definedNames.Add("物件名")
                _definedNames.Add("エリア")
                _definedNames.Add("徒歩（分）")
                _definedNames.Add("駅近")
                _definedNames.Add("間取り")
                _definedNames.Add("築年数")
                _definedNames.Add("階")
                _definedNames.Add("ペット可")
                _definedNames.Add("価格（万円）")
                _definedNames.Add("契約形態")
            End If
            Return _definedNames
        End Get
    End Property

    ''' <summary>
    ''' ・MOS検証処理を実行
    ''' ・実行モードが「標準」でも同様の検証処理を実施する。
    ''' </summary>
    ''' <returns>検証を通る場合はTrueを返す。それ以外はFalseを返す。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then              'シートがない場合
            Return False
        End If

        ' No defined-name collection fails outright; an empty collection reaches the loop and
        ' fails only if the answer holds a listed name.
        Dim workDefinedNames = WorkDocument.GetDefinedNames(workSheetIndex)
        If workDefinedNames Is Nothing Then
            Return False
        End If
        Dim answerDefinedNames = AnswerDocument.GetDefinedNames(answerSheetIndex)

        ' Each listed answer name needs a work name with the same name and the same reference once
        ' the sheet prefix is stripped; extra work names never cause a failure.
        For Each answerDefinedName In answerDefinedNames
            If Not DefinedNames.Contains(answerDefinedName.Name.InnerText) Then
                Continue For
            End If
            Dim isExist As Boolean = False
            ' Both sides drop the sheet prefix, so 物件一覧!$B$5:$B$48 and $B$5:$B$48 compare equal.
            Dim answerRefers As String = GetReference(answerDefinedName.InnerText)
            For Each workDefinedName In workDefinedNames
                Dim workRefers As String = GetReference(workDefinedName.InnerText)
                If workRefers.Equals(answerRefers) Then
                    If workDefinedName.Name.InnerText.Equals(answerDefinedName.Name.InnerText) Then
                        isExist = True
                        Exit For
                    End If
                End If
            Next
            If Not isExist Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    '''定義された名前の参照範囲を取得（シート名「A1」⇒「A1」型へ変換）
    ''' </summary>
    ''' <param name="definedNameValue">定義された名前の参照範囲</param>
    ''' <returns>参照範囲</returns>
    Private Function GetReference(definedNameValue As String) As String
        ' Text without "!" is returned unchanged; otherwise the segment right after the first "!"
        ' is returned.
        Dim refers() = definedNameValue.Split("!"c)
        If refers.Count = 1 Then
            Return definedNameValue
        Else
            Return refers(1)
        End If
    End Function
End Class


''' <summary>
''' 埼玉エリア以外の改ページが設定されていない
''' </summary>
Public Class Verifier2_5_3
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "エリア別物件一覧"

    ''' <summary>
    ''' 印刷する位置
    ''' 問題文の補足情報や一般ユーザーの知識から、行方向の位置範囲を特定する。
    ''' 「車所有者OKのみ印刷」と「車所有者OK/NG両方印刷」の場合で対象範囲の終端が異なる。
    ''' </summary>
    Private Const TargetArea As String = "A4:I91"
    Private Const TargetAreaForProfessinal As String = "A4:I88"

    ''' <summary>
    ''' MOS検証処理を実行
    ''' </summary>
    ''' <returns>検証を通る場合はTrueを返す。それ以外はFalseを返す。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then              'シートがない場合
            Return False
        End If

        'RowPageBreak
        Dim workRowBreaks = WorkDocument.GetRowBreaks(workSheetIndex)
        Dim answerRowBreaks = AnswerDocument.GetRowBreaks(answerSheetIndex)

        ' A missing rowBreaks element fails regardless of what the answer sheet holds.
        If workRowBreaks Is Nothing Then               'RowPageBreaksがない場合にはNGとする
            Return False
        End If

        ' The count attribute must match the answer's before any individual break is compared.
        If Not IsSameVal_OpenXmlSimpleType(workRowBreaks.Count, answerRowBreaks.Count, Nothing) Then
            Return False
        End If

        ' The bound comes from the Count attribute, not from the number of Break elements, and
        ' breaks are paired by position, so answer Ids 30 then 60 require the work list to hold 30
        ' then 60 in that order.
        For i As Integer = 0 To workRowBreaks.Count.Value - 1
            Dim workBreak = workRowBreaks.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Break)().ElementAtOrDefault(i)
            Dim answerBreak = answerRowBreaks.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Break)().ElementAtOrDefault(i)

            If Not IsSameVal_OpenXmlSimpleType(workBreak.Id, answerBreak.Id, Nothing) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
