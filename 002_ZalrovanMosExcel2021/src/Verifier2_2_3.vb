' Checks Excel's quick access toolbar settings outside the workbook. The registry style value must
' be one of six accepted values. The Excel.officeUI file in the Office UI settings directory must
' then list the FileSaveAsPdfOrXps control as visible. VerifyInnerMistake instead passes only when
' the work workbook carries no toolbar customizations part of its own.
Imports System.IO
Imports System.Xml
Imports Zalrovan.Mos.Mos2021.Core

Public Class Verifier2_2_3
    Inherits AbstractSpreadsheetVerifier

    Const IdQFileSaveAsPdfOrXps As String = "mso:FileSaveAsPdfOrXps"

    Protected Overrides Function VerifyInner() As Boolean

        Dim RegistoryInfo As RegistoryInfo(Of Integer) = ExcelRegistry(Of Integer).QuickAccessToolbarStyle.GetRegistoryInfo()
        Dim fileSaveAsPdfOrXpsVisibled As Boolean

        ' Without the registry key there is no toolbar style to judge, so the check fails.
        If RegistoryInfo.HasKey = False Then
            Return False
        End If

        ' The empty first Case lets the six listed values continue to the file check; any other
        ' value, such as 0, fails.
        Select Case RegistoryInfo.Value
            Case 17, 21, 29, 529, 533, 541
            Case Else
                Return False
        End Select

        Dim quickAccessToolbarFile As FileInfo = New FileInfo(Path.Combine(FileUtility.GetOfficeUiSettingsDirectory().FullName, "Excel.officeUI"))

        If quickAccessToolbarFile.Exists = False Then
            Return False
        End If


        Dim quickAccessToolbarDocument = New XmlDocument
        ' With no resolver, Load does not fetch external resources such as a DTD referenced by the
        ' file.
        quickAccessToolbarDocument.XmlResolver = Nothing
        quickAccessToolbarDocument.Load(quickAccessToolbarFile.FullName)

        Dim rootElement As XmlElement = quickAccessToolbarDocument.DocumentElement

        If rootElement Is Nothing Then
            Return False
        End If

        fileSaveAsPdfOrXpsVisibled = False

        ' Every mso:control element is visited, so if the id appears more than once the last one
        ' decides. Only the exact lowercase text "true" counts as visible, and the result stays
        ' false when no control has the id.
        For Each customElement As XmlElement In rootElement.GetElementsByTagName("mso:control")

            Dim idQ As String = customElement.GetAttribute("idQ")

            If idQ <> IdQFileSaveAsPdfOrXps Then
                Continue For
            End If

            fileSaveAsPdfOrXpsVisibled = "true".Equals(customElement.GetAttribute("visible"))


        Next

        Return fileSaveAsPdfOrXpsVisibled

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        If WorkDocument.Document.QuickAccessToolbarCustomizationsPart IsNot Nothing Then
            Return False
        End If

        Return True

    End Function

End Class
