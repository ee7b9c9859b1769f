' Checks that an icon set conditional format is applied to H4:H25 of the target sheet and matches
' the answer document. VerifyInner delegates to the private IsSameConditionalFormattingIconSet.
' That function fetches the standard and the Office 2010 extension formatting of that exact range
' from both documents, checks that each kind is present on the same sides, and compares the
' standard rules one by one. VerifyInnerMistake handles the case where the range was put on the
' heading. It compares the formatting at the cells bordering the data range with the answer
' through the base's IsSameConditionalFormatting.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier5_6_2
    Inherits AbstractSpreadsheetVerifier

    '検証対象のシート名
    Private Const TargetSheetName As String = "成績最優秀者"

    Protected Overrides Function VerifyInner() As Boolean

        '得点の上位25%に学科試験の結果をアイコンセットで表示していることを確認する

        Dim ws As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim aws As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '検証対象のシートがなければ検証失敗
        If ws < 0 Then
            Return False
        End If

        If Not IsSameConditionalFormattingIconSet(ws, "H4:H25", aws) Then
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        'アイコンセットの範囲を見出しに指定したNGパターン

        Dim ws As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim aws As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '検証対象のシートがなければ検証失敗
        If ws < 0 Then
            Return False
        End If

        ' H3 is the cell just above H4:H25 in column H, and H26 is the cell just below it.
        If Not IsSameConditionalFormatting(ws, "H3", aws, Nothing) Then
            Return False
        End If

        If Not IsSameConditionalFormatting(ws, "H26", aws, Nothing) Then
            Return False
        End If

        ' G4, G25, I4 and I25 are the first and last data rows of the columns on either side of H,
        ' so a range that spreads sideways is compared too.
        If Not IsSameConditionalFormatting(ws, "G4", aws, Nothing) Then
            Return False
        End If
        If Not IsSameConditionalFormatting(ws, "G25", aws, Nothing) Then
            Return False
        End If

        If Not IsSameConditionalFormatting(ws, "I4", aws, Nothing) Then
            Return False
        End If
        If Not IsSameConditionalFormatting(ws, "I25", aws, Nothing) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' The extension formatting is compared only for being present or absent. Its contents are
    ''' never examined, and all the rule checks below use the standard formatting.
    ''' </summary>
    Private Function IsSameConditionalFormattingIconSet(sheetIndex As Integer, address As String, answerSheetIndex As Integer) As Boolean

        Dim cf As ConditionalFormatting = WorkDocument.GetConditionalFormatting(sheetIndex, address)
        Dim acf As ConditionalFormatting = AnswerDocument.GetConditionalFormatting(answerSheetIndex, address)
        Dim x14cf As DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormatting = WorkDocument.GetX14ConditionalFormatting(sheetIndex, address)
        Dim ax14cf As DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormatting = AnswerDocument.GetX14ConditionalFormatting(answerSheetIndex, address)

        ' For example, a range with no formatting of either kind in both documents counts as a
        ' match.
        If cf Is Nothing AndAlso acf Is Nothing AndAlso x14cf Is Nothing AndAlso ax14cf Is Nothing Then
            Return True
        End If

        If cf Is Nothing AndAlso acf IsNot Nothing Then
            Return False
        ElseIf cf IsNot Nothing AndAlso acf Is Nothing Then
            Return False
        ElseIf x14cf Is Nothing AndAlso ax14cf IsNot Nothing Then
            Return False
        ElseIf x14cf IsNot Nothing AndAlso ax14cf Is Nothing Then
            Return False
        End If

        If cf IsNot Nothing Then

            ' Sorting by Priority pairs the rules of the two documents by priority order rather
            ' than by their order in the file.
            Dim cfrl As IEnumerable(Of ConditionalFormattingRule) = cf.Elements(Of ConditionalFormattingRule).OrderBy(Function(cfr) cfr.Priority.Value)
            Dim acfrl As IEnumerable(Of ConditionalFormattingRule) = acf.Elements(Of ConditionalFormattingRule).OrderBy(Function(cfr) cfr.Priority.Value)

            'ルール数チェック
            If cfrl.Count <> acfrl.Count Then
                Return False
            End If

            For index As Integer = 0 To cfrl.Count - 1

                Dim rule As ConditionalFormattingRule = cfrl(index)
                Dim arule As ConditionalFormattingRule = acfrl(index)

                'ルール内容チェック
                If Not IsSameVal_OpenXmlSimpleType(rule.Type, arule.Type, Nothing) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(rule.Priority, arule.Priority, Nothing) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(rule.Percent, arule.Percent, Nothing) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(rule.Rank, arule.Rank, Nothing) Then
                    Return False
                End If

                ' Only icon set rules are accepted, so a rule of any other type returns False even
                ' when the answer's rule has the same type.
                If rule.Type.Value = ConditionalFormatValues.IconSet Then
                    Dim iconSet As IconSet = rule.Descendants(Of IconSet).FirstOrDefault
                    If iconSet Is Nothing Then
                        Return False
                    End If
                    Dim aIconSet As IconSet = arule.Descendants(Of IconSet).FirstOrDefault
                    'ルール内容チェック
                    If Not IsSameVal_OpenXmlSimpleType(iconSet.IconSetValue, aIconSet.IconSetValue, Nothing) Then
                        Return False
                    End If
                    ' The threshold objects are paired by position and must agree in Val and Type.
                    ' For example, work thresholds of percent 0, 33 and 67 pass only against the
                    ' same three values in the same order.
                    Dim cfvol As IEnumerable(Of ConditionalFormatValueObject) = iconSet.Elements(Of ConditionalFormatValueObject)
                    Dim acfvol As IEnumerable(Of ConditionalFormatValueObject) = aIconSet.Elements(Of ConditionalFormatValueObject)
                    'ルール内容チェック
                    If cfvol.Count <> acfvol.Count Then
                        Return False
                    End If
                    For vIndex As Integer = 0 To acfvol.Count - 1
                        If Not IsSameVal_OpenXmlSimpleType(cfvol(vIndex).Val, acfvol(vIndex).Val, Nothing) Then
                            Return False
                        End If
                        If Not IsSameVal_OpenXmlSimpleType(cfvol(vIndex).Type, acfvol(vIndex).Type, Nothing) Then
                            Return False
                        End If
                    Next
                Else
                    Return False
                End If

            Next

        End If

        ' This line is also reached when neither document has standard formatting but both have
        ' extension formatting.
        Return True

    End Function

End Class
