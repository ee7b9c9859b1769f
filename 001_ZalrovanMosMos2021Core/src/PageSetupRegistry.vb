''' <summary>
''' Hands out one shared registry-value wrapper per page-setup value name, all under the Internet
''' Explorer PageSetup key. Each shared property passes a fixed name to GetRegistryValue.
''' GetRegistryValue normalizes the name with ToPropertyName and uses the result both as the
''' dictionary key and as the wrapper's name. It builds the wrapper on the first request and returns
''' that same instance on every later request. Shared fields of a generic class exist once per
''' closed type, so PageSetupRegistry(Of String) and PageSetupRegistry(Of Decimal) keep separate
''' caches. The private constructor forces every instance through this lookup, and reading and
''' writing the value is done by the base class.
''' </summary>
Public Class PageSetupRegistry(Of T)
    Inherits AbstractRegistry(Of T)

    Private Const PageSetupKey As String =
                     "Software\Microsoft\Internet Explorer\PageSetup"
    Private Shared values As Dictionary(Of String, PageSetupRegistry(Of T)) =
        New Dictionary(Of String, PageSetupRegistry(Of T))()

    Private Sub New(key As String, name As String)
        MyBase.New(key, name)
    End Sub

    Private Shared Function GetRegistryValue(name As String) As PageSetupRegistry(Of T)
        Return GetRegistryValue(PageSetupKey, name)
    End Function

    Private Shared Function GetRegistryValue(key As String, name As String) As PageSetupRegistry(Of T)
        name = ToPropertyName(name)
        If Not values.ContainsKey(name) Then
            values.Add(name, New PageSetupRegistry(Of T)(key, name))
        End If
        Return values(name)
    End Function

    Public Shared ReadOnly Property Header As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("header")
        End Get
    End Property

    Public Shared ReadOnly Property Footer As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("footer")
        End Get
    End Property

    Public Shared ReadOnly Property MarginBottom As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("margin_bottom")
        End Get
    End Property

    Public Shared ReadOnly Property MarginLeft As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("margin_left")
        End Get
    End Property

    Public Shared ReadOnly Property MarginRight As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("margin_right")
        End Get
    End Property

    Public Shared ReadOnly Property MarginTop As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("margin_top")
        End Get
    End Property

    Public Shared ReadOnly Property PrintBackground As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("Print_Background")
        End Get
    End Property

    Public Shared ReadOnly Property ShrinkToFit As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("Shrink_To_Fit")
        End Get
    End Property

    Public Shared ReadOnly Property Font As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("font")
        End Get
    End Property
End Class
