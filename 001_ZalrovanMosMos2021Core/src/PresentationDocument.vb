Imports DPa = DocumentFormat.OpenXml.Packaging

''' <summary>
''' PowerPointのプレゼンテーション(.pptx)を読み取り専用で開きます。PowerPoint2016Wrapperの各ラッパーが属する文書です。
''' </summary>
Public Class PresentationDocument
    Inherits OpenXmlDocument

    Sub New(file As IO.FileInfo)
        MyBase.New(file)
    End Sub

    ''' <summary>
    ''' The False argument opens the package without editing, so the presentation file stays read
    ''' only while the wrappers read it.
    ''' </summary>
    Protected Overrides Function Open(file As IO.FileInfo) As DPa.OpenXmlPackage
        Return DPa.PresentationDocument.Open(file.FullName, False)
    End Function

End Class
