' Holds the driver chosen for an order and the fare, and carries out the dispatch. The constructor
' that takes an operator loads the list of active drivers. The view binds to Drivers and writes
' the chosen item into Driver. The Driver setter copies the driver's code and name into DriverCode
' and DriverName, then raises DriverSelected. Execute depends on that state: it dispatches only
' when Driver is set, and it uses DriverCode and Payment. Clear resets both, so the next order
' starts empty.
Imports Belmeren.Mivetia.Common
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports System.Collections.ObjectModel
Imports System.Windows

''' <summary>
''' 配車コントロール制御クラス
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class DriverControlViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' 運転者選択変更イベント用デリゲート宣言
    ''' </summary>
    ''' <param name="sender">引数objectをDriverControlViewModelにキャストして渡します。</param>
    ''' <param name="e">選択された運転者情報が格納されたDriverEventArgsオブジェクトを渡します。</param>
    ''' <remarks></remarks>
    Public Delegate Sub DriverSelectedEventHandler(ByVal sender As Object, ByVal e As DriverEventArgs)

    ''' <summary>
    ''' 運転者選択変更イベントを宣言します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DriverSelected As DriverSelectedEventHandler

    '***************************************************************************************
    'フィールドを定義
    '***************************************************************************************

    Private _Driver As Driver

    Private _driverCode As String

    Private _driverName As String

    Private _Drivers As ObservableCollection(Of Driver)

    Private _IsEnabledAgreedOnOrder As Boolean

    Private _isReadOnly As Boolean

    Private _Payment As Decimal

    '***************************************************************************************
    'コンストラクタ、デストラクタを定義
    '***************************************************************************************

    ''' <summary>
    ''' The instance DriverControl.xaml declares as its DataContext until its window hands it the operator's view
    ''' model: nothing is loaded.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Does nothing unless SystemInfo.HasInstance is true; in that case Drivers stays Nothing, so
    ''' anything bound to it shows no list.
    ''' </summary>
    Public Sub New(ByVal operatorInfo As OperatorInfo)
        If SystemInfo.HasInstance Then
            ' The operator is stored before the driver list is created on the next line, which is
            ' given _OperatorInfo.
            Me.OperatorInfo = operatorInfo
            ' The Global-qualified path is needed because inside this class the bare name Drivers
            ' resolves to the Drivers property, not to the business type.
            Drivers = Global.Belmeren.dss.Business.Drivers.Create(_OperatorInfo, DriverAciveType.Active, True, False)
            Payment = 0
            ' The system-wide setting is copied once; a later change in SystemInfo is not seen
            ' unless this property is set again.
            IsEnabledAgreedOnOrder = SystemInfo.IsEnabledAgreedOnOrder
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        ' Only drops the references; the collection and its drivers are not cleared, and nothing
        ' is released when Drivers was never loaded.
        If disposing AndAlso Drivers IsNot Nothing Then
            _Driver = Nothing
            _Drivers = Nothing
        End If
    End Sub

    '***************************************************************************************
    'プロパティを定義
    '***************************************************************************************

    ''' <summary>
    ''' 選択した運転者を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Driver As Driver
        Get
            Return _Driver
        End Get
        Set(value As Driver)
            ' Unlike the other setters there is no equality check, so assigning the same driver
            ' again still raises PropertyChanged and DriverSelected.
            _Driver = value
            RaisePropertyChanged(NameOf(Driver))
            ' DriverCode and DriverName always follow the selection; with Nothing both become
            ' Nothing, so a cleared selection never leaves an old code behind for Execute.
            If _Driver IsNot Nothing Then
                DriverCode = _Driver.DriverCode
                DriverName = _Driver.Name
            Else
                DriverCode = Nothing
                DriverName = Nothing
            End If
            ' Raised after DriverCode and DriverName are updated, so handlers that read them see
            ' the new values; the event args carry Nothing when the selection was cleared.
            RaiseEvent DriverSelected(Me, New DriverEventArgs(_Driver))
        End Set
    End Property

    ''' <summary>
    ''' 運転者のコードを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DriverCode As String
        Get
            Return _driverCode
        End Get
        Set(value As String)
            If Not Equals(_driverCode, value) Then
                _driverCode = value
                RaisePropertyChanged(NameOf(DriverCode))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 運転者の名前を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DriverName As String
        Get
            Return _driverName
        End Get
        Private Set(value As String)
            If Not Equals(_driverName, value) Then
                _driverName = value
                RaisePropertyChanged(NameOf(DriverName))
            End If
        End Set
    End Property

    ''' <summary>
    ''' コレクションを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Drivers As ObservableCollection(Of Driver)
        Get
            Return _Drivers
        End Get
        Private Set(value As ObservableCollection(Of Driver))
            ' Assigned only by the constructor that takes an operator.
            _Drivers = value
            RaisePropertyChanged(NameOf(Drivers))
        End Set
    End Property

    Public Property IsEnabledAgreedOnOrder As Boolean
        Get
            Return _IsEnabledAgreedOnOrder
        End Get
        Set(ByVal value As Boolean)
            If _IsEnabledAgreedOnOrder <> value Then
                _IsEnabledAgreedOnOrder = value
                RaisePropertyChanged(NameOf(IsEnabledAgreedOnOrder))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 読み取り専用かどうかを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsReadOnly As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(value As Boolean)
            If _isReadOnly <> value Then
                _isReadOnly = value
                RaisePropertyChanged(NameOf(IsReadOnly))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 運賃を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Payment As Decimal
        Get
            Return _Payment
        End Get
        Set(value As Decimal)
            ' No equality check, so every assignment raises PropertyChanged, including Clear
            ' resetting the fare to 0.
            _Payment = value
            RaisePropertyChanged(NameOf(Payment))
        End Set
    End Property

    '***************************************************************************************
    'メソッドを定義
    '***************************************************************************************

    ''' <summary>
    ''' 配車情報をクリアします。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Goes through the Driver setter, so DriverCode and DriverName are cleared and
        ' DriverSelected is raised with Nothing.
        Driver = Nothing
        Payment = 0
    End Sub

    ''' <summary>
    ''' 配車処理を実行します。
    ''' </summary>
    ''' <param name="orderId"></param>
    ''' <param name="addressFrom"></param>
    ''' <param name="addressTo"></param>
    ''' <param name="updateDate"></param>
    ''' <remarks></remarks>
    Public Sub Execute(orderId As Integer, addressFrom As String, addressTo As String, updateDate As Date)
        ' With no driver selected the call does nothing and shows no message.
        If Driver IsNot Nothing Then
            ' The code is read once, so the same value goes to the manager and into the
            ' confirmation text.
            Dim driverCode = Me.DriverCode
            ' The manager starts from SlipStatus.Accepted with the selected driver, both addresses
            ' and updateDate, and carries the current Payment.
            Dim slipManager As New DeliverManager(_OperatorInfo, orderId, SlipStatus.Accepted, driverCode, addressFrom, addressTo, updateDate) With {
                .Payment = Payment
            }
            ' Moves the slip to SlipStatus.Arranged; a False result skips the confirmation, and
            ' nothing here reports it.
            Dim ok = slipManager.DeliverSpot(SlipStatus.Arranged, True)
            If ok Then
                Dim orderCode As String = Global.Belmeren.dss.Business.Order.GetOrderCode(orderId)
                ' A Topmost owner window that is never shown keeps the message box above other
                ' windows; it is closed right after the box returns.
                Dim owner As New Window With {
                    .Topmost = True
                }
                ' The message shows the order code looked up from orderId and the driver code,
                ' labelled with the SystemInfo value stored under "DriverJapaneseName".
                MessageBox.Show(owner, String.Format("配車しました。{0}{1}伝票番号 = [{2}]{3}{4}コード = [{5}]",
                                                     vbNewLine, vbNewLine, orderCode, vbNewLine,
                                                     SystemInfo.Value("DriverJapaneseName"), driverCode),
                                "登録完了", MessageBoxButton.OK, MessageBoxImage.None)
                owner.Close()
            End If
        End If
    End Sub

End Class
