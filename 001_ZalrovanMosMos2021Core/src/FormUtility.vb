' Gives a flat WinForms button the assembly's base color as its background and its sub color for
' both the hover and pressed states.
Imports System.Windows.Forms

Public Class FormUtility

    ''' <summary>
    ''' 指定したボタンに標準的なスタイルを適用します
    ''' </summary>
    Public Shared Sub ApplyResourcesColorToFlatButton(ByVal button As Button)
        With button
            .BackColor = AssemblyUtility.GetBaseColor()
            With .FlatAppearance
                .MouseDownBackColor = AssemblyUtility.GetBaseSubColor
                .MouseOverBackColor = AssemblyUtility.GetBaseSubColor
            End With
        End With
    End Sub

End Class
