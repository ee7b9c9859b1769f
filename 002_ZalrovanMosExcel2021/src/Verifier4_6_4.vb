' Checks that the May and June sales tables are no longer at A3:B15 on their own sheets. It also
' checks that a table at A3:C16 now exists on the mobile-store sales summary sheet.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_6_4
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>対象のシート名</summary>
    Private Const TargetSheetNameA As String = "5月の売上"
    Private Const TargetSheetNameB As String = "6月の売上"
    Private Const TargetSheetNameC As String = "移動店舗売上集計"
    Private Const TargetAddressA As String = "A3:B15"
    Private Const TargetAddressB As String = "A3:B15"
    Private Const TargetAddressC As String = "A3:C16"

    ''' <summary>検証処理本体</summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 5月の売上と6月の売上表を「移動店舗売上集計」シートに移動
        If Me.IsSheetWithoutTable(Me.WorkDocument, TargetSheetNameA, TargetAddressA) = False Then Return False
        If Me.IsSheetWithoutTable(Me.WorkDocument, TargetSheetNameB, TargetAddressB) = False Then Return False
        ' Here a False result is the goal, because a table at A3:C16 on this sheet makes the
        ' helper return False.
        If Me.IsSheetWithoutTable(Me.WorkDocument, TargetSheetNameC, TargetAddressC) = True Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Returns True when the sheet exists and none of its tables has exactly the given reference,
    ''' and returns False for a missing sheet.
    ''' </summary>
    Private Function IsSheetWithoutTable(Spreadsheet As SpreadsheetDocument, SheetName As String, Address As String) As Boolean

        Dim sheetIndex = Spreadsheet.GetSheetIndex(SheetName)
        If sheetIndex < 0 Then Return False

        ' String.Equals is an ordinal, case-sensitive match, so the reference text must equal the
        ' address exactly.
        Dim targetTable = Spreadsheet.GetTables(sheetIndex).
                                      FirstOrDefault(Function(t) t.Reference.Value.Equals(Address))
        If targetTable IsNot Nothing Then Return False

        Return True
    End Function

End Class
