' A singleton that downloads an update-information XML file, loads it into a MosDataSet, keeps
' only entries newer than the running version, and raises UpdateInfoChanged. The download URLs
' come from a resource holding one URL per CRLF line, and the DownloadVersion resource flag picks
' which list is used. Each URL is saved under the same local file name in the work folder.
' ReloadUpdateInfoBySupportSite must run first, because until then UpdateInfo is Nothing, Update
' does nothing, and the version properties return Nothing or fall back to resources. Update starts
' an external updater executable elevated, passing the newest version and every file name as
' quoted arguments.
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Xml

Public Class UpdateManager

       Private Sub New()
           ' Adds TLS 1.2 to the process-wide protocol flags while keeping those already set. It
           ' runs once, because the only instance comes from the shared field initializer.
           ServicePointManager.SecurityProtocol = (ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12)
       End Sub

       Private Shared ReadOnly _instance As New UpdateManager()

       Public Shared ReadOnly Property Instance As UpdateManager
           Get
               Return _instance
           End Get
       End Property

       Private _updateInfo As MosDataSet

       Private ReadOnly Property UpdateInfoFileUrls As String
           Get
               ' The resource must be the text "True" or "False", or Boolean.Parse throws.
               If Boolean.Parse(My.Resources.DownloadVersion) Then
                   Return AssemblyUtility.GetResourceText(ResourceNames.UpdateInfoFileUrls_dl)
               Else
                   Return AssemblyUtility.GetResourceText(ResourceNames.UpdateInfoFileUrls)
               End If
           End Get
       End Property

       Public ReadOnly Property UpdateInfoFileInfo As FileInfo
           Get
               If Assembly.GetEntryAssembly() Is Nothing Then
                   Return Nothing
               End If
               Dim workDirectoryPath = FileUtility.WorkPath.FullName
               If String.IsNullOrEmpty(UpdateInfoFileUrls) Then
                   Return Nothing
               End If
               Dim fileUrllist As List(Of String) = Split(UpdateInfoFileUrls, vbCrLf).ToList()
               Dim fileUrl As String = fileUrllist.FirstOrDefault()
               If String.IsNullOrEmpty(fileUrl) Then
                   Return Nothing
               End If
               Return New FileInfo(Path.Combine(workDirectoryPath, Path.GetFileName(fileUrl)))
           End Get
       End Property

       Public ReadOnly Property UpdateInfo As MosDataSet
           Get
               Return _updateInfo
           End Get
       End Property

       Public ReadOnly Property LastUpdateVersion As String
           Get
               If UpdateInfo Is Nothing OrElse UpdateInfo.UpdateInfo Is Nothing Then
                   Return Nothing
               End If

               Dim currentVersion = FileUtility.GetCurrentVersion()
               Dim maxVersion = String.Empty
               ' Finds the highest version among rows at or above the running version. For
               ' example, running 1.0.0 with rows 1.0.1 and 1.2.0 gives "1.2.0". The result is an
               ' empty string, not Nothing, when no row qualifies, and Version throws on malformed
               ' version text.
               For Each row In From r In UpdateInfo.UpdateInfo Where New Version(currentVersion) <= New Version(r.Version)
                   If maxVersion = String.Empty OrElse New Version(maxVersion) < New Version(row.Version) Then
                       maxVersion = row.Version
                   End If
               Next
               Return maxVersion
           End Get
       End Property

       Private ReadOnly Property LastUpdateData As MosDataSet.LastUpdateRow
           Get
               If UpdateInfo Is Nothing OrElse UpdateInfo.LastUpdate Is Nothing OrElse UpdateInfo.LastUpdate.Rows.Count = 0 Then
                   Return Nothing
               End If
               ' Only the first LastUpdate row is used.
               Return CType(UpdateInfo.LastUpdate.Rows(0), MosDataSet.LastUpdateRow)
           End Get
       End Property

       Public ReadOnly Property LastUpdateProgramFile As String
           Get
               If LastUpdateData Is Nothing Then
                   ' Without data, the first release date from resources is parsed as yyyy/MM/dd
                   ' with the invariant culture. Both branches format the date as a short date in
                   ' the current culture.
                   Return Date.ParseExact(AssemblyUtility.GetResourceText(ResourceNames.FirstReleaseDate), "yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture).ToString("d")
               Else
                   Return LastUpdateData.ProgramFile.ToString("d")
               End If
           End Get
       End Property

       Public Sub Update()
           If UpdateInfo Is Nothing Then Return
           If UpdateInfo.UpdateInfo.Rows.Count = 0 Then Return

           Dim args = New List(Of String)
           ' The first argument is the newest version, followed by one argument per file name, all
           ' joined with single spaces.
           args.Add(QuoteArgument(LastUpdateVersion))
           For Each row As MosDataSet.UpdateInfoRow In UpdateInfo.UpdateInfo.Rows
               args.Add(QuoteArgument(row.FileName))
           Next
           Dim parameter = Join(args.ToArray(), Space(1))
           Dim exeFilePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Zalrovan.Mos.UpdateManager.exe")

           FileUtility.RunElevated(exeFilePath, parameter, Nothing, True)
       End Sub

       ''' <summary>
       ''' Quotes an argument so Windows command-line parsing splits it back unchanged. Values
       ''' without whitespace or quotes, including empty ones, are returned as they are. For
       ''' example, a b becomes "a b", and say "hi" becomes "say \"hi\"".
       ''' </summary>
       Private Shared Function QuoteArgument(ByVal value As String) As String
           If String.IsNullOrEmpty(value) OrElse value.IndexOfAny(New Char() {" "c, ControlChars.Tab, ControlChars.Lf, ControlChars.Cr, ControlChars.Quote}) < 0 Then
               Return value
           End If
           Dim sb As New StringBuilder()
           sb.Append(ControlChars.Quote)
           Dim backslashes As Integer = 0
           For Each c As Char In value
               If c = "\"c Then
                   backslashes += 1
               ElseIf c = ControlChars.Quote Then
                   ' n backslashes before a quote become 2n+1, so they stay literal and the quote
                   ' is escaped.
                   sb.Append("\"c, backslashes * 2 + 1)
                   sb.Append(c)
                   backslashes = 0
               Else
                   ' Backslashes not followed by a quote are copied as they are.
                   sb.Append("\"c, backslashes)
                   sb.Append(c)
                   backslashes = 0
               End If
           Next
           ' Trailing backslashes are doubled so the closing quote is not escaped. For example,
           ' C:\x y\ becomes "C:\x y\\".
           sb.Append("\"c, backslashes * 2)
           sb.Append(ControlChars.Quote)
           Return sb.ToString()
       End Function

       <DebuggerHidden()> _
       Public Sub ReloadUpdateInfoBySupportSite()
           Try
               ' A resource value of "not supported" turns update checks off entirely.
               If String.IsNullOrEmpty(UpdateInfoFileUrls) OrElse "not supported".Equals(UpdateInfoFileUrls) Then
                   Return
               End If
               ' 更新プログラム情報を公開サイトからダウンロード
               DownloadUpdatesInformation()
               ' The event is still raised when no file is available. In that case the previously
               ' loaded data is kept.
               If UpdateInfoFileInfo Is Nothing OrElse Not UpdateInfoFileInfo.Exists Then
                   RaiseEvent UpdateInfoChanged(Me, Nothing)
                   Return
               End If
               Debug.WriteLine(UpdateInfoFileInfo.FullName)
               ' 読込
               Dim tmp = New MosDataSet()
               Dim settings As New XmlReaderSettings()
               ' DTDs are ignored and no resolver is set, so reading the downloaded XML fetches
               ' nothing external.
               settings.DtdProcessing = DtdProcessing.Ignore
               settings.XmlResolver = Nothing
               Using reader As XmlReader = XmlReader.Create(UpdateInfoFileInfo.FullName, settings)
                   tmp.ReadXml(reader)
               End Using
               ' 今のプログラムより古い情報は削除
               If _updateInfo IsNot Nothing Then
                   _updateInfo.Dispose()
                   _updateInfo = Nothing
               End If
               Dim currentVersion = FileUtility.GetCurrentVersion()
               Dim list = New List(Of MosDataSet.UpdateInfoRow)
               ' Rows are collected first and removed afterwards, because removing them while the
               ' query enumerates the table would change the collection during enumeration.
               For Each row In From r In tmp.UpdateInfo Where New Version(r.Version) <= New Version(currentVersion)
                   list.Add(row)
               Next
               For Each row In list
                   tmp.UpdateInfo.RemoveUpdateInfoRow(row)
               Next
               _updateInfo = tmp

               RaiseEvent UpdateInfoChanged(Me, Nothing)

           Catch ex As Exception
               ' Every exception is logged and swallowed, so callers never see a failure from this
               ' method.
               LogUtility.WriteException(ex, TraceEventType.Error, "ReloadUpdateInfoBySupportSite")
           End Try
       End Sub

       ''' <summary>
       ''' Webサイトからアップデート情報をダウンロードする
       ''' </summary>
       <DebuggerStepThrough()> _
       Private Sub DownloadUpdatesInformation()
           ' When offline, any file left from an earlier run stays in place, and the caller loads
           ' that file.
           If Not IsUpdateAvaliable() Then
               Return
           End If

           '「update-info.xml」を取得する
           If UpdateInfoFileInfo.Exists Then
               ' The old file is removed first, so if every URL fails no file exists and the
               ' caller stops after raising the event.
               UpdateInfoFileInfo.Delete()
           End If
           Dim fileUrllist As List(Of String) = Split(UpdateInfoFileUrls, vbCrLf).ToList()
           Try
               ' URLs are tried in order, and the first successful download ends the loop. A
               ' failure is only written to debug output before the next URL is tried.
               For Each fileUrl As String In fileUrllist
                   Using webClient As New System.Net.WebClient()
                       ' Bypasses every cache so a stale copy is never used.
                       webClient.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
                       webClient.Encoding = System.Text.Encoding.UTF8

                       Try
                           LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod(), "更新プログラム情報のダウンロードを開始:" + fileUrl, TraceEventType.Information)
                           ' Lets pending window messages run before the download, which blocks
                           ' the calling thread.
                           System.Windows.Forms.Application.DoEvents()
                           webClient.DownloadFile(fileUrl, UpdateInfoFileInfo.FullName)
                           Debug.WriteLine(fileUrl)
                           Debug.WriteLine("ダウンロード成功")
                           Exit For

                       Catch ex As Exception
                           Debug.WriteLine(fileUrl)
                           Debug.WriteLine(ex.ToString())
                       End Try

                   End Using
               Next
           Catch ex As Exception
               LogUtility.WriteException(ex, TraceEventType.Critical, "DownloadUpdatesInformation Exception")
           End Try
       End Sub

       <DebuggerStepThrough()> _
       Private Function IsUpdateAvaliable() As Boolean
           If Not My.Computer.Network.IsAvailable Then
               Return False
           End If
           Dim lpdwFlags As Integer
           ' Both the framework network check and this connection-state call must succeed before
           ' anything is downloaded.
           If Not WinINetAPIUtility.InternetGetConnectedState(lpdwFlags, 0) Then
               Return False
           End If
           If String.IsNullOrEmpty(UpdateInfoFileUrls) OrElse "not supported".Equals(UpdateInfoFileUrls) Then
               Return False
           End If

           Return True
       End Function

       ''' <summary>
       ''' Raised after every reload that gets past the URL check, whether or not new data was
       ''' loaded.
       ''' </summary>
       Public Event UpdateInfoChanged(ByVal sender As Object, ByVal e As EventArgs)

   End Class
