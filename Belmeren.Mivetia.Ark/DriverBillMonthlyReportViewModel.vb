' Holds the values for one printed driver bill: the biller's name, postcode and address, the bill
' date, the driver's code and name, the daily bill lines and two titles. Each property raises a
' change notification only when the new value differs, so bound report fields refresh once per
' real change. DriverBillMonthlyViewModel.Print fills one instance through its initializer and
' sends it twice, changing only ReportTitle in between. The only action is CloseCommand, which
' asks the view to close its window through the messenger.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports Belmeren.dss.Business
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.Windows
Imports Belmeren.Mivetia.Windows

Public NotInheritable Class DriverBillMonthlyReportViewModel
    Inherits Livet.ViewModel

#Region "プロパティ"

#Region "AccountAddress変更通知プロパティ"
    Private _AccountAddress As String

    ''' <summary>
    ''' 請求住所
    ''' </summary>
    Public Property AccountAddress() As String
        Get
            Return _AccountAddress
        End Get
        Set(ByVal value As String)
            ' Object.Equals treats two Nothing values as equal and compares strings by content, so
            ' assigning the same text again raises no notification.
            If (Not Object.Equals(_AccountAddress, value)) Then
                _AccountAddress = value
                RaisePropertyChanged("AccountAddress")
            End If
        End Set
    End Property
#End Region

#Region "AccountDate変更通知プロパティ"
    Private _AccountDate As Date

    ''' <summary>
    ''' 請求日
    ''' </summary>
    Public Property AccountDate() As Date
        Get
            Return _AccountDate
        End Get
        Set(ByVal value As Date)
            ' Date is a value type, so = compares the stored date and time, and reassigning the
            ' same moment leaves bound views untouched.
            If (Not ( _AccountDate = value ) ) Then
                _AccountDate = value
                RaisePropertyChanged("AccountDate")
            End If
        End Set
    End Property
#End Region

#Region "AccountName変更通知プロパティ"
    Private _AccountName As String

    ''' <summary>
    ''' 請求先名称
    ''' </summary>
    Public Property AccountName() As String
        Get
            Return _AccountName
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(_AccountName, value)) Then
                _AccountName = value
                RaisePropertyChanged("AccountName")
            End If
        End Set
    End Property
#End Region

#Region "AccountZipcode変更通知プロパティ"
    Private _AccountZipcode As String

    ''' <summary>
    ''' 請求郵便番号
    ''' </summary>
    Public Property AccountZipcode() As String
        Get
            Return _AccountZipcode
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(_AccountZipcode, value)) Then
                _AccountZipcode = value
                RaisePropertyChanged("AccountZipcode")
            End If
        End Set
    End Property
#End Region

#Region "Bills変更通知プロパティ"
    ''' <summary>
    ''' Stores the collection reference it is given rather than a copy, so when Print fills it, the
    ''' report holds the same instance as the monthly screen's Bills.
    ''' </summary>
    Private _Bills As ObservableCollection(Of DriverDailyBill)

    ''' <summary>
    ''' 請求明細
    ''' </summary>
    Public Property Bills() As ObservableCollection(Of DriverDailyBill)
        Get
            Return _Bills
        End Get
        Set(ByVal value As ObservableCollection(Of DriverDailyBill))
            ' ObservableCollection does not override Equals, so this compares references: a
            ' different collection with the same items still raises the notification.
            If (Not Object.Equals(_Bills, value)) Then
                _Bills = value
                RaisePropertyChanged("Bills")
            End If
        End Set
    End Property
#End Region

#Region "DriverCode変更通知プロパティ"
    Private _DriverCode As String

    ''' <summary>
    ''' ドライバーコード
    ''' </summary>
    Public Property DriverCode() As String
        Get
            Return _DriverCode
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(_DriverCode, value)) Then
                _DriverCode = value
                RaisePropertyChanged("DriverCode")
            End If
        End Set
    End Property
#End Region

#Region "DriverName変更通知プロパティ"
    Private _DriverName As String

    ''' <summary>
    ''' ドライバー名称
    ''' </summary>
    Public Property DriverName() As String
        Get
            Return _DriverName
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(_DriverName, value)) Then
                _DriverName = value
                RaisePropertyChanged("DriverName")
            End If
        End Set
    End Property
#End Region

#Region "ReportTitle変更通知プロパティ"
    ''' <summary>
    ''' Print sets this between its two sends, first to the invoice heading and then to the payment
    ''' statement heading, while Title is copied once from the monthly screen.
    ''' </summary>
    Private _ReportTitle As String

    ''' <summary>
    ''' プリントタイトル
    ''' </summary>
    Public Property ReportTitle() As String
        Get
            Return _ReportTitle
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(_ReportTitle, value)) Then
                _ReportTitle = value
                RaisePropertyChanged("ReportTitle")
            End If
        End Set
    End Property
#End Region

#Region "Title変更通知プロパティ"
    Private _Title As String

    ''' <summary>
    ''' プリントタイトル
    ''' </summary>
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            If (Not Object.Equals(_Title, value)) Then
                _Title = value
                RaisePropertyChanged("Title")
            End If
        End Set
    End Property
#End Region

#End Region

#Region "コマンド"

#Region "CloseCommand"
    ''' <summary>
    ''' Created on first read and then reused, so every binding gets the same command object.
    ''' </summary>
    Private _CloseCommand As ViewModelCommand
    Public ReadOnly Property CloseCommand() As ViewModelCommand
        Get
            If _CloseCommand Is Nothing Then
                _CloseCommand = New ViewModelCommand(AddressOf Close)
            End If
            Return _CloseCommand
        End Get
    End Property

    ''' <summary>
    ''' Raises a window action message under the key Close, which a view-side action registered for
    ''' that key turns into closing the window.
    ''' </summary>
    Private Sub Close()
        Me.Messenger.Raise( New WindowActionMessage( WindowAction.Close, "Close" ) )
    End Sub
#End Region

#End Region

#Region "メソッド"

    ''' <summary>
    ''' viewModelの初期化
    ''' </summary>
    Public Sub Initialize()
    End Sub

#End Region

End Class
