' Compares the table style of the first table on the ranking-analysis sheet with the answer
' workbook's first table on that sheet. VerifyInner finds both sheets and tables and hands them to
' IsSameTableStyle, whose result is the verdict.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_5_1
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetName As String = "ランキング分析"

    ''' <summary>検証処理本体</summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        If (targetSheetIndex < 0) Then Return False
        Dim targetTable = Me.WorkDocument.GetTables(targetSheetIndex).FirstOrDefault()
        Dim answerTable = Me.AnswerDocument.GetTables(AnswerSheetIndex).FirstOrDefault()

        Return IsSameTableStyle(targetTable, answerTable)

    End Function

    ''' <summary>
    ''' Compares the style name, the column and row stripe flags, the first and last column flags,
    ''' and the table's header row count. The answer value is passed first to each comparison, and
    ''' any mismatch returns False.
    ''' </summary>
    Protected Function IsSameTableStyle(workTable As Table, answerTable As Table) As Boolean
        If workTable Is Nothing Then Return False

        Dim workTableStyleInfo As TableStyleInfo = workTable.TableStyleInfo
        Dim answerTableStyleInfo As TableStyleInfo = answerTable.TableStyleInfo

        ' When neither table has style info, the match succeeds at once, so the header row count
        ' is not compared in that case.
        If workTableStyleInfo Is Nothing AndAlso answerTableStyleInfo Is Nothing Then Return True
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(answerTableStyleInfo.Name, workTableStyleInfo.Name, Nothing) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(answerTableStyleInfo.ShowColumnStripes, workTableStyleInfo.ShowColumnStripes, Nothing) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(answerTableStyleInfo.ShowFirstColumn, workTableStyleInfo.ShowFirstColumn, Nothing) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(answerTableStyleInfo.ShowLastColumn, workTableStyleInfo.ShowLastColumn, Nothing) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(answerTableStyleInfo.ShowRowStripes, workTableStyleInfo.ShowRowStripes, Nothing) Then Return False
        ' Header row count is read from the table itself, not from its style info.
        If Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)(answerTable.HeaderRowCount, workTable.HeaderRowCount, Nothing) Then Return False
        Return True
    End Function

End Class
