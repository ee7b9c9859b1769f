' Holds application settings in one shared instance with a private constructor. Most setters raise
' ValueChanged with the property name and the new value as a string, so a listener can react to
' them. SettingsButton_Visible and ThumbnailNumberMode raise nothing. Test part groupings arrive
' as XML and are deserialized into PartSettings objects that are exposed read-only.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization


''' <summary>
''' 設定情報ユーティリティクラス
''' </summary>
Public Class SettingUtility

    ''' <summary>
    ''' Created when the class is first used; the private constructor keeps this the only instance.
    ''' </summary>
    Private Shared ReadOnly _instance As New SettingUtility
    Public Shared ReadOnly Property Instance() As SettingUtility
        Get
            Return _instance
        End Get
    End Property

    Private Sub New()

    End Sub

    ''' <summary>
    ''' 設定ボタンを表示するか?
    ''' </summary>
    Public Property SettingsButton_Visible As Boolean

    ''' <summary>
    ''' 結果DATファイル保存フォルダ
    ''' </summary>
    Private _resultDatSavePath As String
    Public Property ResultDatSavePath As String
        Get
            ' An empty or whitespace path falls back to the data folder. That default is stored
            ' and announced through ValueChanged, so listeners see it as if it had been set.
            If String.IsNullOrWhiteSpace(_resultDatSavePath) Then
                _resultDatSavePath = FileUtility.DataPath.FullName
                RaiseEvent ValueChanged("ResultDatSavePath", _resultDatSavePath)
            End If
            Return _resultDatSavePath
        End Get
        Set(value As String)
            _resultDatSavePath = value
            RaiseEvent ValueChanged("ResultDatSavePath", value)
        End Set
    End Property

    Private _userName As String
    Public Property UserName As String
        Get
            Return _userName
        End Get
        Set(value As String)
            _userName = value
            RaiseEvent ValueChanged("UserName", value)
        End Set
    End Property

    Private _lastUpdateVersion As String
    Public Property LastUpdateVersion As String
        Get
            Return _lastUpdateVersion
        End Get
        Set(value As String)
            _lastUpdateVersion = value
            RaiseEvent ValueChanged("LastUpdateVersion", value)
        End Set
    End Property

    ''' <summary>
    ''' ストアアプリ版を使用するか?
    ''' </summary>
    Private _useStoreApp As String
    Public Property UseStoreApp As String
        Get
            Return _useStoreApp
        End Get
        Set(value As String)
            _useStoreApp = value
            RaiseEvent ValueChanged("UseStoreApp", value)
        End Set
    End Property

    ''' <summary>
    ''' サムネイル番号表記
    ''' </summary>
    Public Enum ThumbnailNumberModes
        Large = 1
        Small = 2
    End Enum

    ''' <summary>
    ''' Plain auto-property: changing it raises no ValueChanged, so listeners never learn of the
    ''' change.
    ''' </summary>
    Public Property ThumbnailNumberMode As ThumbnailNumberModes = ThumbnailNumberModes.Large


    Private _testParts As List(Of PartSettings.TestPart)
    Public ReadOnly Property TestParts As List(Of PartSettings.TestPart)
        Get
            ' Nothing until SetTestPartSettings runs. The list itself is returned, so callers can
            ' change it without any event being raised.
            Return _testParts
        End Get
    End Property


    Private _useWait As String
    Public Property UseWait As String
        Get
            Return _useWait
        End Get
        Set(value As String)
            _useWait = value
            RaiseEvent ValueChanged("UseWait", value)
        End Set
    End Property


    Private _waitTime As String
    Public Property WaitTime As String
        Get
            Return _waitTime
        End Get
        Set(value As String)
            _waitTime = value
            RaiseEvent ValueChanged("WaitTime", value)
        End Set
    End Property

    Public Sub SetTestPartSettings(settings As String)
        Using sr = New StringReader(settings)
            ' DTD processing is prohibited and no resolver is set, so the XML cannot pull in
            ' external entities or documents.
            Using xr = XmlReader.Create(sr, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing})
                Dim serializer As New XmlSerializer(GetType(List(Of PartSettings.TestPart)))
                ' Replaces the whole list. Malformed XML makes Deserialize throw before the
                ' assignment, leaving the previous list in place.
                _testParts = DirectCast(serializer.Deserialize(xr), List(Of PartSettings.TestPart))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Listeners receive the property names as keys and every value as a string.
    ''' </summary>
    Public Event ValueChanged(key As String, value As String)
End Class

Namespace PartSettings

    <Serializable>
    Public Class TestPart
        Public PartNumber As Integer
        Public Caption As String
        ''' <summary>
        ''' Initialized so a part without Test elements still has an empty list rather than Nothing.
        ''' </summary>
        Public Tests As List(Of Test) = New List(Of Test)
    End Class

    <Serializable>
    Public Class Test
        Public Id As Integer
    End Class

End Namespace
