' Checks that a picture was inserted on the target sheet with alternative text that matches the
' answer's. VerifyInner takes the first picture of each sheet and fails if the work picture or its
' description is absent. It then compares the two description texts.
Imports Zalrovan.Mos.Mos2021.Core
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet

Public Class Verifier5_5_4
    Inherits AbstractSpreadsheetVerifier

    '検証対象のシート名
    Private Const TargetSheetName As String = "料金表"

    Protected Overrides Function VerifyInner() As Boolean

        '図を挿入し、適切に代替テキストを設定したことを確認する

        Dim ws As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim aws As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the first picture on the sheet is examined, and any others are ignored.
        Dim workPicture As Picture = WorkDocument.GetPictures(ws).FirstOrDefault
        '図がシートに存在することのチェック
        If workPicture Is Nothing Then
            Return False
        End If

        Dim answerPicture As Picture = AnswerDocument.GetPictures(aws).FirstOrDefault

        '代替テキストのチェック
        If workPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Description Is Nothing Then
            Return False
        End If
        ' String.Equals here is ordinal and case-sensitive, so any difference in a single
        ' character fails the check.
        If Not workPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Description.InnerText.Equals(answerPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Description.InnerText) Then
            Return False
        End If

        Return True

    End Function

End Class
