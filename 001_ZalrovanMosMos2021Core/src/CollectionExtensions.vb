''' <summary>
''' 列挙と配列の拡張メソッドです。
''' </summary>
Public Module CollectionExtensions

    ''' <summary>
    ''' 最初に一致する要素の位置を返します。見つからない場合は -1 を返します。
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function IndexOf(Of T)(source As IEnumerable(Of T), item As T) As Integer
        Dim index As Integer = 0
        For Each element As T In source
            ' The default comparer uses IEquatable(Of T) where T has it, else Object.Equals, and
            ' counts two Nothing values as equal, so searching for Nothing finds the first Nothing
            ' element.
            If EqualityComparer(Of T).Default.Equals(element, item) Then
                Return index
            End If
            ' Every visited element counts: in {a, b, a}, searching for a gives 0, and searching
            ' for c walks to the end and gives -1.
            index += 1
        Next
        Return -1
    End Function

    ''' <summary>
    ''' 辞書の各組に処理を行います。
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub ForEach(Of TKey, TValue)(source As Dictionary(Of TKey, TValue), action As Action(Of KeyValuePair(Of TKey, TValue)))
        For Each pair As KeyValuePair(Of TKey, TValue) In source
            ' Pairs come in the dictionary's own order, and changing the dictionary inside the
            ' action makes its enumerator throw.
            action(pair)
        Next
    End Sub

    ''' <summary>
    ''' 課題の状態を JSON 配列にします。
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ToJson(statuses As RealTestContent.TaskStatus()) As String
        Dim serializer As New Runtime.Serialization.Json.DataContractJsonSerializer(GetType(RealTestContent.TaskStatus()))
        Using stream As New IO.MemoryStream()
            serializer.WriteObject(stream, statuses)
            ' The serializer writes UTF-8 into the stream, so decoding the bytes as UTF-8 gives
            ' the JSON text.
            Return Text.Encoding.UTF8.GetString(stream.ToArray())
        End Using
    End Function

End Module
