' Holds one area's unit price record as a bindable object: two area names, an ID and a price. Each
' setter returns early when the new value equals the stored one. Otherwise it stores the value and
' raises a change notification with the property's name, so bound views refresh only on real
' changes.
Option Strict On
Option Explicit On
''' <summary>
''' エリア別販売単価用オブジェクト
''' </summary>
Public NotInheritable Class AreaPrice
    Inherits Livet.NotificationObject
#Region "プロパティ"
    ''' <summary>
    ''' エリア名１を取得、設定する
    ''' </summary>
    Public Property AreaName1 As String
        Get
            Return _AreaName1
        End Get
        Set(ByVal value As String)
            ' Object.Equals compares strings by value and accepts Nothing on either side, so
            ' assigning Nothing twice raises nothing.
            If Object.Equals(_AreaName1, value) Then Return
            _AreaName1 = value
            ' The string must match the property name exactly, or listeners bound to AreaName1
            ' never refresh.
            RaisePropertyChanged("AreaName1")
        End Set
    End Property
    Private _AreaName1 As String
    ''' <summary>
    ''' エリア名２を取得、設定する
    ''' </summary>
    Public Property AreaName2 As String
        Get
            Return _AreaName2
        End Get
        Set(ByVal value As String)
            If Object.Equals(_AreaName2, value) Then Return
            _AreaName2 = value
            RaisePropertyChanged("AreaName2")
        End Set
    End Property
    Private _AreaName2 As String
    ''' <summary>
    ''' IDを取得、設定する
    ''' </summary>
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            ' A new instance starts at 0, so setting Id to 0 raises no notification.
            If value = _Id Then Return
            _Id = value
            RaisePropertyChanged("Id")
        End Set
    End Property
    Private _Id As Integer
    ''' <summary>
    ''' 単価を取得、設定する
    ''' </summary>
    Public Property Price() As Decimal
        Get
            Return _Price
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality ignores scale: with 1.0 stored, assigning 1.00 returns here,
            ' keeping 1.0 without notifying.
            If value = _Price Then Return
            _Price = value
            RaisePropertyChanged("Price")
        End Set
    End Property
    Private _Price As Decimal
#End Region

End Class
