' Checks that a table whose reference is exactly A4:I79 exists on the target sheet. Its columns
' must match the answer table's in count and, position by position, in name. Tables are found by
' comparing each Reference string to the constant, so a table over any other range is treated as
' absent.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 表を作成する
''' </summary>
Public Class Verifier4_7_3
    Inherits AbstractSpreadsheetVerifier

#Region " Const "
    Private Const TargetSheetName As String = "1月履歴"

    Private Const TargetAddress As String = "A4:I79"
#End Region

    ''' <summary>
    ''' Verify Inner procedure.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)
        If sheetIndex < 0 Then Return False

        Dim workTables = WorkDocument.GetTables(sheetIndex)
        Dim workTable = workTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))

        Dim answerTables = AnswerDocument.GetTables(answerSheetIndex)
        Dim answerTable = answerTables.FirstOrDefault(Function(t) t.Reference.Value.Equals(TargetAddress))
        If workTable Is Nothing Then Return False

        ' The column counts must agree first, so the index loop below never reads past the end of
        ' the answer's column list.
        If Not IsSameVal_OpenXmlSimpleType(workTable.TableColumns.Count, answerTable.TableColumns.Count, Nothing) Then Return False

        Dim workTableColumns = workTable.TableColumns.Elements(Of TableColumn)
        Dim answerTableColumns = answerTable.TableColumns.Elements(Of TableColumn)

        ' Names are compared by position, so the same names in a different order fail.
        For index As Integer = 0 To workTableColumns.Count - 1
            Dim workTableColumn = workTableColumns(index)
            Dim answerTableColumn = answerTableColumns(index)

            If Not IsSameVal_OpenXmlSimpleType(workTableColumn.Name, answerTableColumn.Name, Nothing) Then Return False
        Next

        Return True

    End Function

End Class
