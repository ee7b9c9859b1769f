' Compares table references on the product sheet. VerifyInner passes when the table with the
' expected name has the same reference as the answer's table of that name. VerifyInnerMistake
' passes unless a table under the alternate name has a reference equal to the answer's.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_2_4
    Inherits AbstractSpreadsheetVerifier

    Const TargetSheetName As String = "商品一覧"

    Const TargetTableName As String = "キャンペーン商品一覧"

    Const TargetMistakeTableName As String = "テーブル1"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        Dim answerTable As Table = AnswerDocument.GetTable(answerSheetIndex, TargetTableName)
        Dim workTable As Table = WorkDocument.GetTable(workSheetIndex, TargetTableName)

        If IsSameTableReference(workTable, answerTable) = False Then
            Return False
        End If

        Return True


    End Function

    ''' <summary>
    ''' Inverted test: a matching reference under TargetMistakeTableName makes this fail, and a
    ''' differing reference makes it pass.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If

        Dim answerTable As Table = AnswerDocument.GetTable(answerSheetIndex, TargetMistakeTableName)
        Dim workTable As Table = WorkDocument.GetTable(workSheetIndex, TargetMistakeTableName)

        If IsSameTableReference(workTable, answerTable) Then
            Return False
        End If

        Return True

    End Function

End Class
