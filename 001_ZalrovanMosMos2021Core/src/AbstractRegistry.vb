' Stores one typed value, named by Name, under the subkey Key of HKEY_CURRENT_USER, plus a
' separate value set kept in the nested subkey Key\Name. GetRegistoryInfo records whether the key
' exists, whether the value exists, and the value itself in a RegistoryInfo. SetRegistoryInfo
' writes such a snapshot back, so a snapshot taken before a change can later restore the key and
' value to that state. The dictionary pair GetValuesByRegistry and SetValuesToRegistry does the
' same for the nested subkey, with Nothing meaning the subkey is absent.
Imports Microsoft.Win32

Public MustInherit Class AbstractRegistry(Of T)
    Private ReadOnly _key As String
    Private ReadOnly _name As String
    Private _value As T

    Public ReadOnly Property Key As String
        Get
            Return _key
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return _name
        End Get
    End Property

    Public Sub New(ByVal key As String, ByVal name As String)
        _key = key
        _name = name
    End Sub

    Public Function GetRegistoryInfo() As RegistoryInfo(Of T)
        Using keyByRegistry As RegistryKey = Registry.CurrentUser.OpenSubKey(Me.Key, False)
            Dim hasKey As Boolean = keyByRegistry IsNot Nothing
            ' AndAlso stops the name lookup when the key is missing, so hasName can only be True
            ' when hasKey is True.
            Dim hasName As Boolean = hasKey AndAlso keyByRegistry.GetValueNames().Contains(Me.Name)
            Dim value = CType(Nothing, T)
            ' When the key or the value is missing, value stays at the default of T and the two
            ' flags record which of the two was absent.
            If Not hasKey OrElse Not hasName Then
            Else
                value = CType(keyByRegistry.GetValue(Me.Name), T)
            End If
            If hasKey Then keyByRegistry.Close()
            Return New RegistoryInfo(Of T)(hasKey, hasName, value)
        End Using
    End Function

    Public Sub SetRegistoryInfo(ByVal info As RegistoryInfo(Of T))
        ' A snapshot without the key deletes the whole subkey and stops there. If the key is
        ' already absent, control falls through and DeleteValue returns at once.
        If Not info.HasKey Then
            Dim keyByRegistry = Registry.CurrentUser.OpenSubKey(Me.Key)
            If keyByRegistry IsNot Nothing Then
                keyByRegistry.Close()
                Registry.CurrentUser.DeleteSubKey(Me.Key)
                Return
            End If
        End If

        ' A missing value is removed, and a present one is written back. SetValueToRegistry
        ' recreates the key if it has since been deleted.
        If Not info.HasName Then
            DeleteValue()
        Else
            SetValueToRegistry(info.Value)
        End If
    End Sub

    ''' <summary>
    ''' レジストリから値を取得して返す。
    ''' </summary>
    <Obsolete("Keyが無い場合、Nameが無い場合の両方でNothingが返ってくるため、レジストリのバックアップ→復元の際に判断ができない。GetRegistoryInfoを用いる事。")> _
    Public Function GetValueByRegistry() As T
        Using keyByRegistry As RegistryKey = Registry.CurrentUser.OpenSubKey(Me.Key, False)
            If keyByRegistry Is Nothing Then
                Return Nothing
            End If
            Dim value = CType(keyByRegistry.GetValue(Me.Name), T)
            keyByRegistry.Close()
            Return value
        End Using
    End Function

    ''' <summary>
    ''' Reads every value of Key\Name into a dictionary. For example, Key "A" and Name "B" give the
    ''' subkey "A\B". A missing subkey returns Nothing rather than an empty dictionary, which
    ''' SetValuesToRegistry treats as "delete the subkey".
    ''' </summary>
    Public Function GetValuesByRegistry() As Dictionary(Of String, Object)
        Dim dict As Dictionary(Of String, Object) = New Dictionary(Of String, Object)()
        Dim subKey As String = String.Format("{0}\{1}", Key, Name)
        Using keyByRegistry As RegistryKey = Registry.CurrentUser.OpenSubKey(subKey, False)
            If keyByRegistry Is Nothing Then
                Return Nothing
            End If
            For Each n As String In keyByRegistry.GetValueNames()
                dict.Add(n, keyByRegistry.GetValue(n))
            Next
        End Using
        Return dict
    End Function

    Public Sub SetValueToRegistry(ByVal value As T)
        ' CreateSubKey also creates any missing parent keys. The created key is closed and then
        ' reopened writable before the value is set.
        Using keyByRegistry As RegistryKey = Registry.CurrentUser.OpenSubKey(Me.Key, True)
            If keyByRegistry Is Nothing Then
                Registry.CurrentUser.CreateSubKey(Me.Key).Close()
                Using createdKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Me.Key, True)
                    createdKey.SetValue(Me.Name, value)
                End Using
            Else
                keyByRegistry.SetValue(Me.Name, value)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Makes Key\Name hold exactly the given values. Existing values are removed first, so names
    ''' missing from the dictionary do not survive. When values is Nothing, the subkey is removed
    ''' afterwards, even if it was only just created.
    ''' </summary>
    Public Sub SetValuesToRegistry(ByVal values As Dictionary(Of String, Object))
        Dim subKey As String = String.Format("{0}\{1}", Key, Name)
        Dim deleteKey As Boolean = False
        Using subKeyByRegistry As RegistryKey = Registry.CurrentUser.OpenSubKey(subKey, True)
            If subKeyByRegistry Is Nothing Then
                Registry.CurrentUser.CreateSubKey(subKey).Close()
                If values Is Nothing Then
                    deleteKey = True
                Else
                    Using createdSubKey As RegistryKey = Registry.CurrentUser.OpenSubKey(subKey, True)
                        For Each pair As KeyValuePair(Of String, Object) In values
                            createdSubKey.SetValue(pair.Key, pair.Value)
                        Next
                    End Using
                End If
            Else
                For Each n As String In subKeyByRegistry.GetValueNames()
                    subKeyByRegistry.DeleteValue(n, False)
                Next
                If values Is Nothing Then
                    deleteKey = True
                Else
                    For Each pair As KeyValuePair(Of String, Object) In values
                        subKeyByRegistry.SetValue(pair.Key, pair.Value)
                    Next
                End If
            End If
        End Using
        ' Deletion runs after the Using block has released the subkey's own handle, working
        ' through the parent key.
        If deleteKey Then
            Using keyByRegistry As RegistryKey = Registry.CurrentUser.OpenSubKey(Me.Key, True)
                If keyByRegistry Is Nothing Then Return
                Try
                    ' Passing False means a missing subkey raises no error. Any other failure is
                    ' written to debug output and swallowed.
                    keyByRegistry.DeleteSubKey(Me.Name, False)
                Catch ex As Exception
                    Debug.WriteLine("keyByRegistry.DeleteSubKey(Me.Name, False) でエラー")
                    Debug.WriteLine(ex.ToString())
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The key is opened only to test whether it exists, and the delete runs after that handle is
    ''' disposed. DeleteSubKey throws if the key still has child subkeys.
    ''' </summary>
    Public Sub DeleteKey()
        Using keyByRegistry As RegistryKey = Registry.CurrentUser.OpenSubKey(Me.Key, True)
            If keyByRegistry Is Nothing Then
                Return
            End If
        End Using
        Registry.CurrentUser.DeleteSubKey(Me.Key)
    End Sub

    Public Sub DeleteValue()
        Using keyByRegistry As RegistryKey = Registry.CurrentUser.OpenSubKey(Me.Key, True)
            If keyByRegistry Is Nothing Then
                Return
            End If
            ' Passing False makes deleting an absent value a no-op.
            keyByRegistry.DeleteValue(Me.Name, False)
        End Using
    End Sub

    ''' <summary>
    ''' Strips a leading "get_" (4 characters), so "get_Path" becomes "Path". Any other name is
    ''' returned unchanged.
    ''' </summary>
    Protected Shared Function ToPropertyName(ByVal name As String) As String
        If name.StartsWith("get_") Then
            Return name.Substring(4)
        ElseIf name.StartsWith("get_") Then
            Return name.Substring(4)
        Else
            Return name
        End If
    End Function

End Class
