''' <summary>
''' 使用不可の間だけコントロールの背景色を DisabledBackColor に替え、使用可に戻ると元の色に戻します。
''' </summary>
Friend NotInheritable Class DisabledBackColorKeeper

    Private ReadOnly _owner As Control
    Private _disabledBackColor As Color = Color.Empty
    Private _enabledBackColor As Color = Color.Empty
    ''' <summary>
    ''' True while the owner shows the disabled color; _enabledBackColor then holds the color to
    ''' restore.
    ''' </summary>
    Private _isSwapped As Boolean

    Public Sub New(ByVal owner As Control)
        _owner = owner
    End Sub

    Public Property DisabledBackColor As Color
        Get
            Return _disabledBackColor
        End Get
        Set(ByVal value As Color)
            _disabledBackColor = value
            Apply()
        End Set
    End Property

    ''' <summary>
    ''' 現在の Enabled に合わせて背景色を替えます。
    ''' </summary>
    Public Sub Apply()
        If Not _owner.Enabled AndAlso Not _disabledBackColor.IsEmpty Then
            ' The color is saved only on the first swap, so calling Apply again while disabled
            ' never saves the disabled color as the original.
            If Not _isSwapped Then
                _enabledBackColor = _owner.BackColor
                _isSwapped = True
            End If
            _owner.BackColor = _disabledBackColor
        ElseIf _isSwapped Then
            _isSwapped = False
            _owner.BackColor = _enabledBackColor
        End If
    End Sub

End Class
