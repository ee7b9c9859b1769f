' Passes when the work workbook has the built-in print-titles name for the target sheet pointing
' exactly at row 2. The answer workbook's names are not read.
Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_4_3
    Inherits AbstractSpreadsheetVerifier
    Private Const TargetSheetName As String = "登録者一覧"
    Private Const DefinedRowAddress As String = "登録者一覧!$2:$2"
    Private Const DefinedName As String = "_xlnm.Print_Titles"

    Protected Overrides Function VerifyInner() As Boolean
        Dim wsIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim asIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        ' InnerText must equal the address text exactly, so a title range such as $2:$3, or the
        ' same row written another way, does not count.
        Dim workDefinedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = Me.WorkDocument.GetDefinedNames(wsIndex).FirstOrDefault(Function(n) n.Name.Value.Equals(DefinedName) AndAlso n.InnerText.Equals(DefinedRowAddress))
        If workDefinedName Is Nothing Then Return False
        Return True
    End Function
End Class
