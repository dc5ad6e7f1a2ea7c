Imports System.ComponentModel

''' <summary>
''' 読み取り専用と使用不可のときの背景色を持つチェックボックスです。
''' </summary>
Public Class ExCheckBox
    Inherits CheckBox

    Private ReadOnly _backColors As DisabledBackColorKeeper
    ''' <summary>
    ''' Kept separately from AutoCheck, so the property reads back what was set.
    ''' </summary>
    Private _readOnly As Boolean

    Public Sub New()
        MyBase.New()
        ' The keeper is tied to this check box, so its disabled color is swapped independently of
        ' ReadOnly.
        _backColors = New DisabledBackColorKeeper(Me)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    ''' <summary>
    ''' 使用不可のときの背景色を取得または設定します。Empty のときは変えません。
    ''' </summary>
    Public Property DisabledBackColor As Color
        Get
            Return _backColors.DisabledBackColor
        End Get
        Set(ByVal value As Color)
            _backColors.DisabledBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' 読み取り専用のとき、利用者はチェック状態を変えられません (コードからは変えられます)。
    ''' </summary>
    <DefaultValue(False)>
    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value
            ' With AutoCheck False, a click no longer toggles Checked, but setting Checked in code
            ' still works and still raises CheckedChanged.
            AutoCheck = Not value
        End Set
    End Property

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        ' The disabled color is swapped before EnabledChanged handlers run. ReadOnly does not take
        ' part: a read-only box that stays enabled keeps its color.
        _backColors.Apply()
        MyBase.OnEnabledChanged(e)
    End Sub

End Class
