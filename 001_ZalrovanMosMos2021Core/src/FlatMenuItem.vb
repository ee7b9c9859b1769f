''' <summary>
''' FlatMenuControl を載せるメニュー項目です。載せた項目を押すと、この項目の Click が発生します。
''' </summary>
Public Class FlatMenuItem
    Inherits ToolStripControlHost

    ''' <summary>
    ''' 載せた項目の Click をこの項目の Click として発生させ終えたかです。
    ''' </summary>
    Private _clickRaised As Boolean

    Public Sub New(ByVal control As FlatMenuControl)
        MyBase.New(control)
        ' The .NET Framework host passes the control's Click on before this handler runs; Mono's
        ' host does not pass it on, so the handler does it then.
        AddHandler control.Click, AddressOf Control_Click
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        _clickRaised = True
        MyBase.OnClick(e)
    End Sub

    Private Sub Control_Click(sender As Object, e As EventArgs)
        If Not _clickRaised Then OnClick(e)
        _clickRaised = False
    End Sub

End Class
