Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Xml

Public Class AuthenticationChecker

    Public Const SetAuthenticationKeyOK = "成功認証サンプル出版"
    Public Const SetAuthenticationKeyNG = "失敗認証サンプル出版"

    ''' <summary>
    ''' Needs the licence file beside the executable, encoded as Shift_JIS and yielding at least
    ''' one table, or Tables(0) throws. Any dialog result except Cancel counts as passing.
    ''' </summary>
    Public Shared Function Check() As Boolean
        ' The file name comes from a resource and is resolved against the executable's folder, so
        ' the working directory does not matter.
        Dim info As New FileInfo(Path.Combine(System.Windows.Forms.Application.StartupPath, AssemblyUtility.GetResourceText(ResourceNames.AuthenticationFileName)))
        If info Is Nothing OrElse Not info.Exists Then
            MessageBox.Show(My.Resources.MessageAuthFileNone, AssemblyUtility.GetApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End If
        ' The reader does the Shift_JIS decoding, so the XmlReader receives text that is already
        ' decoded.
        Dim sr As New StreamReader(info.FullName, System.Text.Encoding.GetEncoding("Shift_Jis"))
        Dim ds As DataSet = New DataSet
        Dim dt As DataTable = New DataTable

        Dim settings As New XmlReaderSettings()
        ' DTDs are skipped and no resolver is set, so no external entities or documents are
        ' fetched while loading.
        settings.DtdProcessing = DtdProcessing.Ignore
        settings.XmlResolver = Nothing
        Using reader As XmlReader = XmlReader.Create(sr, settings)
            ' ReadXml infers the schema from the data, turning repeated elements into tables.
            ds.ReadXml(reader)
        End Using

        dt = ds.Tables(0)

        ' The form receives the first inferred table and its dialog result alone decides the
        ' outcome.
        Using dialog As New AuthenticationForm(dt)
            If dialog.ShowDialog() = DialogResult.Cancel Then
                Return False
            End If
        End Using

        Return True
    End Function


    'SHA-256のハッシュ値を生成する関数
    Public Shared Function GetHashValue(ByVal str1 As String) As String

        Dim byteData() As Byte

        '文字列をbyte型配列に変換する
        byteData = System.Text.Encoding.UTF8.GetBytes(str1)

        Dim sha256 As New SHA256CryptoServiceProvider()
        ' The UTF-8 bytes give a 32-byte digest.
        Dim hash As Byte() = sha256.ComputeHash(byteData)

        Dim result As StringBuilder = New StringBuilder()

        For Each val As Byte In hash
            ' "x2" writes each byte as two lowercase hex digits, for example 10 as "0a", giving 64
            ' characters.
            result.Append(val.ToString("x2"))
        Next

        Return result.ToString

    End Function

End Class
