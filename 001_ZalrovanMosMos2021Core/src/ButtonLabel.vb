''' <summary>
''' ボタンとして機能するラベルです。
''' </summary>
Public Class ButtonLabel
    Inherits Label

    ''' <summary>
    ''' Backing field that the mouse handlers read directly, so hover colors always follow the last
    ''' value stored through IsBold.
    ''' </summary>
    Private _IsBold As Boolean

    ''' <summary>
    ''' 太字を指定します。
    ''' </summary>
    Public Property IsBold As Boolean
        Get
            Return _IsBold
        End Get
        Set(value As Boolean)
            _IsBold = value

            ' 通常時の表示を設定します。
            Me.Font = New Font(Me.Font, If(_IsBold, FontStyle.Bold, FontStyle.Regular))
            ' At rest, bold text is black and regular text is dark gray (72, 72, 72).
            If (_IsBold) Then
                Me.ForeColor = Color.Black
            Else
                Me.ForeColor = Color.FromArgb(72, 72, 72)
            End If
        End Set
    End Property

    ''' <summary>
    ''' マウス進入処理です。
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param >
    ''' <param name="e">イベントデータ</param >
    Private Sub ButtonLabel_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter

        ' マウス通過後の表示を設定します。
        Me.Font = New Font(Me.Font, If(_IsBold, FontStyle.Bold, FontStyle.Regular))
        ' On hover the two colors swap: bold fades to gray and regular darkens to black, so the
        ' text visibly changes in both cases.
        If (_IsBold) Then
            Me.ForeColor = Color.FromArgb(72, 72, 72)
        Else
            Me.ForeColor = Color.Black
        End If

    End Sub

    ''' <summary>
    ''' マウス退去処理です。
    ''' </summary>
    ''' <param name="sender">イベント発生元のオブジェクト</param >
    ''' <param name="e">イベントデータ</param >
    Private Sub ButtonLabel_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave

        ' マウス退去後の表示を設定します。
        Me.IsBold = Me.IsBold
        ' The self-assignment above reruns the IsBold setter, which restores the resting font and
        ' color; the background is also reset here.
        Me.BackColor = Color.Transparent

    End Sub

End Class
