Imports System.ComponentModel

''' <summary>
''' 選択されたときの値 (CheckedValue) を持つラジオボタンです。ExPanel / ExGroupBox の CheckedValue に使われます。
''' </summary>
Public Class ExRadioButton
    Inherits RadioButton

    Private ReadOnly _backColors As DisabledBackColorKeeper
    Private _readOnly As Boolean

    Public Sub New()
        MyBase.New()
        _backColors = New DisabledBackColorKeeper(Me)
    End Sub

    ''' <summary>
    ''' 選ばれたときにグループ (ExPanel・ExGroupBox) の CheckedValue になる値。設計時に書かない既定値は 1 です。
    ''' </summary>
    <DefaultValue(1)>
    Public Property CheckedValue As Object = 1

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
    ''' 読み取り専用のとき、利用者は選択を変えられません (コードからは変えられます)。
    ''' </summary>
    <DefaultValue(False)>
    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal value As Boolean)
            _readOnly = value
            AutoCheck = Not value
        End Set
    End Property

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        _backColors.Apply()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
        ' With AutoCheck off (read only) WinForms no longer clears the sibling buttons, so it is
        ' done here to keep one selection per container.
        If Checked AndAlso Not AutoCheck AndAlso Parent IsNot Nothing Then
            For Each sibling As Control In Parent.Controls
                Dim other = TryCast(sibling, RadioButton)
                If other IsNot Nothing AndAlso other IsNot Me AndAlso other.Checked Then
                    other.Checked = False
                End If
            Next
        End If
        MyBase.OnCheckedChanged(e)
    End Sub

End Class
