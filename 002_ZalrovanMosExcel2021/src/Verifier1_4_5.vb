' Checks that the work workbook's Title, Subject and Company document properties are each present
' and equal to the answer workbook's, in that order. String Equals is ordinal and case-sensitive,
' so a value that differs only in case or by a trailing space fails. A missing work value fails
' before any comparison is made.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier1_4_5
    Inherits AbstractSpreadsheetVerifier


    Protected Overrides Function VerifyInner() As Boolean

        Dim workTitle As String = Me.WorkOfficeDocument.Properties.Title
        Dim answerTitle As String = Me.AnswerOfficeDocument.Properties.Title

        If workTitle Is Nothing Then Return False
        If Not workTitle.Equals(answerTitle) Then Return False

        Dim workSubject As String = Me.WorkOfficeDocument.Properties.Subject
        Dim answerSubject As String = Me.AnswerOfficeDocument.Properties.Subject

        If workSubject Is Nothing Then Return False
        If Not workSubject.Equals(answerSubject) Then Return False

        Dim workComapny As String = Me.WorkOfficeDocument.Properties.Company
        Dim answerCompany As String = Me.AnswerOfficeDocument.Properties.Company

        If workComapny Is Nothing Then Return False
        If Not workComapny.Equals(answerCompany) Then Return False


        Return True
    End Function
End Class
