' Checks one exercise by finding the sheet 物件一覧 (並べ替え用) by name in both the work and answer
' workbooks. It then passes both indexes to IsSameString with the arguments 5/"A" and 48/"J", and
' any mismatch fails the check.
Imports System.Linq

Imports Zalrovan.Mos.Mos2021.Core

''' <summary>
''' 2.5.04 検定クラス
''' </summary>
Public Class Verifier2_5_4
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "物件一覧 (並べ替え用)"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If Not IsSameString(workSheetIndex, answerSheetIndex, 5, "A", 48, "J", SheetIndexType.Index) Then
            Return False
        End If

        Return True
    End Function

End Class
