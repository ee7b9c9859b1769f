' Checks that a PDF named "申込状況_bp.pdf" exists in the current user's Documents folder and that its
' size lies within set bounds. The question path, VerifyInner, also requires an Excel registry
' setting to read 0 before it checks the file. The explanation path, VerifyRealInner, checks only
' the file. Both file-name constants hold the same text, so both paths look for the same file.
Imports System.IO
Imports Zalrovan.Mos.Mos2021.Core
Imports Zalrovan.Mos.Mos2021.Core.Diagnostics

''' <summary>
''' 「申込状況」ワークシートを、PDF形式で「ドキュメント」フォルダーに保存する
''' </summary>
Public Class Verifier5_7_3
    Inherits AbstractSpreadsheetVerifier


    Private Const RealFileName As String = "申込状況_bp"
    Private Const PracticeFileName As String = "申込状況_bp"
    Private Const PdfExtension As String = ".pdf"

    Private Const MaxSize As Long = 256069
    Private Const MinSize As Long = 206013
    Private Const office365Size As Long = 223671

    ''' <summary>
    ''' 検証（設問）を行う
    ''' </summary>
    ''' <returns>検証に成功した場合はTrue、失敗した場合はFalseを返す</returns>
    Protected Overrides Function VerifyInner() As Boolean

        If Not HasChechedViewFixedFormat() Then
            Return False
        End If

        If Not VerifyFile(PracticeFileName) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 検証（解説）を行う
    ''' </summary>
    ''' <returns>検証に成功した場合はTrue、失敗した場合はFalseを返す</returns>
    Protected Overrides Function VerifyRealInner() As Boolean
        If Not VerifyFile(RealFileName) Then
            Return False
        End If

        Return True
    End Function


    Private Function VerifyFile(fileName As String) As Boolean

        'ドキュメントフォルダを取得する
        Dim myDocument = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

        'それを元に、fileNameを作る
        Dim pdfFileName As String = fileName + PdfExtension
        Dim targetFile As New FileInfo(Path.Combine(myDocument.FullName, pdfFileName))
        If Not targetFile.Exists Then Return False

        'サイズチェック
        Dim size As Long = targetFile.Length

        ' Size is accepted with a 0.5% margin. The first range is above 204982.935 and below
        ' 257349.345 bytes, and the second is 222552.645 to 224789.355 inclusive. For example, a
        ' 205000-byte file passes through the first range.
        If (MinSize * 0.995 < size AndAlso size < MaxSize * 1.005) OrElse (office365Size * 0.995 <= size AndAlso size <= office365Size * 1.005) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' ファイルメニュー [オプション]->[詳細設定]->[表示]->[レイアウト崩れを避けるため、フォントは簡易表示します] チェック(ON)であるか検証する
    ''' </summary>
    ''' <returns>チェックされている場合はTrue、チェックされていない場合はFalse</returns>
    Private Function HasChechedViewFixedFormat() As Boolean
        Dim target As RegistoryInfo(Of Integer) = ExcelRegistry(Of Integer).ViewFixedFormat.GetRegistoryInfo()

        ' The check passes only when the value read is 0, and any other value makes it fail.
        If target.Value <> 0 Then
            Return False
        End If

        Return True
    End Function

End Class
