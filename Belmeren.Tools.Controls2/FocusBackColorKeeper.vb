''' <summary>
''' フォーカスがある間だけコントロールの背景色を FocusBackColor に替え、フォーカスが離れると元の色に戻します。
''' </summary>
Friend NotInheritable Class FocusBackColorKeeper

    Private ReadOnly _owner As Control
    ''' <summary>
    ''' Holds the colour captured at Enter so that Leave can put it back.
    ''' </summary>
    Private _unfocusedBackColor As Color = Color.Empty
    ''' <summary>
    ''' Guards against a second Enter overwriting the saved colour with the focus colour.
    ''' </summary>
    Private _isSwapped As Boolean

    Public Sub New(ByVal owner As Control)
        _owner = owner
        AddHandler owner.Enter, AddressOf OnEnter
        AddHandler owner.Leave, AddressOf OnLeave
    End Sub

    ''' <summary>フォーカスがある間の背景色。Empty のときは変えません。</summary>
    Public Property FocusBackColor As Color = Color.Empty

    Private Sub OnEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' An Empty focus colour means no swap, so the control's own colour stays as it is.
        If FocusBackColor.IsEmpty OrElse _isSwapped Then
            Return
        End If
        _unfocusedBackColor = _owner.BackColor
        _isSwapped = True
        _owner.BackColor = FocusBackColor
    End Sub

    Private Sub OnLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Without a swap there is nothing to restore, so a colour set while unswapped survives
        ' Leave.
        If Not _isSwapped Then
            Return
        End If
        _isSwapped = False
        _owner.BackColor = _unfocusedBackColor
    End Sub

End Class
