' Static helpers over the entry assembly, or a given one. Resources are read through a
' ResourceManager whose base name is "<namespace of the first exported type>.Resources". Plug-in
' types are created by name inside that same namespace, and the product name comes from the
' assembly's attributes. The base colour is read once from a resource, with a fixed fallback.
' Three lighter variants are derived from it by adding fixed amounts per channel and clamping at
' 255, each cached in a shared field that uses Transparent to mean "not yet computed". Point
' limits and the time limit are numeric resource strings that throw when missing, and
' form-specific resources are named "<form name>_<item>".
Imports Zalrovan.Mos.Mos2021.Core.MosDataSet

Public Class AssemblyUtility
    ''' <summary>
    ''' For example, form "MainForm" and item "Text" give the resource name "MainForm_Text".
    ''' </summary>
    Private Const ResourceNameFormat As String = "{0}_{1}"
    Private Const BaseColorName As String = "BaseColorName"
    ''' <summary>
    ''' Transparent marks a colour that has not been computed yet. A colour built with FromArgb
    ''' never compares equal to it, so each getter computes its colour at most once per process.
    ''' </summary>
    Private Shared BaseColor As Color = Color.Transparent
    Private Shared BaseSubColor As Color = Color.Transparent
    Private Shared BaseSubColorForWhite As Color = Color.Transparent
    Private Shared BaseSubColorForWhiteLight As Color = Color.Transparent

    ''' <summary>
    ''' True whenever GetEntryAssembly returns Nothing, as happens when the code is entered from an
    ''' unmanaged host. Several getters return fixed values in that case instead of reading
    ''' resources.
    ''' </summary>
    Public Shared ReadOnly Property IsDesignMode() As Boolean
        Get
            Dim assembly = System.Reflection.Assembly.GetEntryAssembly()
            If assembly Is Nothing Then
                Return True
            Else
                Return False
            End If
End Get
End Property

    Public Shared Function GetNamespace(Optional targetAssembly As System.Reflection.Assembly = Nothing) As String
        Dim assembly As System.Reflection.Assembly
        If targetAssembly Is Nothing Then
            assembly = System.Reflection.Assembly.GetEntryAssembly()
        Else
            assembly = targetAssembly
        End If

        ' The namespace of the first exported type serves as the root namespace for both resource
        ' lookup and type creation by name.
        If assembly.GetExportedTypes()(0) Is Nothing Then
            Return Nothing
        End If
        Return assembly.GetExportedTypes()(0).Namespace
    End Function

    Public Shared Function GetResourceMosIcon(Optional targetAssembly As System.Reflection.Assembly = Nothing) As Icon
        Dim assembly As System.Reflection.Assembly
        If targetAssembly Is Nothing Then
            assembly = System.Reflection.Assembly.GetEntryAssembly()
        Else
            assembly = targetAssembly
        End If

        If assembly Is Nothing Then
            Return Nothing
        End If

        Dim ns As String = GetNamespace(assembly)
        If String.IsNullOrEmpty(ns) Then
            Return Nothing
        End If

        Dim rm = New System.Resources.ResourceManager(GetNamespace(assembly) & ".Resources", assembly)
        Return CType(rm.GetObject("MosIcon"), Icon)
    End Function

    Public Shared Function GetBaseColor(Optional targetAssembly As System.Reflection.Assembly = Nothing) As Color
        Dim assembly As System.Reflection.Assembly
        If targetAssembly Is Nothing Then
            assembly = System.Reflection.Assembly.GetEntryAssembly()
        Else
            assembly = targetAssembly
        End If

        ' Because of the cache, targetAssembly only matters on the first call. Later calls return
        ' the stored colour whatever assembly they pass.
        If BaseColor = Color.Transparent Then
            Dim colorString = GetResourceText(BaseColorName, assembly)
            If String.IsNullOrEmpty(colorString) Then
                ' A fixed fallback colour is used when the resource is missing or empty.
                colorString = "#87b0b8"
            End If
            BaseColor = ColorTranslator.FromHtml(colorString)
        End If
        Return BaseColor
    End Function

    Public Shared Function GetBaseSubColor() As Color
        If BaseSubColor = Color.Transparent Then
            Dim source = GetBaseColor()
            ' Byte plus an Integer literal yields an Integer, so the sum cannot overflow before
            ' the clamp. For example, R 200 becomes 233, while R 240 gives 273 and is clamped to
            ' 255.
            Dim r = source.R + 33
            Dim g = source.G + 33
            Dim b = source.B + 33
            If 255 < r Then
                r = 255
            End If
            If 255 < g Then
                g = 255
            End If
            If 255 < b Then
                b = 255
            End If
            BaseSubColor = Color.FromArgb(r, g, b)
        End If
        Return BaseSubColor
    End Function

    Public Shared Function GetBaseSubColorForWhite() As Color
        If BaseSubColorForWhite = Color.Transparent Then
            Dim source = GetBaseColor()
            ' Each channel gets a different offset here. A base of (100,100,100) becomes
            ' (226,198,213).
            Dim r = source.R + 126
            Dim g = source.G + 98
            Dim b = source.B + 113
            If 255 < r Then
                r = 255
            End If
            If 255 < g Then
                g = 255
            End If
            If 255 < b Then
                b = 255
            End If

            BaseSubColorForWhite = Color.FromArgb(r, g, b)
        End If
        Return BaseSubColorForWhite
    End Function


    Public Shared Function GetBaseSubColorForWhiteLight() As Color
        If BaseSubColorForWhiteLight = Color.Transparent Then
            Dim source = GetBaseColor()
            ' These offsets are 40 larger per channel than the previous variant. A base of
            ' (100,100,100) gives (266,238,253), which clamps to (255,238,253).
            Dim r = source.R + 166
            Dim g = source.G + 138
            Dim b = source.B + 153
            If 255 < r Then
                r = 255
            End If
            If 255 < g Then
                g = 255
            End If
            If 255 < b Then
                b = 255
            End If
            BaseSubColorForWhiteLight = Color.FromArgb(r, g, b)
        End If
        Return BaseSubColorForWhiteLight
    End Function

    Public Shared Function GetSuccessPoint() As Integer
        ' With no entry assembly, 700 is returned without consulting resources.
        If IsDesignMode Then Return 700

        Dim s = GetResourceText("SuccessPoint")
        ' A missing, empty or non-numeric value throws. CInt rounds numeric text that is not a
        ' whole number.
        If String.IsNullOrEmpty(s) OrElse Not IsNumeric(s) Then
            Throw New Exception("リソースファイルにテスト合格点を定義してください。")
        End If
        Return CInt(s)
    End Function

    Public Shared Function GetFullPoint() As Integer
        If IsDesignMode Then Return 1000

        Dim s = GetResourceText("FullPoint")
        If String.IsNullOrEmpty(s) OrElse Not IsNumeric(s) Then
            Throw New Exception("リソースファイルにテストの満点を定義してください。")
        End If
        Return CInt(s)
    End Function

    Public Shared Function GetRealModeTimeLimit() As Integer
        ' There is no design-mode default here. Without an entry assembly the text is empty and
        ' the exception is thrown.
        Dim s = GetResourceText("RealModeTimeLimit")
        If String.IsNullOrEmpty(s) OrElse Not IsNumeric(s) Then
            Throw New Exception("リソースファイルに本番モードの制限時間[分]を定義してください。")
        End If
        Return CInt(s)
    End Function

    Public Shared Function GetFormText(ByVal caller As Form) As String
        Return GetResourceText(String.Format(ResourceNameFormat, caller.Name, "Text"))
    End Function

    Friend Shared Function GetMessageText(ByVal messageType As MessageTypes) As String
        ' The enum member's name is the resource key.
        Return GetResourceText(messageType.ToString())
    End Function

    Friend Shared Function GetResourceText(ByVal resourceName As ResourceNames) As String
        Return GetResourceText(resourceName.ToString())
    End Function

    ''' <summary>
    ''' Returns String.Empty when there is no assembly. ResourceManager.GetString returns Nothing
    ''' for an unknown name, and the numeric getters test IsNullOrEmpty to catch both cases.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal name As String, Optional targetAssembly As System.Reflection.Assembly = Nothing) As String
        Dim assembly As System.Reflection.Assembly
        If targetAssembly Is Nothing Then
            assembly = System.Reflection.Assembly.GetEntryAssembly()
        Else
            assembly = targetAssembly
        End If

        If assembly Is Nothing Then
            Return String.Empty
        End If

        ' A new ResourceManager is built on every call, and nothing is cached.
        Dim rm = New System.Resources.ResourceManager(GetNamespace(assembly) & ".Resources", assembly)
        Return rm.GetString(name)
    End Function

    Public Shared Function GetResourceText(ByVal caller As Form, ByVal name As [Enum]) As String
        ' Uses a form-scoped key, so form "F" and enum member "Title" look up "F_Title".
        Return GetResourceText(String.Format(ResourceNameFormat, caller.Name, name.ToString()))
    End Function

    ''' <summary>
    ''' アプリケーション名を取得するメソッド
    ''' </summary>
    ''' <param name="targetAssembly">アプリケーション名を取得したい対象アセンブリ</param>
    ''' <returns>assemblyのアプリケーション名</returns>
    ''' <remarks>
    ''' 対象アセンブリのAssemblyInfo.vbを元に結果を返す（例：MOS2010_Excel_Expert）
    ''' 結果は意味的には PRODUCT と同じになる
    ''' </remarks>
    Public Shared Function GetApplicationName(Optional targetAssembly As System.Reflection.Assembly = Nothing) As String
        Dim assembly As System.Reflection.Assembly
        If targetAssembly Is Nothing Then
            assembly = System.Reflection.Assembly.GetEntryAssembly()
        Else
            assembly = targetAssembly
        End If
        ' The result is the AssemblyProduct attribute of the chosen assembly.
        Dim attributes = CType(Attribute. _
                                    GetCustomAttribute(assembly, GetType(System.Reflection.AssemblyProductAttribute)), System.Reflection.AssemblyProductAttribute)

        Return attributes.Product
    End Function

    Public Shared Function GetCourseApplicationExtension() As String
        Return GetResourceText("CourseApplicationExtension")
    End Function

    Public Shared Function GetCourseName() As String
        Return GetResourceText("CourseName")
    End Function

Public Shared Function GetMovieFileNameFormat() As String
Return GetResourceText("MovieFileNameFormat")
End Function

Public Shared Function GetInstructionBaseFormat() As String
Return GetResourceText("InstructionBase")
End Function

Public Shared Function GetBookName() As String
Return GetResourceText("BookName")
End Function

''' <summary>
''' リソースからビットマップを取得する
''' </summary>
Public Shared Function GetResourceBitmap(ByVal name As String, Optional targetAssembly As System.Reflection.Assembly = Nothing) As Bitmap

Dim assembly As System.Reflection.Assembly
If targetAssembly Is Nothing Then
assembly = System.Reflection.Assembly.GetEntryAssembly()
Else
assembly = targetAssembly
End If

Dim rm = New System.Resources.ResourceManager(GetNamespace(assembly) & ".Resources", assembly)
' A missing resource comes back as Nothing, since GetObject returns Nothing and the CType keeps
' it.
Return CType(rm.GetObject(name), Bitmap)

End Function

''' <summary>
''' リソースからビットマップを取得する
''' </summary>
Public Shared Function GetResourceBitmap(ByVal name As System.Enum) As Bitmap
Return GetResourceBitmap(name.ToString())
End Function

''' <summary>
''' リソースからビットマップを取得する
''' </summary>
Public Shared Function GetResourceBitmap(ByVal caller As System.Windows.Forms.Form, ByVal name As System.Enum) As Bitmap
' Looks up the form-scoped bitmap "<form name>_<enum member>".
Return GetResourceBitmap(String.Format(ResourceNameFormat, caller.Name, name.ToString()))
End Function

Public Shared Function GetVerifier(name As String) As AbstractVerifier
Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
' Assembly.CreateInstance returns Nothing when no type has that full name. The result is Nothing
' either when the type is absent or when it does not derive from AbstractVerifier.
Dim obj = assembly.CreateInstance(GetNamespace() & "." & name)

If TypeOf obj Is AbstractVerifier Then
Return CType(obj, AbstractVerifier)
End If
Return Nothing
End Function
    Public Shared Function GetSettingsWorker(name As String) As AbstractSettingsWorker
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
        ' Works the same way as GetVerifier: the type is created by name in the root namespace and
        ' its base type is checked.
        Dim obj = assembly.CreateInstance(GetNamespace() & "." & name)
        If TypeOf obj Is AbstractSettingsWorker Then
            Return CType(obj, AbstractSettingsWorker)
        End If
        Return Nothing
    End Function

    Public Shared Function GetStartupWorker(name As String, officeManager As AbstractOfficeManager) As AbstractStartupWorker
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
        Dim obj = assembly.CreateInstance(GetNamespace() & "." & name)
        If TypeOf obj Is AbstractStartupWorker Then
            Dim worker = CType(obj, AbstractStartupWorker)
            ' The office manager is assigned before the worker is returned, so callers receive it
            ' ready to use.
            worker.OfficeManager = officeManager
            Return worker
        End If

        Return Nothing
    End Function

End Class
