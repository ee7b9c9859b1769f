' Checks cell A2 of the target sheet for matching text and hyperlink against the answer workbook.
' VerifyInner requires the sheet under its exact name. VerifyRealInner, when neither constant name
' is found, falls back to the first sheet whose name is not in the exclusion list, so a renamed
' sheet can still be evaluated. Both paths then run the same two comparisons.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier5_1_3
    Inherits AbstractSpreadsheetVerifier


#Region " Const "
    Private Const TargetSheetName As String = "緑町注文数分析"
    ''' <summary>
    ''' Used by VerifyRealInner as the second name tried before the fallback search.
    ''' </summary>
    Private Const TargetRealSheetName As String = "緑町注文数分析" 
#End Region

#Region " Private change Variables "
    ''' <summary>
    ''' Shared lazy list of sheet names that the fallback in VerifyRealInner never picks.
    ''' </summary>
    Private Shared _notTargetSheetNameList As List(Of String)
#End Region
#Region " Private change Property "
    Private ReadOnly Property NotTargetSheetNameList() As List(Of String)
        Get
            If _notTargetSheetNameList Is Nothing Then
                _notTargetSheetNameList = New List(Of String)
                _notTargetSheetNameList.Add("緑町注文数")
                _notTargetSheetNameList.Add("中央町注文数")
            End If

            Return _notTargetSheetNameList
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False

        If Not IsSameString(sheetIndex, answerSheetIndex, 2, "A", SheetIndexType.Work) Then Return False
        If Not IsSameCellHyperLink(sheetIndex, 2, "A", answerSheetIndex) Then Return False

        Return True
    End Function
    ''' <summary>
    ''' The fallback picks the first name in GetSheetNames order that is not excluded. For example,
    ''' with sheets for both excluded names plus one renamed sheet, the renamed one is chosen.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then
            sheetIndex = WorkDocument.GetSheetIndex(TargetRealSheetName)
            If sheetIndex < 0 Then
                '解析用に元の指定のシートはあったか探す
                Dim realSheetName As String = WorkDocument.GetSheetNames().FirstOrDefault(Function(s) Not NotTargetSheetNameList.Contains(s))
                '元の指定のシートはあったが、リネームされていた場合
                If Not String.IsNullOrEmpty(realSheetName) Then
                    '解析用にリネームされていた場合はそのシートを検索
                    sheetIndex = WorkDocument.GetSheetIndex(realSheetName)
                Else
                    ' Reached when every sheet name is in the exclusion list, or no sheet name is
                    ' returned.
                    Return False
                End If
            End If
        End If

        ' The checks use whichever work index was resolved, while answerSheetIndex still comes
        ' from the original name.
        If Not IsSameString(sheetIndex, answerSheetIndex, 2, "A", SheetIndexType.Work) Then Return False
        If Not IsSameCellHyperLink(sheetIndex, 2, "A", answerSheetIndex) Then Return False

        Return True
    End Function

End Class
