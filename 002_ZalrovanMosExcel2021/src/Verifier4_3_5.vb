' Checks the work workbook's document properties. Category and Title must be present and equal to
' the answer's, and Keywords must be Nothing. Company only has to be present; its value is not
' compared.
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier4_3_5
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim work_Category As String = Me.WorkOfficeDocument.Properties.Category
        Dim answer_Category As String = Me.AnswerOfficeDocument.Properties.Category

        If work_Category Is Nothing Then Return False
        If Not work_Category.Equals(answer_Category) Then Return False

        Dim work_title As String = Me.WorkOfficeDocument.Properties.Title
        Dim answer_title As String = Me.AnswerOfficeDocument.Properties.Title

        If work_title Is Nothing Then Return False
        If Not work_title.Equals(answer_title) Then Return False

        Dim work_keywords As String = Me.WorkOfficeDocument.Properties.Keywords

        ' Any Keywords value fails the check, even one that matches the answer.
        If work_keywords IsNot Nothing Then Return False

        Dim work_Company As String = Me.WorkOfficeDocument.Properties.Company

        If work_Company Is Nothing Then Return False


        Return True
    End Function

End Class
