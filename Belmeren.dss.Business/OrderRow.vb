Imports Livet
Imports System.ComponentModel
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tools.Utilities


''' <summary>
''' OrdersDataGrid-ViewSource 1行
''' </summary>
Public NotInheritable Class OrderRow
    Inherits NotificationObject

    ''' <summary>
    ''' Most editable values come in pairs. An Origin or DB-value property holds the saved value
    ''' and resets the UI value and its IsModified flag; the UI property's setter recomputes
    ''' that flag against it. _account and _charge are created at first database use and kept
    ''' for the life of the row.
    ''' </summary>
    Private _account As Account
    ''' <summary>
    ''' The charge calculator shared by ChargeTable and every Calculate method. SetCharge builds it
    ''' from the slip values in place at that moment. Nothing in this class sets it back to Nothing,
    ''' so each charge edit after the first assigns its value onto this same instance.
    ''' </summary>
    Private _charge As Charge

    ''' <summary>
    ''' Every field starts at its type default. IsBilled stays False until 請求番号 is set.
    ''' </summary>
    Public Sub New()
    End Sub

#Region "フラグ"
    ''' <summary>
    ''' The setter is private. Only the 請求番号 setter changes this flag.
    ''' </summary>
    Private _IsBilled As Boolean
    ''' <summary>
    ''' 請求済フラグ
    ''' </summary>
    Public Property IsBilled As Boolean
        Get
            ' The six editable charge setters (base, discount, regular-run, sales toll, advance
            ' toll and tax) read this as a gate. While it is True, each of them returns before
            ' writing its field, raising a notification or recalculating.
            Return _IsBilled
        End Get
        Private Set(value As Boolean)
            ' The guard means a change of 請求番号 from one non-empty number to another leaves this
            ' flag True and raises nothing for IsBilled. Only a move between empty and non-empty
            ' notifies.
            If _IsBilled = value Then Return
            _IsBilled = value
            ' The name is passed as a literal string, like every notification in this class, so
            ' renaming the property needs the string changed as well.
            RaisePropertyChanged("IsBilled")
        End Set
    End Property

    ''' <summary>
    ''' Selection flag for the grid row. Nothing in this class reads it. SetOriginCharge sets it
    ''' back to False when it takes a new charge baseline.
    ''' </summary>
    Private _IsChecked As Boolean
    ''' <summary>
    ''' 選択フラグ
    ''' </summary>
    Public Property IsChecked As Boolean
        Get
            Return _IsChecked
        End Get
        Set(value As Boolean)
            ' An equal value returns before the field or the notification. A binding that writes
            ' back the value it just read therefore causes no further PropertyChanged.
            If _IsChecked = value Then Return
            _IsChecked = value
            RaisePropertyChanged("IsChecked")
        End Set
    End Property

    ''' <summary>
    ''' Set by the charge recalculations and cleared by SetOriginCharge.
    ''' </summary>
    Private _IsModified As Boolean
    ''' <summary>
    ''' 更新フラグ
    ''' </summary>
    Public Property IsModified As Boolean
        Get
            ' Row-level flag, separate from the per-field flags such as IsModified合計. Once a
            ' recalculation sets it, it stays True even if later edits bring every charge back to
            ' its saved value, because only SetOriginCharge clears it.
            Return _IsModified
        End Get
        Set(value As Boolean)
            ' Same guard as the other flag setters, so assigning True on every recalculation
            ' raises IsModified only on the first one after a reset.
            If _IsModified = value Then Return
            _IsModified = value
            RaisePropertyChanged("IsModified")
        End Set
    End Property

    Private _IsModifiedTag1 As Boolean
    ''' <summary>
    ''' Paired with Tag1. The Tag1 setter writes it through this setter. OriginTag1 resets the field
    ''' directly and then raises this name itself.
    ''' </summary>
    Public Property IsModifiedTag1 As Boolean
        Get
            Return _IsModifiedTag1
        End Get
        Set(value As Boolean)
            If _IsModifiedTag1 = value Then Return
            _IsModifiedTag1 = value
            RaisePropertyChanged("IsModifiedTag1")
        End Set
    End Property

    Private _IsModifiedTag2 As Boolean
    ''' <summary>
    ''' Same pairing as IsModifiedTag1, for Tag2 and OriginTag2.
    ''' </summary>
    Public Property IsModifiedTag2 As Boolean
        Get
            Return _IsModifiedTag2
        End Get
        Set(value As Boolean)
            If _IsModifiedTag2 = value Then Return
            _IsModifiedTag2 = value
            RaisePropertyChanged("IsModifiedTag2")
        End Set
    End Property

    Private _IsModifiedTag3 As Boolean
    ''' <summary>
    ''' Same pairing as IsModifiedTag1, for Tag3 and OriginTag3.
    ''' </summary>
    Public Property IsModifiedTag3 As Boolean
        Get
            Return _IsModifiedTag3
        End Get
        Set(value As Boolean)
            If _IsModifiedTag3 = value Then Return
            _IsModifiedTag3 = value
            RaisePropertyChanged("IsModifiedTag3")
        End Set
    End Property

    Private _IsModifiedTag4 As Boolean
    ''' <summary>
    ''' Same pairing as IsModifiedTag1, for Tag4 and OriginTag4.
    ''' </summary>
    Public Property IsModifiedTag4 As Boolean
        Get
            Return _IsModifiedTag4
        End Get
        Set(value As Boolean)
            If _IsModifiedTag4 = value Then Return
            _IsModifiedTag4 = value
            RaisePropertyChanged("IsModifiedTag4")
        End Set
    End Property

    ''' <summary>
    ''' Loads the saved value. The current Tag1 and IsModifiedTag1 are written through their
    ''' fields, so the Tag1 setter's comparison does not run. There is no unchanged check, so a
    ''' reload always discards an edit. OriginTag1 itself is not raised.
    ''' </summary>
    Private _OriginTag1 As Boolean
    Public Property OriginTag1 As Boolean
        Get
            Return _OriginTag1
        End Get
        Set(value As Boolean)
            ' All three fields are written before either notification, so a handler that reacts to
            ' Tag1 already sees IsModifiedTag1 as False.
            _OriginTag1 = value
            _Tag1 = value
            _IsModifiedTag1 = False
            ' Tag1 is raised even when the reloaded value equals the current one, because nothing
            ' compares them first.
            RaisePropertyChanged("Tag1")
            RaisePropertyChanged("IsModifiedTag1")
        End Set
    End Property

    ''' <summary>
    ''' Same rules as OriginTag1.
    ''' </summary>
    Private _OriginTag2 As Boolean
    Public Property OriginTag2 As Boolean
        Get
            Return _OriginTag2
        End Get
        Set(value As Boolean)
            ' Writes the saved value, the current value and the flag in the same order as
            ' OriginTag1, so the Tag2 setter's comparison never runs on a reload.
            _OriginTag2 = value
            _Tag2 = value
            _IsModifiedTag2 = False
            RaisePropertyChanged("Tag2")
            RaisePropertyChanged("IsModifiedTag2")
        End Set
    End Property

    ''' <summary>
    ''' Same rules as OriginTag1.
    ''' </summary>
    Private _OriginTag3 As Boolean
    Public Property OriginTag3 As Boolean
        Get
            Return _OriginTag3
        End Get
        Set(value As Boolean)
            ' Same field-first reload as OriginTag1, for Tag3.
            _OriginTag3 = value
            _Tag3 = value
            _IsModifiedTag3 = False
            RaisePropertyChanged("Tag3")
            RaisePropertyChanged("IsModifiedTag3")
        End Set
    End Property

    ''' <summary>
    ''' Same rules as OriginTag1.
    ''' </summary>
    Private _OriginTag4 As Boolean
    Public Property OriginTag4 As Boolean
        Get
            Return _OriginTag4
        End Get
        Set(value As Boolean)
            ' Same field-first reload as OriginTag1, for Tag4.
            _OriginTag4 = value
            _Tag4 = value
            _IsModifiedTag4 = False
            RaisePropertyChanged("Tag4")
            RaisePropertyChanged("IsModifiedTag4")
        End Set
    End Property

    ''' <summary>
    ''' The flag compares against the saved value, so toggling back to it clears IsModifiedTag1.
    ''' </summary>
    Private _Tag1 As Boolean
    Public Property Tag1 As Boolean
        Get
            Return _Tag1
        End Get
        Set(value As Boolean)
            ' Returning on an equal value also skips recomputing the flag, which cannot change
            ' when Tag1 does not.
            If _Tag1 = value Then Return
            _Tag1 = value
            ' Example: with OriginTag1 False, setting Tag1 to True gives Not (True = False), so
            ' the flag is True. Setting Tag1 back to False gives Not (False = False), so the flag
            ' is False. The flag's notification fires before the one for Tag1.
            IsModifiedTag1 = Not (_Tag1 = OriginTag1)
            RaisePropertyChanged("Tag1")
        End Set
    End Property

    Private _Tag2 As Boolean
    Public Property Tag2 As Boolean
        Get
            Return _Tag2
        End Get
        Set(value As Boolean)
            If _Tag2 = value Then Return
            _Tag2 = value
            ' Same comparison as Tag1, against OriginTag2.
            IsModifiedTag2 = Not (_Tag2 = OriginTag2)
            RaisePropertyChanged("Tag2")
        End Set
    End Property

    Private _Tag3 As Boolean
    Public Property Tag3 As Boolean
        Get
            Return _Tag3
        End Get
        Set(value As Boolean)
            If _Tag3 = value Then Return
            _Tag3 = value
            ' Same comparison as Tag1, against OriginTag3.
            IsModifiedTag3 = Not (_Tag3 = OriginTag3)
            RaisePropertyChanged("Tag3")
        End Set
    End Property

    Private _Tag4 As Boolean
    Public Property Tag4 As Boolean
        Get
            Return _Tag4
        End Get
        Set(value As Boolean)
            If _Tag4 = value Then Return
            _Tag4 = value
            ' Same comparison as Tag1, against OriginTag4.
            IsModifiedTag4 = Not (_Tag4 = OriginTag4)
            RaisePropertyChanged("Tag4")
        End Set
    End Property

    Private _Visibility As System.Windows.Visibility
    ''' <summary>
    ''' Typed as the WPF Visibility enum, so this row depends on the WPF assembly. A new row starts
    ''' at the enum's zero value, Visible, because nothing in this class assigns it.
    ''' </summary>
    Public Property Visibility As System.Windows.Visibility
        Get
            Return _Visibility
        End Get
        Set(value As System.Windows.Visibility)
            If _Visibility = value Then Return
            _Visibility = value
            RaisePropertyChanged("Visibility")
        End Set
    End Property
#End Region

#Region "伝票"
    Private _伝票ID As Integer
    ''' <summary>
    ''' 伝票ID
    ''' </summary>
    Public Property 伝票ID As Integer
        Get
            Return _伝票ID
        End Get
        Set(value As Integer)
            ' Integer comparison. Setting the same ID twice raises nothing.
            If _伝票ID = value Then Return
            _伝票ID = value
            RaisePropertyChanged("伝票ID")
        End Set
    End Property

    ''' <summary>
    ''' Shown in the GetHistroryCustomer dialog text and copied to Order.Code, including for deleted
    ''' slips.
    ''' </summary>
    Private _伝票番号 As String
    ''' <summary>
    ''' 伝票番号
    ''' </summary>
    Public Property 伝票番号 As String
        Get
            Return _伝票番号
        End Get
        Set(value As String)
            ' This Equals is the shared Object.Equals, which compares strings ordinally and treats
            ' Nothing and "" as different. Moving from Nothing to "" therefore raises here, while
            ' the 指定 setters that use = ignore that change.
            If Equals(_伝票番号, value) Then Return
            _伝票番号 = value
            RaisePropertyChanged("伝票番号")
        End Set
    End Property

    ''' <summary>
    ''' Gates two editable charges. The base charge accepts edits only while this is 100, and the
    ''' regular-run amount only for 110, 111, 120 and 121. A new value changes which edits are
    ''' accepted from then on. It is also copied to Order.SlipType.
    ''' </summary>
    Private _伝票種別ID As Integer
    ''' <summary>
    ''' 伝票種別ID
    ''' </summary>
    Public Property 伝票種別ID As Integer
        Get
            Return _伝票種別ID
        End Get
        Set(value As Integer)
            If _伝票種別ID = value Then Return
            _伝票種別ID = value
            RaisePropertyChanged("伝票種別ID")
        End Set
    End Property

    ''' <summary>
    ''' Display text. Nothing here keeps it in step with 伝票種別ID.
    ''' </summary>
    Private _伝票種別 As String
    ''' <summary>
    ''' 伝票種別
    ''' </summary>
    Public Property 伝票種別 As String
        Get
            Return _伝票種別
        End Get
        Set(value As String)
            If Equals(_伝票種別, value) Then Return
            _伝票種別 = value
            RaisePropertyChanged("伝票種別")
        End Set
    End Property

    ''' <summary>
    ''' Copied to Order.RegularId. No charge logic in this class reads it.
    ''' </summary>
    Private _定期便ID As Integer
    ''' <summary>
    ''' 定期便ID
    ''' </summary>
    Public Property 定期便ID As Integer
        Get
            Return _定期便ID
        End Get
        Set(value As Integer)
            If _定期便ID = value Then Return
            _定期便ID = value
            RaisePropertyChanged("定期便ID")
        End Set
    End Property

    ''' <summary>
    ''' Display name only. GetOrder copies the ID, not this text.
    ''' </summary>
    Private _定期便名 As String
    ''' <summary>
    ''' 定期便名
    ''' </summary>
    Public Property 定期便名 As String
        Get
            Return _定期便名
        End Get
        Set(value As String)
            If Equals(_定期便名, value) Then Return
            _定期便名 = value
            RaisePropertyChanged("定期便名")
        End Set
    End Property

    ''' <summary>
    ''' SetCharge passes it to SetRateManager when the Charge is first built, and GetOrder copies it
    ''' to Order.PatternId.
    ''' </summary>
    Private _配送種別ID As Integer
    ''' <summary>
    ''' 配送種別ID
    ''' </summary>
    Public Property 配送種別ID As Integer
        Get
            Return _配送種別ID
        End Get
        Set(value As Integer)
            If _配送種別ID = value Then Return
            _配送種別ID = value
            RaisePropertyChanged("配送種別ID")
        End Set
    End Property

    ''' <summary>
    ''' Display text paired with 配送種別ID and not derived from it here.
    ''' </summary>
    Private _配送種別 As String
    ''' <summary>
    ''' 配送種別
    ''' </summary>
    Public Property 配送種別 As String
        Get
            Return _配送種別
        End Get
        Set(value As String)
            If Equals(_配送種別, value) Then Return
            _配送種別 = value
            RaisePropertyChanged("配送種別")
        End Set
    End Property

    ''' <summary>
    ''' GetOrder compares it with 20 to decide whether driver 01's payment becomes AgreedValue.
    ''' SetFinishedStatus and SetFixedStatus overwrite it with a SlipStatus value.
    ''' </summary>
    Private _配送状態ID As Integer
    ''' <summary>
    ''' 配送状態ID
    ''' </summary>
    Public Property 配送状態ID As Integer
        Get
            Return _配送状態ID
        End Get
        Set(value As Integer)
            If _配送状態ID = value Then Return
            _配送状態ID = value
            RaisePropertyChanged("配送状態ID")
        End Set
    End Property

    ''' <summary>
    ''' Status text. GetOrder copies it to StatusName for a slip that is not deleted. A deleted slip
    ''' gets the fixed "削除済" text instead.
    ''' </summary>
    Private _配送状態 As String
    ''' <summary>
    ''' 配送状態
    ''' </summary>
    Public Property 配送状態 As String
        Get
            Return _配送状態
        End Get
        Set(value As String)
            If Equals(_配送状態, value) Then Return
            _配送状態 = value
            RaisePropertyChanged("配送状態")
        End Set
    End Property

    ''' <summary>
    ''' Copied to Order.PaymentWay.
    ''' </summary>
    Private _支払方法ID As Integer
    ''' <summary>
    ''' 支払方法ID
    ''' </summary>
    Public Property 支払方法ID As Integer
        Get
            Return _支払方法ID
        End Get
        Set(value As Integer)
            If _支払方法ID = value Then Return
            _支払方法ID = value
            RaisePropertyChanged("支払方法ID")
        End Set
    End Property

    ''' <summary>
    ''' Display text for 支払方法ID. Nothing here derives one from the other.
    ''' </summary>
    Private _支払方法 As String
    ''' <summary>
    ''' 支払方法
    ''' </summary>
    Public Property 支払方法 As String
        Get
            Return _支払方法
        End Get
        Set(value As String)
            If Equals(_支払方法, value) Then Return
            _支払方法 = value
            RaisePropertyChanged("支払方法")
        End Set
    End Property

    ''' <summary>
    ''' Copied to Order.RouteConfig.
    ''' </summary>
    Private _ルート検索設定 As Integer
    ''' <summary>
    ''' ルート検索設定
    ''' </summary>
    Public Property ルート検索設定 As Integer
        Get
            Return _ルート検索設定
        End Get
        Set(value As Integer)
            If _ルート検索設定 = value Then Return
            _ルート検索設定 = value
            RaisePropertyChanged("ルート検索設定")
        End Set
    End Property

    ''' <summary>
    ''' Setting this number also derives IsBilled.
    ''' </summary>
    Private _請求番号 As String
    ''' <summary>
    ''' 請求番号
    ''' </summary>
    Public Property 請求番号 As String
        Get
            Return _請求番号
        End Get
        Set(value As String)
            If Equals(_請求番号, value) Then Return
            ' The field is written before IsBilled is derived, so the IsBilled notification fires
            ' before the one for 請求番号. Example: Nothing to "" counts as a change for Equals, but
            ' IsBilled stays False because both are null-or-empty.
            _請求番号 = value
            ' Null or empty means unbilled. While IsBilled is True, the editable charge
            ' setters refuse edits.
            IsBilled = Not String.IsNullOrEmpty(_請求番号)
            RaisePropertyChanged("請求番号")
        End Set
    End Property

    ''' <summary>
    ''' Copied to Order.IsCanceled. No charge or edit gate in this class looks at it.
    ''' </summary>
    Private _キャンセルフラグ As Boolean
    ''' <summary>
    ''' キャンセルフラグ
    ''' </summary>
    Public Property キャンセルフラグ As Boolean
        Get
            Return _キャンセルフラグ
        End Get
        Set(value As Boolean)
            If _キャンセルフラグ = value Then Return
            _キャンセルフラグ = value
            RaisePropertyChanged("キャンセルフラグ")
        End Set
    End Property

    ''' <summary>
    ''' When True, GetOrder returns early with the reduced Order. SetDeleteFlag sets it in memory.
    ''' </summary>
    Private _削除フラグ As Boolean
    ''' <summary>
    ''' 削除フラグ
    ''' </summary>
    Public Property 削除フラグ As Boolean
        Get
            Return _削除フラグ
        End Get
        Set(value As Boolean)
            If _削除フラグ = value Then Return
            _削除フラグ = value
            RaisePropertyChanged("削除フラグ")
        End Set
    End Property

    ''' <summary>
    ''' Copied to Order.DriverNoticeFlag, and set even on the early return for deleted slips.
    ''' </summary>
    Private _ドライバー通知フラグ As Boolean
    ''' <summary>
    ''' ドライバー通知フラグ
    ''' </summary>
    Public Property ドライバー通知フラグ As Boolean
        Get
            Return _ドライバー通知フラグ
        End Get
        Set(value As Boolean)
            If _ドライバー通知フラグ = value Then Return
            _ドライバー通知フラグ = value
            RaisePropertyChanged("ドライバー通知フラグ")
        End Set
    End Property

    Private _IsModified伝票備考 As Boolean
    ''' <summary>
    ''' 伝票備考変更フラグ
    ''' </summary>
    Public Property IsModified伝票備考 As Boolean
        Get
            Return _IsModified伝票備考
        End Get
        Set(value As Boolean)
            ' Equals on two Booleans boxes them and compares their values, giving the same result
            ' as the = used by the other flag setters.
            If Equals(_IsModified伝票備考, value) Then Return
            _IsModified伝票備考 = value
            RaisePropertyChanged("IsModified伝票備考")
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other Origin setters, this one returns early when the saved text is
    ''' unchanged. Reloading the same text therefore keeps a pending UI edit and its flag.
    ''' </summary>
    Private _Origin伝票備考 As String
    ''' <summary>
    ''' 伝票備考（DB値）
    ''' </summary>
    Public Property Origin伝票備考 As String
        Get
            Return _Origin伝票備考
        End Get
        Set(value As String)
            If Equals(_Origin伝票備考, value) Then Return
            _Origin伝票備考 = value
            ' The UI copy and the flag are written through their fields, so the 伝票備考 setter's
            ' comparison is skipped. Both names are then raised explicitly. Origin伝票備考 itself is
            ' never raised.
            _伝票備考 = value
            _IsModified伝票備考 = False
            RaisePropertyChanged("伝票備考")
            RaisePropertyChanged("IsModified伝票備考")
        End Set
    End Property

    Private _伝票備考 As String
    ''' <summary>
    ''' 伝票備考（UI値）
    ''' </summary>
    Public Property 伝票備考 As String
        Get
            Return _伝票備考
        End Get
        Set(value As String)
            If Equals(_伝票備考, value) Then Return
            _伝票備考 = value
            ' VB's <> treats Nothing and "" as equal, so turning a Nothing note into "" does
            ' not count as a change.
            IsModified伝票備考 = (_Origin伝票備考 <> _伝票備考)
            ' Example: with saved text "A", setting the UI value to "B" makes the flag True, and
            ' setting it back to "A" makes it False. The flag is raised before the text.
            RaisePropertyChanged("伝票備考")
        End Set
    End Property

    Private _IsModified請求備考 As Boolean
    ''' <summary>
    ''' 請求備考変更フラグ
    ''' </summary>
    Public Property IsModified請求備考 As Boolean
        Get
            Return _IsModified請求備考
        End Get
        Set(value As Boolean)
            If _IsModified請求備考 = value Then Return
            _IsModified請求備考 = value
            RaisePropertyChanged("IsModified請求備考")
        End Set
    End Property

    Private _Origin請求備考 As String
    ''' <summary>
    ''' 請求備考（DB値）
    ''' </summary>
    Public Property Origin請求備考 As String
        Get
            Return _Origin請求備考
        End Get
        Set(value As String)
            ' There is no unchanged check, so this always overwrites the UI value and clears
            ' the flag.
            _Origin請求備考 = value
            ' The UI value and flag are written directly, as for the slip note, and Origin請求備考
            ' itself is not raised.
            _請求備考 = value
            _IsModified請求備考 = False
            RaisePropertyChanged("請求備考")
            RaisePropertyChanged("IsModified請求備考")
        End Set
    End Property

    Private _請求備考 As String
    ''' <summary>
    ''' 請求備考（UI値）
    ''' </summary>
    Public Property 請求備考 As String
        Get
            Return _請求備考
        End Get
        Set(value As String)
            If Equals(_請求備考, value) Then Return
            _請求備考 = value
            ' As with the slip note, Nothing and "" compare equal here.
            IsModified請求備考 = (_Origin請求備考 <> _請求備考)
            ' Raised after the flag, so a handler on 請求備考 already sees the updated IsModified請求備考.
            RaisePropertyChanged("請求備考")
        End Set
    End Property

    Private _登録者名 As String
    ''' <summary>
    ''' 登録者名
    ''' </summary>
    Public Property 登録者名 As String
        Get
            ' Copied to Order.RegisterName.
            Return _登録者名
        End Get
        Set(value As String)
            If Equals(_登録者名, value) Then Return
            _登録者名 = value
            RaisePropertyChanged("登録者名")
        End Set
    End Property

    ''' <summary>
    ''' With 請求基準日, one of the two dates SetCharge passes to SetTaxRate. It is also copied to
    ''' Order.RegistDate.
    ''' </summary>
    Private _登録日時 As Date?
    ''' <summary>
    ''' 登録日時
    ''' </summary>
    Public Property 登録日時 As Date?
        Get
            Return _登録日時
        End Get
        Set(value As Date?)
            If _登録日時 = value Then Return
            _登録日時 = value
            RaisePropertyChanged("登録日時")
        End Set
    End Property

    Private _更新者名 As String
    ''' <summary>
    ''' 更新者名
    ''' </summary>
    Public Property 更新者名 As String
        Get
            ' Copied to Order.UpdaterName.
            Return _更新者名
        End Get
        Set(value As String)
            If Equals(_更新者名, value) Then Return
            _更新者名 = value
            RaisePropertyChanged("更新者名")
        End Set
    End Property

    ''' <summary>
    ''' Copied to Order.UpdateDate. Delete's UPDATE sets the database column from NOW() but does not
    ''' refresh this property.
    ''' </summary>
    Private _更新日時 As Date?
    ''' <summary>
    ''' 更新日時
    ''' </summary>
    Public Property 更新日時 As Date?
        Get
            Return _更新日時
        End Get
        Set(value As Date?)
            If _更新日時 = value Then Return
            _更新日時 = value
            RaisePropertyChanged("更新日時")
        End Set
    End Property

    ''' <summary>
    ''' Set by the 請求基準日 setter and reset through the field by Origin請求基準日, which raises this name
    ''' itself.
    ''' </summary>
    Private _IsModified請求基準日 As Boolean
    ''' <summary>
    ''' 請求基準日変更フラグ
    ''' </summary>
    Public Property IsModified請求基準日 As Boolean
        Get
            Return _IsModified請求基準日
        End Get
        Set(value As Boolean)
            If _IsModified請求基準日 = value Then Return
            _IsModified請求基準日 = value
            RaisePropertyChanged("IsModified請求基準日")
        End Set
    End Property

    Private _Origin請求基準日 As Date?
    ''' <summary>
    ''' 請求基準日（DB値）
    ''' </summary>
    Public Property Origin請求基準日 As Date?
        Get
            Return _Origin請求基準日
        End Get
        Set(value As Date?)
            ' There is no unchanged check, as with Origin請求備考. A reload always overwrites the UI
            ' date and clears the flag. 請求基準日 and its flag are raised, but Origin請求基準日 is not.
            _Origin請求基準日 = value
            _請求基準日 = value
            _IsModified請求基準日 = False
            RaisePropertyChanged("請求基準日")
            RaisePropertyChanged("IsModified請求基準日")
        End Set
    End Property

    Private _請求基準日 As Date?
    ''' <summary>
    ''' 請求基準日（UI値）
    ''' </summary>
    Public Property 請求基準日 As Date?
        Get
            Return _請求基準日
        End Get
        Set(value As Date?)
            ' If either side is Nothing, the = comparison gives Nothing, which If treats as
            ' False. The setter then carries on and raises the notification even when both are
            ' Nothing. The other Date? setters behave the same way.
            If _請求基準日 = value Then Return
            ' Example: with saved Nothing, setting a date gives Equals(date, Nothing) False, so
            ' the flag is True. Setting Nothing again gets past the guard because the comparison
            ' yields Nothing, and Equals(Nothing, Nothing) then clears the flag.
            _請求基準日 = value
            ' Equals counts two Nothing values as equal and Nothing against a date as a
            ' change.
            IsModified請求基準日 = Not Equals(_請求基準日, _Origin請求基準日)
            RaisePropertyChanged("請求基準日")
        End Set
    End Property

    ''' <summary>
    ''' Not copied to the Order and not read by any charge logic in this class.
    ''' </summary>
    Private _配車日時 As Date?
    ''' <summary>
    ''' 配車日時
    ''' </summary>
    Public Property 配車日時 As Date?
        Get
            Return _配車日時
        End Get
        Set(value As Date?)
            If _配車日時 = value Then Return
            _配車日時 = value
            RaisePropertyChanged("配車日時")
        End Set
    End Property

#End Region

#Region "営業所"
    ''' <summary>
    ''' Written by either branch setter and reset through the field by Origin営業所.
    ''' </summary>
    Private _IsModified営業所 As Boolean
    ''' <summary>
    ''' 営業所変更フラグ
    ''' </summary>
    Public Property IsModified営業所 As Boolean
        Get
            Return _IsModified営業所
        End Get
        Set(value As Boolean)
            If _IsModified営業所 = value Then Return
            _IsModified営業所 = value
            RaisePropertyChanged("IsModified営業所")
        End Set
    End Property

    ''' <summary>
    ''' Writes the field shared by 営業所ID_1 and 営業所ID_2 and raises both names.
    ''' </summary>
    Private _Origin営業所 As Integer
    ''' <summary>
    ''' 営業所ID(DB値)
    ''' </summary>
    Public Property Origin営業所 As Integer
        Get
            Return _Origin営業所
        End Get
        Set(value As Integer)
            ' Writing the shared field directly bypasses both branch setters, so their comparison
            ' does not run. Example: a reload with 3 raises both names with 3 and the flag as
            ' False.
            _Origin営業所 = value
            _営業所ID = value
            _IsModified営業所 = False
            RaisePropertyChanged("営業所ID_1")
            RaisePropertyChanged("営業所ID_2")
            RaisePropertyChanged("IsModified営業所")
        End Set
    End Property

    ''' <summary>
    ''' One field backs both 営業所ID_1 and 営業所ID_2. Each setter raises both names, so controls
    ''' bound to either one stay in step.
    ''' </summary>
    Private _営業所ID As Integer
    ''' <summary>
    ''' 営業所ID(DataGrid用)
    ''' </summary>
    Public Property 営業所ID_1 As Integer
        Get
            Return _営業所ID
        End Get
        Set(value As Integer)
            If _営業所ID = value Then Return
            _営業所ID = value
            ' Example: with saved 3, setting 営業所ID_1 to 5 makes the flag True, and setting 営業所ID_2
            ' to 3 afterwards makes it False. The flag is raised before the two value names.
            IsModified営業所 = Me.Origin営業所 <> _営業所ID
            RaisePropertyChanged("営業所ID_1")
            RaisePropertyChanged("営業所ID_2")
        End Set
    End Property
    ''' <summary>
    ''' 営業所ID(UI値)
    ''' </summary>
    Public Property 営業所ID_2 As Integer
        Get
            Return _営業所ID
        End Get
        Set(value As Integer)
            ' Identical to the 営業所ID_1 setter, so it does not matter which of the two a control
            ' binds to.
            If _営業所ID = value Then Return
            _営業所ID = value
            IsModified営業所 = Me.Origin営業所 <> _営業所ID
            RaisePropertyChanged("営業所ID_1")
            RaisePropertyChanged("営業所ID_2")
        End Set
    End Property

#End Region

#Region "顧客"

    ''' <summary>
    ''' Each read builds the customer from the 請求先 fields and calls GetHistroryCustomer. That
    ''' means a master read, and possibly a modal dialog, on every access.
    ''' </summary>
    Public ReadOnly Property Account As Customer
        Get
            ' Fields map one to one, with Address from 住所2 and SubAddress from 住所3. The combined
            ' 請求先住所 is not used. Unlike Client, Deliver and Receipt, no Fixed value is copied.
            Dim result As New Customer With { _
                .Code = 請求先コード, _
                .CompanyCode = 請求先顧客グループコード, _
                .Name = 請求先名, _
                .Kana = 請求先名カナ, _
                .Zipcode = 請求先郵便番号, _
                .PrefectureId = 請求先都道府県ID, _
                .Address = 請求先住所2, _
                .SubAddress = 請求先住所3, _
                .Telephone = 請求先電話番号, _
                .Branch = 請求先支店名, _
                .Post = 請求先部署名, _
                .Person = 請求先担当者名, _
                .Note = 請求先備考}
            ' The returned object may be the master record rather than result. The next line
            ' therefore writes OrderNo onto whichever customer came back.
            result = GetHistroryCustomer(result, 請求先ID, CustomerType.Account)

            ' OrderNo is set after the reconciliation, so it is present whichever branch
            ' GetHistroryCustomer took, including the master record path.
            result.OrderNo = DeliveryOrderNo.Account
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Same as Account, for the 依頼主 fields, including 依頼主確定フラグ.
    ''' </summary>
    Public ReadOnly Property Client As Customer
        Get
            ' Same mapping as Account, with Fixed taken from 依頼主確定フラグ.
            Dim result As New Customer With { _
                .Code = 依頼主コード, _
                .CompanyCode = 依頼主顧客グループコード, _
                .Name = 依頼主名, _
                .Kana = 依頼主名カナ, _
                .Zipcode = 依頼主郵便番号, _
                .PrefectureId = 依頼主都道府県ID, _
                .Address = 依頼主住所2, _
                .SubAddress = 依頼主住所3, _
                .Telephone = 依頼主電話番号, _
                .Branch = 依頼主支店名, _
                .Post = 依頼主部署名, _
                .Person = 依頼主担当者名, _
                .Note = 依頼主備考, _
                .Fixed = 依頼主確定フラグ}
            ' 依頼主ID selects the master record compared with these slip values.
            result = GetHistroryCustomer(result, 依頼主ID, CustomerType.Client)

            result.OrderNo = DeliveryOrderNo.Client
            Return result
        End Get
    End Property
    ''' <summary>
    ''' Same as Account, for the 荷届先 fields.
    ''' </summary>
    Public ReadOnly Property Deliver As Customer
        Get
            ' Same mapping as Client, using the 荷届先 fields and 荷届先確定フラグ.
            Dim result As New Customer With { _
                .Code = 荷届先コード, _
                .CompanyCode = 荷届先顧客グループコード, _
                .Name = 荷届先名, _
                .Kana = 荷届先名カナ, _
                .Zipcode = 荷届先郵便番号, _
                .PrefectureId = 荷届先都道府県ID, _
                .Address = 荷届先住所2, _
                .SubAddress = 荷届先住所3, _
                .Telephone = 荷届先電話番号, _
                .Branch = 荷届先支店名, _
                .Post = 荷届先部署名, _
                .Person = 荷届先担当者名, _
                .Note = 荷届先備考, _
                .Fixed = 荷届先確定フラグ}
            ' 荷届先ID selects the master record for this party.
            result = GetHistroryCustomer(result, 荷届先ID, CustomerType.Deliver)

            result.OrderNo = DeliveryOrderNo.Deliver
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Built from the slip's fields only, with no master read and no dialog.
    ''' </summary>
    Public ReadOnly Property OrderAccount As Customer
        Get
            ' Same field mapping as Account, with OrderNo set in the initializer. CustomerType is
            ' left at its default because only GetHistroryCustomer assigns it.
            Return New Customer With { _
                .Code = 請求先コード, _
                .CompanyCode = 請求先顧客グループコード, _
                .Name = 請求先名, _
                .Kana = 請求先名カナ, _
                .Zipcode = 請求先郵便番号, _
                .PrefectureId = 請求先都道府県ID, _
                .Address = 請求先住所2, _
                .SubAddress = 請求先住所3, _
                .Telephone = 請求先電話番号, _
                .Branch = 請求先支店名, _
                .Post = 請求先部署名, _
                .Person = 請求先担当者名, _
                .Note = 請求先備考,
                .OrderNo = DeliveryOrderNo.Account}
        End Get
    End Property
    ''' <summary>
    ''' Slip fields only, with no master read and no dialog.
    ''' </summary>
    Public ReadOnly Property OrderClient As Customer
        Get
            ' Same mapping as Client. CustomerType stays at its default because no reconciliation
            ' runs.
            Return New Customer With { _
                .Code = 依頼主コード, _
                .CompanyCode = 依頼主顧客グループコード, _
                .Name = 依頼主名, _
                .Kana = 依頼主名カナ, _
                .Zipcode = 依頼主郵便番号, _
                .PrefectureId = 依頼主都道府県ID, _
                .Address = 依頼主住所2, _
                .SubAddress = 依頼主住所3, _
                .Telephone = 依頼主電話番号, _
                .Branch = 依頼主支店名, _
                .Post = 依頼主部署名, _
                .Person = 依頼主担当者名, _
                .Note = 依頼主備考, _
                .Fixed = 依頼主確定フラグ,
                .OrderNo = DeliveryOrderNo.Client}
        End Get
    End Property
    ''' <summary>
    ''' Slip fields only, with no master read and no dialog.
    ''' </summary>
    Public ReadOnly Property OrderDeliver As Customer
        Get
            ' Same mapping as Deliver. CustomerType stays at its default here.
            Return New Customer With { _
            .Code = 荷届先コード, _
            .CompanyCode = 荷届先顧客グループコード, _
            .Name = 荷届先名, _
            .Kana = 荷届先名カナ, _
            .Zipcode = 荷届先郵便番号, _
            .PrefectureId = 荷届先都道府県ID, _
            .Address = 荷届先住所2, _
            .SubAddress = 荷届先住所3, _
            .Telephone = 荷届先電話番号, _
            .Branch = 荷届先支店名, _
            .Post = 荷届先部署名, _
            .Person = 荷届先担当者名, _
            .Note = 荷届先備考, _
            .Fixed = 荷届先確定フラグ, _
            .OrderNo = DeliveryOrderNo.Deliver}
        End Get
    End Property
    ''' <summary>
    ''' Slip fields only, with no master read and no dialog.
    ''' </summary>
    Public ReadOnly Property OrderReceipt As Customer
        Get
            ' Same mapping as Receipt. CustomerType stays at its default here.
            Return New Customer With { _
            .Code = 荷受先コード, _
            .CompanyCode = 荷受先顧客グループコード, _
            .Name = 荷受先名, _
            .Kana = 荷受先名カナ, _
            .Zipcode = 荷受先郵便番号, _
            .PrefectureId = 荷受先都道府県ID, _
            .Address = 荷受先住所2, _
            .SubAddress = 荷受先住所3, _
            .Telephone = 荷受先電話番号, _
            .Branch = 荷受先支店名, _
            .Post = 荷受先部署名, _
            .Person = 荷受先担当者名, _
            .Note = 荷受先備考, _
            .Fixed = 荷受先確定フラグ, _
            .OrderNo = DeliveryOrderNo.Receipt}
        End Get
    End Property
    ''' <summary>
    ''' Same as Account, for the 荷受先 fields.
    ''' </summary>
    Public ReadOnly Property Receipt As Customer
        Get
            ' Same mapping as Client, using the 荷受先 fields and 荷受先確定フラグ.
            Dim result As New Customer With { _
                .Code = 荷受先コード, _
                .CompanyCode = 荷受先顧客グループコード, _
                .Name = 荷受先名, _
                .Kana = 荷受先名カナ, _
                .Zipcode = 荷受先郵便番号, _
                .PrefectureId = 荷受先都道府県ID, _
                .Address = 荷受先住所2, _
                .SubAddress = 荷受先住所3, _
                .Telephone = 荷受先電話番号, _
                .Branch = 荷受先支店名, _
                .Post = 荷受先部署名, _
                .Person = 荷受先担当者名, _
                .Note = 荷受先備考, _
                .Fixed = 荷受先確定フラグ}
            ' 荷受先ID selects the master record for this party.
            result = GetHistroryCustomer(result, 荷受先ID, CustomerType.Receipt)

            result.OrderNo = DeliveryOrderNo.Receipt
            Return result
        End Get
    End Property

#Region "依頼主"
    ''' <summary>
    ''' Key for the master lookup in Client, and copied to Order.ClientId.
    ''' </summary>
    Private _依頼主ID As Integer
    ''' <summary>
    ''' 依頼主ID
    ''' </summary>
    Public Property 依頼主ID As Integer
        Get
            Return _依頼主ID
        End Get
        Set(value As Integer)
            If _依頼主ID = value Then Return
            _依頼主ID = value
            RaisePropertyChanged("依頼主ID")
        End Set
    End Property
    ''' <summary>
    ''' GetHistroryCustomer compares this code with the master's to decide whether a differing
    ''' record brings up the dialog.
    ''' </summary>
    Private _依頼主コード As String
    ''' <summary>
    ''' 依頼主コード
    ''' </summary>
    Public Property 依頼主コード As String
        Get
            Return _依頼主コード
        End Get
        Set(value As String)
            If Equals(_依頼主コード, value) Then Return
            _依頼主コード = value
            RaisePropertyChanged("依頼主コード")
        End Set
    End Property
    Private _依頼主顧客グループコード As String
    ''' <summary>
    ''' 依頼主顧客グループコード
    ''' </summary>
    Public Property 依頼主顧客グループコード As String
        Get
            Return _依頼主顧客グループコード
        End Get
        Set(value As String)
            If Equals(_依頼主顧客グループコード, value) Then Return
            _依頼主顧客グループコード = value
            RaisePropertyChanged("依頼主顧客グループコード")
        End Set
    End Property
    Private _依頼主名 As String
    ''' <summary>
    ''' 依頼主名
    ''' </summary>
    Public Property 依頼主名 As String
        Get
            Return _依頼主名
        End Get
        Set(value As String)
            If Equals(_依頼主名, value) Then Return
            _依頼主名 = value
            RaisePropertyChanged("依頼主名")
        End Set
    End Property
    Private _依頼主名カナ As String
    ''' <summary>
    ''' 依頼主名カナ
    ''' </summary>
    Public Property 依頼主名カナ As String
        Get
            Return _依頼主名カナ
        End Get
        Set(value As String)
            If Equals(_依頼主名カナ, value) Then Return
            _依頼主名カナ = value
            RaisePropertyChanged("依頼主名カナ")
        End Set
    End Property
    Private _依頼主電話番号 As String
    ''' <summary>
    ''' 依頼主電話番号
    ''' </summary>
    Public Property 依頼主電話番号 As String
        Get
            Return _依頼主電話番号
        End Get
        Set(value As String)
            If Equals(_依頼主電話番号, value) Then Return
            _依頼主電話番号 = value
            RaisePropertyChanged("依頼主電話番号")
        End Set
    End Property
    Private _依頼主郵便番号 As String
    ''' <summary>
    ''' 依頼主郵便番号
    ''' </summary>
    Public Property 依頼主郵便番号 As String
        Get
            Return _依頼主郵便番号
        End Get
        Set(value As String)
            If Equals(_依頼主郵便番号, value) Then Return
            _依頼主郵便番号 = value
            RaisePropertyChanged("依頼主郵便番号")
        End Set
    End Property
    ''' <summary>
    ''' The combined address. Client and OrderClient build their address from 住所2 and 住所3 and do not
    ''' read it.
    ''' </summary>
    Private _依頼主住所 As String
    ''' <summary>
    ''' 依頼主住所(結合)
    ''' </summary>
    Public Property 依頼主住所 As String
        Get
            Return _依頼主住所
        End Get
        Set(value As String)
            If Equals(_依頼主住所, value) Then Return
            _依頼主住所 = value
            RaisePropertyChanged("依頼主住所")
        End Set
    End Property
    Private _依頼主都道府県ID As Integer
    ''' <summary>
    ''' 依頼主都道府県ID
    ''' </summary>
    Public Property 依頼主都道府県ID As Integer
        Get
            Return _依頼主都道府県ID
        End Get
        Set(value As Integer)
            If _依頼主都道府県ID = value Then Return
            _依頼主都道府県ID = value
            RaisePropertyChanged("依頼主都道府県ID")
        End Set
    End Property
    Private _依頼主住所2 As String
    ''' <summary>
    ''' 依頼主住所2
    ''' </summary>
    Public Property 依頼主住所2 As String
        Get
            Return _依頼主住所2
        End Get
        Set(value As String)
            If Equals(_依頼主住所2, value) Then Return
            _依頼主住所2 = value
            RaisePropertyChanged("依頼主住所2")
        End Set
    End Property
    Private _依頼主住所3 As String
    ''' <summary>
    ''' 依頼主住所3
    ''' </summary>
    Public Property 依頼主住所3 As String
        Get
            Return _依頼主住所3
        End Get
        Set(value As String)
            If Equals(_依頼主住所3, value) Then Return
            _依頼主住所3 = value
            RaisePropertyChanged("依頼主住所3")
        End Set
    End Property
    Private _依頼主支店名 As String
    ''' <summary>
    ''' 依頼主支店名
    ''' </summary>
    Public Property 依頼主支店名 As String
        Get
            Return _依頼主支店名
        End Get
        Set(value As String)
            If Equals(_依頼主支店名, value) Then Return
            _依頼主支店名 = value
            RaisePropertyChanged("依頼主支店名")
        End Set
    End Property
    Private _依頼主部署名 As String
    ''' <summary>
    ''' 依頼主部署名
    ''' </summary>
    Public Property 依頼主部署名 As String
        Get
            Return _依頼主部署名
        End Get
        Set(value As String)
            If Equals(_依頼主部署名, value) Then Return
            _依頼主部署名 = value
            RaisePropertyChanged("依頼主部署名")
        End Set
    End Property
    ''' <summary>
    ''' Copied to Order.ClientPerson. When the master record is returned, this slip value replaces
    ''' the master's person.
    ''' </summary>
    Private _依頼主担当者名 As String
    ''' <summary>
    ''' 依頼主担当者名
    ''' </summary>
    Public Property 依頼主担当者名 As String
        Get
            Return _依頼主担当者名
        End Get
        Set(value As String)
            If Equals(_依頼主担当者名, value) Then Return
            _依頼主担当者名 = value
            RaisePropertyChanged("依頼主担当者名")
        End Set
    End Property
    Private _依頼主備考 As String
    ''' <summary>
    ''' 依頼主備考
    ''' </summary>
    Public Property 依頼主備考 As String
        Get
            Return _依頼主備考
        End Get
        Set(value As String)
            If Equals(_依頼主備考, value) Then Return
            _依頼主備考 = value
            RaisePropertyChanged("依頼主備考")
        End Set
    End Property
    ''' <summary>
    ''' Becomes Customer.Fixed in Client and OrderClient.
    ''' </summary>
    Private _依頼主確定フラグ As Boolean
    ''' <summary>
    ''' 依頼主確定フラグ
    ''' </summary>
    Public Property 依頼主確定フラグ As Boolean
        Get
            Return _依頼主確定フラグ
        End Get
        Set(value As Boolean)
            If _依頼主確定フラグ = value Then Return
            _依頼主確定フラグ = value
            RaisePropertyChanged("依頼主確定フラグ")
        End Set
    End Property

#End Region

#Region "荷受先"
    ''' <summary>
    ''' Key for the master lookup in Receipt, and copied to Order.ReceiptId.
    ''' </summary>
    Private _荷受先ID As Integer
    ''' <summary>
    ''' 荷受先ID
    ''' </summary>
    Public Property 荷受先ID As Integer
        Get
            Return _荷受先ID
        End Get
        Set(value As Integer)
            If _荷受先ID = value Then Return
            _荷受先ID = value
            RaisePropertyChanged("荷受先ID")
        End Set
    End Property
    ''' <summary>
    ''' Compared with the master's code when Receipt reconciles.
    ''' </summary>
    Private _荷受先コード As String
    ''' <summary>
    ''' 荷受先コード
    ''' </summary>
    Public Property 荷受先コード As String
        Get
            Return _荷受先コード
        End Get
        Set(value As String)
            If Equals(_荷受先コード, value) Then Return
            _荷受先コード = value
            RaisePropertyChanged("荷受先コード")
        End Set
    End Property
    Private _荷受先顧客グループコード As String
    ''' <summary>
    ''' 荷受先顧客グループコード
    ''' </summary>
    Public Property 荷受先顧客グループコード As String
        Get
            Return _荷受先顧客グループコード
        End Get
        Set(value As String)
            If Equals(_荷受先顧客グループコード, value) Then Return
            _荷受先顧客グループコード = value
            RaisePropertyChanged("荷受先顧客グループコード")
        End Set
    End Property
    Private _荷受先名 As String
    ''' <summary>
    ''' 荷受先名
    ''' </summary>
    Public Property 荷受先名 As String
        Get
            Return _荷受先名
        End Get
        Set(value As String)
            If Equals(_荷受先名, value) Then Return
            _荷受先名 = value
            RaisePropertyChanged("荷受先名")
        End Set
    End Property
    Private _荷受先名カナ As String
    ''' <summary>
    ''' 荷受先名カナ
    ''' </summary>
    Public Property 荷受先名カナ As String
        Get
            Return _荷受先名カナ
        End Get
        Set(value As String)
            If Equals(_荷受先名カナ, value) Then Return
            _荷受先名カナ = value
            RaisePropertyChanged("荷受先名カナ")
        End Set
    End Property
    Private _荷受先電話番号 As String
    ''' <summary>
    ''' 荷受先電話番号
    ''' </summary>
    Public Property 荷受先電話番号 As String
        Get
            Return _荷受先電話番号
        End Get
        Set(value As String)
            If Equals(_荷受先電話番号, value) Then Return
            _荷受先電話番号 = value
            RaisePropertyChanged("荷受先電話番号")
        End Set
    End Property
    Private _荷受先郵便番号 As String
    ''' <summary>
    ''' 荷受先郵便番号
    ''' </summary>
    Public Property 荷受先郵便番号 As String
        Get
            Return _荷受先郵便番号
        End Get
        Set(value As String)
            If Equals(_荷受先郵便番号, value) Then Return
            _荷受先郵便番号 = value
            RaisePropertyChanged("荷受先郵便番号")
        End Set
    End Property
    ''' <summary>
    ''' The combined address, not read by Receipt or OrderReceipt.
    ''' </summary>
    Private _荷受先住所 As String
    ''' <summary>
    ''' 荷受先住所(結合)
    ''' </summary>
    Public Property 荷受先住所 As String
        Get
            Return _荷受先住所
        End Get
        Set(value As String)
            If Equals(_荷受先住所, value) Then Return
            _荷受先住所 = value
            RaisePropertyChanged("荷受先住所")
        End Set
    End Property
    Private _荷受先都道府県ID As Integer
    ''' <summary>
    ''' 荷受先都道府県ID
    ''' </summary>
    Public Property 荷受先都道府県ID As Integer
        Get
            Return _荷受先都道府県ID
        End Get
        Set(value As Integer)
            If _荷受先都道府県ID = value Then Return
            _荷受先都道府県ID = value
            RaisePropertyChanged("荷受先都道府県ID")
        End Set
    End Property
    Private _荷受先住所2 As String
    ''' <summary>
    ''' 荷受先住所2
    ''' </summary>
    Public Property 荷受先住所2 As String
        Get
            Return _荷受先住所2
        End Get
        Set(value As String)
            If Equals(_荷受先住所2, value) Then Return
            _荷受先住所2 = value
            RaisePropertyChanged("荷受先住所2")
        End Set
    End Property
    Private _荷受先住所3 As String
    ''' <summary>
    ''' 荷受先住所3
    ''' </summary>
    Public Property 荷受先住所3 As String
        Get
            Return _荷受先住所3
        End Get
        Set(value As String)
            If Equals(_荷受先住所3, value) Then Return
            _荷受先住所3 = value
            RaisePropertyChanged("荷受先住所3")
        End Set
    End Property
    Private _荷受先支店名 As String
    ''' <summary>
    ''' 荷受先支店名
    ''' </summary>
    Public Property 荷受先支店名 As String
        Get
            Return _荷受先支店名
        End Get
        Set(value As String)
            If Equals(_荷受先支店名, value) Then Return
            _荷受先支店名 = value
            RaisePropertyChanged("荷受先支店名")
        End Set
    End Property
    Private _荷受先部署名 As String
    ''' <summary>
    ''' 荷受先部署名
    ''' </summary>
    Public Property 荷受先部署名 As String
        Get
            Return _荷受先部署名
        End Get
        Set(value As String)
            If Equals(_荷受先部署名, value) Then Return
            _荷受先部署名 = value
            RaisePropertyChanged("荷受先部署名")
        End Set
    End Property
    Private _荷受先担当者名 As String
    ''' <summary>
    ''' 荷受先担当者名
    ''' </summary>
    Public Property 荷受先担当者名 As String
        Get
            Return _荷受先担当者名
        End Get
        Set(value As String)
            If Equals(_荷受先担当者名, value) Then Return
            _荷受先担当者名 = value
            RaisePropertyChanged("荷受先担当者名")
        End Set
    End Property
    Private _荷受先備考 As String
    ''' <summary>
    ''' 荷受先備考
    ''' </summary>
    Public Property 荷受先備考 As String
        Get
            Return _荷受先備考
        End Get
        Set(value As String)
            If Equals(_荷受先備考, value) Then Return
            _荷受先備考 = value
            RaisePropertyChanged("荷受先備考")
        End Set
    End Property
    ''' <summary>
    ''' Becomes Customer.Fixed in Receipt and OrderReceipt.
    ''' </summary>
    Private _荷受先確定フラグ As Boolean
    ''' <summary>
    ''' 荷受先確定フラグ
    ''' </summary>
    Public Property 荷受先確定フラグ As Boolean
        Get
            Return _荷受先確定フラグ
        End Get
        Set(value As Boolean)
            If _荷受先確定フラグ = value Then Return
            _荷受先確定フラグ = value
            RaisePropertyChanged("荷受先確定フラグ")
        End Set
    End Property

#End Region

#Region "荷送人"
    ''' <summary>
    ''' Same Date? guard as the other nullable dates. This value is not copied to the Order.
    ''' </summary>
    Private _引取予定日時 As Date?
    ''' <summary>
    ''' 引取予定日時
    ''' </summary>
    Public Property 引取予定日時 As Date?
        Get
            Return _引取予定日時
        End Get
        Set(value As Date?)
            If _引取予定日時 = value Then Return
            _引取予定日時 = value
            RaisePropertyChanged("引取予定日時")
        End Set
    End Property
    ''' <summary>
    ''' Same Date? rules as 引取予定日時.
    ''' </summary>
    Private _引取完了日時 As Date?
    ''' <summary>
    ''' 引取完了日時
    ''' </summary>
    Public Property 引取完了日時 As Date?
        Get
            Return _引取完了日時
        End Get
        Set(value As Date?)
            If _引取完了日時 = value Then Return
            _引取完了日時 = value
            RaisePropertyChanged("引取完了日時")
        End Set
    End Property
    ''' <summary>
    ''' VB's = on strings treats Nothing and "" as equal, so switching between them is ignored
    ''' and nothing is raised. The same holds for 配送指定 and every 立寄先NN指定.
    ''' </summary>
    Private _引取指定 As String
    ''' <summary>
    ''' 引取指定時間区分
    ''' </summary>
    Public Property 引取指定 As String
        Get
            Return _引取指定
        End Get
        Set(value As String)
            If _引取指定 = value Then Return
            _引取指定 = value
            RaisePropertyChanged("引取指定")
        End Set
    End Property
#End Region

#Region "荷届先"
    ''' <summary>
    ''' Key for the master lookup in Deliver, and copied to Order.DeliverId.
    ''' </summary>
    Private _荷届先ID As Integer
    ''' <summary>
    ''' 荷届先ID
    ''' </summary>
    Public Property 荷届先ID As Integer
        Get
            Return _荷届先ID
        End Get
        Set(value As Integer)
            If _荷届先ID = value Then Return
            _荷届先ID = value
            RaisePropertyChanged("荷届先ID")
        End Set
    End Property
    ''' <summary>
    ''' Compared with the master's code when Deliver reconciles.
    ''' </summary>
    Private _荷届先コード As String
    ''' <summary>
    ''' 荷届先コード
    ''' </summary>
    Public Property 荷届先コード As String
        Get
            Return _荷届先コード
        End Get
        Set(value As String)
            If Equals(_荷届先コード, value) Then Return
            _荷届先コード = value
            RaisePropertyChanged("荷届先コード")
        End Set
    End Property
    Private _荷届先顧客グループコード As String
    ''' <summary>
    ''' 荷届先顧客グループコード
    ''' </summary>
    Public Property 荷届先顧客グループコード As String
        Get
            Return _荷届先顧客グループコード
        End Get
        Set(value As String)
            If Equals(_荷届先顧客グループコード, value) Then Return
            _荷届先顧客グループコード = value
            RaisePropertyChanged("荷届先顧客グループコード")
        End Set
    End Property
    Private _荷届先名 As String
    ''' <summary>
    ''' 荷届先名
    ''' </summary>
    Public Property 荷届先名 As String
        Get
            Return _荷届先名
        End Get
        Set(value As String)
            If Equals(_荷届先名, value) Then Return
            _荷届先名 = value
            RaisePropertyChanged("荷届先名")
        End Set
    End Property
    Private _荷届先名カナ As String
    ''' <summary>
    ''' 荷届先名カナ
    ''' </summary>
    Public Property 荷届先名カナ As String
        Get
            Return _荷届先名カナ
        End Get
        Set(value As String)
            If Equals(_荷届先名カナ, value) Then Return
            _荷届先名カナ = value
            RaisePropertyChanged("荷届先名カナ")
        End Set
    End Property
    Private _荷届先電話番号 As String
    ''' <summary>
    ''' 荷届先電話番号
    ''' </summary>
    Public Property 荷届先電話番号 As String
        Get
            Return _荷届先電話番号
        End Get
        Set(value As String)
            If Equals(_荷届先電話番号, value) Then Return
            _荷届先電話番号 = value
            RaisePropertyChanged("荷届先電話番号")
        End Set
    End Property
    Private _荷届先郵便番号 As String
    ''' <summary>
    ''' 荷届先郵便番号
    ''' </summary>
    Public Property 荷届先郵便番号 As String
        Get
            Return _荷届先郵便番号
        End Get
        Set(value As String)
            If Equals(_荷届先郵便番号, value) Then Return
            _荷届先郵便番号 = value
            RaisePropertyChanged("荷届先郵便番号")
        End Set
    End Property
    ''' <summary>
    ''' The combined address, not read by Deliver or OrderDeliver.
    ''' </summary>
    Private _荷届先住所 As String
    ''' <summary>
    ''' 荷届先住所(結合)
    ''' </summary>
    Public Property 荷届先住所 As String
        Get
            Return _荷届先住所
        End Get
        Set(value As String)
            If Equals(_荷届先住所, value) Then Return
            _荷届先住所 = value
            RaisePropertyChanged("荷届先住所")
        End Set
    End Property
    Private _荷届先都道府県ID As Integer
    ''' <summary>
    ''' 荷届先都道府県ID
    ''' </summary>
    Public Property 荷届先都道府県ID As Integer
        Get
            Return _荷届先都道府県ID
        End Get
        Set(value As Integer)
            If _荷届先都道府県ID = value Then Return
            _荷届先都道府県ID = value
            RaisePropertyChanged("荷届先都道府県ID")
        End Set
    End Property
    Private _荷届先住所2 As String
    ''' <summary>
    ''' 荷届先住所2
    ''' </summary>
    Public Property 荷届先住所2 As String
        Get
            Return _荷届先住所2
        End Get
        Set(value As String)
            If Equals(_荷届先住所2, value) Then Return
            _荷届先住所2 = value
            RaisePropertyChanged("荷届先住所2")
        End Set
    End Property
    Private _荷届先住所3 As String
    ''' <summary>
    ''' 荷届先住所3
    ''' </summary>
    Public Property 荷届先住所3 As String
        Get
            Return _荷届先住所3
        End Get
        Set(value As String)
            If Equals(_荷届先住所3, value) Then Return
            _荷届先住所3 = value
            RaisePropertyChanged("荷届先住所3")
        End Set
    End Property
    Private _荷届先支店名 As String
    ''' <summary>
    ''' 荷届先支店名
    ''' </summary>
    Public Property 荷届先支店名 As String
        Get
            Return _荷届先支店名
        End Get
        Set(value As String)
            If Equals(_荷届先支店名, value) Then Return
            _荷届先支店名 = value
            RaisePropertyChanged("荷届先支店名")
        End Set
    End Property
    Private _荷届先部署名 As String
    ''' <summary>
    ''' 荷届先部署名
    ''' </summary>
    Public Property 荷届先部署名 As String
        Get
            Return _荷届先部署名
        End Get
        Set(value As String)
            If Equals(_荷届先部署名, value) Then Return
            _荷届先部署名 = value
            RaisePropertyChanged("荷届先部署名")
        End Set
    End Property
    Private _荷届先担当者名 As String
    ''' <summary>
    ''' 荷届先担当者名
    ''' </summary>
    Public Property 荷届先担当者名 As String
        Get
            Return _荷届先担当者名
        End Get
        Set(value As String)
            If Equals(_荷届先担当者名, value) Then Return
            _荷届先担当者名 = value
            RaisePropertyChanged("荷届先担当者名")
        End Set
    End Property
    Private _荷届先備考 As String
    ''' <summary>
    ''' 荷届先備考
    ''' </summary>
    Public Property 荷届先備考 As String
        Get
            Return _荷届先備考
        End Get
        Set(value As String)
            If Equals(_荷届先備考, value) Then Return
            _荷届先備考 = value
            RaisePropertyChanged("荷届先備考")
        End Set
    End Property
    ''' <summary>
    ''' Becomes Customer.Fixed in Deliver and OrderDeliver.
    ''' </summary>
    Private _荷届先確定フラグ As Boolean
    ''' <summary>
    ''' 荷届先確定フラグ
    ''' </summary>
    Public Property 荷届先確定フラグ As Boolean
        Get
            Return _荷届先確定フラグ
        End Get
        Set(value As Boolean)
            If _荷届先確定フラグ = value Then Return
            _荷届先確定フラグ = value
            RaisePropertyChanged("荷届先確定フラグ")
        End Set
    End Property

#End Region

#Region "配送先"
    ''' <summary>
    ''' Same Date? rules as the other nullable dates.
    ''' </summary>
    Private _配送予定日時 As Date?
    ''' <summary>
    ''' 配送予定日時
    ''' </summary>
    Public Property 配送予定日時 As Date?
        Get
            Return _配送予定日時
        End Get
        Set(value As Date?)
            If _配送予定日時 = value Then Return
            _配送予定日時 = value
            RaisePropertyChanged("配送予定日時")
        End Set
    End Property
    ''' <summary>
    ''' Same Date? rules as the other nullable dates.
    ''' </summary>
    Private _配送完了日時 As Date?
    ''' <summary>
    ''' 配送完了日時
    ''' </summary>
    Public Property 配送完了日時 As Date?
        Get
            Return _配送完了日時
        End Get
        Set(value As Date?)
            If _配送完了日時 = value Then Return
            _配送完了日時 = value
            RaisePropertyChanged("配送完了日時")
        End Set
    End Property
    Private _配送指定 As String
    ''' <summary>
    ''' 配送指定時間区分
    ''' </summary>
    Public Property 配送指定 As String
        Get
            Return _配送指定
        End Get
        Set(value As String)
            If _配送指定 = value Then Return
            _配送指定 = value
            RaisePropertyChanged("配送指定")
        End Set
    End Property

    ''' <summary>
    ''' Compared with Equals, so Nothing and "" count as different here, unlike 配送指定 just above.
    ''' </summary>
    Private _荷届先受取人名 As String
    ''' <summary>
    ''' 荷届先受取人名
    ''' </summary>
    Public Property 荷届先受取人名 As String
        Get
            Return _荷届先受取人名
        End Get
        Set(value As String)
            If Equals(_荷届先受取人名, value) Then Return
            _荷届先受取人名 = value
            RaisePropertyChanged("荷届先受取人名")
        End Set
    End Property
    Private _荷届先受取人性別 As String
    ''' <summary>
    ''' 荷届先受取人性別
    ''' </summary>
    Public Property 荷届先受取人性別 As String
        Get
            Return _荷届先受取人性別
        End Get
        Set(value As String)
            If Equals(_荷届先受取人性別, value) Then Return
            _荷届先受取人性別 = value
            RaisePropertyChanged("荷届先受取人性別")
        End Set
    End Property
    ''' <summary>
    ''' Held for binding only. No method in this class reads it.
    ''' </summary>
    Private _荷届先印 As String
    ''' <summary>
    ''' 荷届先印
    ''' </summary>
    Public Property 荷届先印 As String
        Get
            Return _荷届先印
        End Get
        Set(value As String)
            If Equals(_荷届先印, value) Then Return
            _荷届先印 = value
            RaisePropertyChanged("荷届先印")
        End Set
    End Property
#End Region

#Region "請求先"
    ''' <summary>
    ''' SetAccount builds _account from it once. It is also the master key for Account and is copied
    ''' to Order.AccountId.
    ''' </summary>
    Private _請求先ID As Integer
    ''' <summary>
    ''' 請求先ID
    ''' </summary>
    Public Property 請求先ID As Integer
        Get
            Return _請求先ID
        End Get
        Set(value As Integer)
            If _請求先ID = value Then Return
            _請求先ID = value
            RaisePropertyChanged("請求先ID")
        End Set
    End Property
    ''' <summary>
    ''' Compared with the master's code when Account reconciles.
    ''' </summary>
    Private _請求先コード As String
    ''' <summary>
    ''' 請求先コード
    ''' </summary>
    Public Property 請求先コード As String
        Get
            Return _請求先コード
        End Get
        Set(value As String)
            If Equals(_請求先コード, value) Then Return
            _請求先コード = value
            RaisePropertyChanged("請求先コード")
        End Set
    End Property
    Private _請求先顧客グループコード As String
    ''' <summary>
    ''' 請求先顧客グループコード
    ''' </summary>
    Public Property 請求先顧客グループコード As String
        Get
            Return _請求先顧客グループコード
        End Get
        Set(value As String)
            If Equals(_請求先顧客グループコード, value) Then Return
            _請求先顧客グループコード = value
            RaisePropertyChanged("請求先顧客グループコード")
        End Set
    End Property
    Private _請求先名 As String
    ''' <summary>
    ''' 請求先名
    ''' </summary>
    Public Property 請求先名 As String
        Get
            Return _請求先名
        End Get
        Set(value As String)
            If Equals(_請求先名, value) Then Return
            _請求先名 = value
            RaisePropertyChanged("請求先名")
        End Set
    End Property
    Private _請求先名カナ As String
    ''' <summary>
    ''' 請求先名カナ
    ''' </summary>
    Public Property 請求先名カナ As String
        Get
            Return _請求先名カナ
        End Get
        Set(value As String)
            If Equals(_請求先名カナ, value) Then Return
            _請求先名カナ = value
            RaisePropertyChanged("請求先名カナ")
        End Set
    End Property
    Private _請求先電話番号 As String
    ''' <summary>
    ''' 請求先電話番号
    ''' </summary>
    Public Property 請求先電話番号 As String
        Get
            Return _請求先電話番号
        End Get
        Set(value As String)
            If Equals(_請求先電話番号, value) Then Return
            _請求先電話番号 = value
            RaisePropertyChanged("請求先電話番号")
        End Set
    End Property
    Private _請求先郵便番号 As String
    ''' <summary>
    ''' 請求先郵便番号
    ''' </summary>
    Public Property 請求先郵便番号 As String
        Get
            Return _請求先郵便番号
        End Get
        Set(value As String)
            If Equals(_請求先郵便番号, value) Then Return
            _請求先郵便番号 = value
            RaisePropertyChanged("請求先郵便番号")
        End Set
    End Property
    ''' <summary>
    ''' The combined address, not read by Account or OrderAccount.
    ''' </summary>
    Private _請求先住所 As String
    ''' <summary>
    ''' 請求先住所(結合)
    ''' </summary>
    Public Property 請求先住所 As String
        Get
            Return _請求先住所
        End Get
        Set(value As String)
            If Equals(_請求先住所, value) Then Return
            _請求先住所 = value
            RaisePropertyChanged("請求先住所")
        End Set
    End Property
    Private _請求先都道府県ID As Integer
    ''' <summary>
    ''' 請求先都道府県ID
    ''' </summary>
    Public Property 請求先都道府県ID As Integer
        Get
            Return _請求先都道府県ID
        End Get
        Set(value As Integer)
            If _請求先都道府県ID = value Then Return
            _請求先都道府県ID = value
            RaisePropertyChanged("請求先都道府県ID")
        End Set
    End Property
    Private _請求先住所2 As String
    ''' <summary>
    ''' 請求先住所2
    ''' </summary>
    Public Property 請求先住所2 As String
        Get
            Return _請求先住所2
        End Get
        Set(value As String)
            If Equals(_請求先住所2, value) Then Return
            _請求先住所2 = value
            RaisePropertyChanged("請求先住所2")
        End Set
    End Property
    Private _請求先住所3 As String
    ''' <summary>
    ''' 請求先住所3
    ''' </summary>
    Public Property 請求先住所3 As String
        Get
            Return _請求先住所3
        End Get
        Set(value As String)
            If Equals(_請求先住所3, value) Then Return
            _請求先住所3 = value
            RaisePropertyChanged("請求先住所3")
        End Set
    End Property
    Private _請求先支店名 As String
    ''' <summary>
    ''' 請求先支店名
    ''' </summary>
    Public Property 請求先支店名 As String
        Get
            Return _請求先支店名
        End Get
        Set(value As String)
            If Equals(_請求先支店名, value) Then Return
            _請求先支店名 = value
            RaisePropertyChanged("請求先支店名")
        End Set
    End Property
    Private _請求先部署名 As String
    ''' <summary>
    ''' 請求先部署名
    ''' </summary>
    Public Property 請求先部署名 As String
        Get
            Return _請求先部署名
        End Get
        Set(value As String)
            If Equals(_請求先部署名, value) Then Return
            _請求先部署名 = value
            RaisePropertyChanged("請求先部署名")
        End Set
    End Property
    ''' <summary>
    ''' Copied to Order.AccountPerson, and kept over the master's person when Account returns the
    ''' master record.
    ''' </summary>
    Private _請求先担当者名 As String
    ''' <summary>
    ''' 請求先担当者名
    ''' </summary>
    Public Property 請求先担当者名 As String
        Get
            Return _請求先担当者名
        End Get
        Set(value As String)
            If Equals(_請求先担当者名, value) Then Return
            _請求先担当者名 = value
            RaisePropertyChanged("請求先担当者名")
        End Set
    End Property
    Private _請求先備考 As String
    ''' <summary>
    ''' 請求先備考
    ''' </summary>
    Public Property 請求先備考 As String
        Get
            Return _請求先備考
        End Get
        Set(value As String)
            If Equals(_請求先備考, value) Then Return
            _請求先備考 = value
            RaisePropertyChanged("請求先備考")
        End Set
    End Property
    Private _請求先確定フラグ As Boolean
    ''' <summary>
    ''' 請求先確定フラグ
    ''' </summary>
    Public Property 請求先確定フラグ As Boolean
        Get
            Return _請求先確定フラグ
        End Get
        Set(value As Boolean)
            If _請求先確定フラグ = value Then Return
            _請求先確定フラグ = value
            RaisePropertyChanged("請求先確定フラグ")
        End Set
    End Property

    ''' <summary>
    ''' Object-typed like the stop-over dates. Boxed values of different types, for example
    ''' Integer 1 and Long 1, compare unequal.
    ''' </summary>
    Private _請求先締日 As Object
    ''' <summary>
    ''' 請求先締日
    ''' </summary>
    Public Property 請求先締日 As Object
        Get
            Return _請求先締日
        End Get
        Set(value As Object)
            If Equals(_請求先締日, value) Then Return
            _請求先締日 = value
            RaisePropertyChanged("請求先締日")
        End Set
    End Property
    ''' <summary>
    ''' Copied to Order.AccountType.
    ''' </summary>
    Private _請求先顧客区分ID As Integer
    Public Property 請求先顧客区分ID As Integer
        Get
            Return _請求先顧客区分ID
        End Get
        Set(value As Integer)
            If _請求先顧客区分ID = value Then Return
            _請求先顧客区分ID = value
            RaisePropertyChanged("請求先顧客区分ID")
        End Set
    End Property
    ''' <summary>
    ''' Object-typed like 請求先締日, with the same boxed-value equality.
    ''' </summary>
    Private _請求先支払日 As Object
    Public Property 請求先支払日 As Object
        Get
            Return _請求先支払日
        End Get
        Set(value As Object)
            If Equals(_請求先支払日, value) Then Return
            _請求先支払日 = value
            RaisePropertyChanged("請求先支払日")
        End Set
    End Property
    ''' <summary>
    ''' Object-typed like 請求先締日, with the same boxed-value equality.
    ''' </summary>
    Private _請求先支払サイト As Object
    Public Property 請求先支払サイト As Object
        Get
            Return _請求先支払サイト
        End Get
        Set(value As Object)
            If Equals(_請求先支払サイト, value) Then Return
            _請求先支払サイト = value
            RaisePropertyChanged("請求先支払サイト")
        End Set
    End Property
    Private _請求先割引タイプ As String
    Public Property 請求先割引タイプ As String
        Get
            Return _請求先割引タイプ
        End Get
        Set(value As String)
            If Equals(_請求先割引タイプ, value) Then Return
            _請求先割引タイプ = value
            RaisePropertyChanged("請求先割引タイプ")
        End Set
    End Property
    ''' <summary>
    ''' Decimal = compares numerically, so 1.0 and 1.00 count as equal and raise nothing.
    ''' </summary>
    Private _請求先割引率 As Decimal
    Public Property 請求先割引率 As Decimal
        Get
            Return _請求先割引率
        End Get
        Set(value As Decimal)
            If _請求先割引率 = value Then Return
            _請求先割引率 = value
            RaisePropertyChanged("請求先割引率")
        End Set
    End Property
    ''' <summary>
    ''' Same numeric comparison as 請求先割引率.
    ''' </summary>
    Private _請求先割引額 As Decimal
    Public Property 請求先割引額 As Decimal
        Get
            Return _請求先割引額
        End Get
        Set(value As Decimal)
            If _請求先割引額 = value Then Return
            _請求先割引額 = value
            RaisePropertyChanged("請求先割引額")
        End Set
    End Property

#End Region

#End Region

#Region "料金"

    Private _ChargeTable As DataTable
    ''' <summary>
    ''' 請求関連テーブル
    ''' </summary>
    Public Property ChargeTable As DataTable
        Get
            ' Lazy load. The first read opens a connection, builds _account and _charge and
            ' takes the table from _charge. After that the table is cached until a Calculate
            ' method replaces it. The private setter raises no PropertyChanged, so bindings
            ' are not told when a recalculation swaps the table.
            If _ChargeTable Is Nothing Then

                ' SetAccount runs first, then SetCharge, then the table is read. The Using block
                ' disposes the connection once the table is cached.
                Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    SetAccount(db)
                    SetCharge(db)
                    _ChargeTable = _charge.GetTable(db)
                End Using
            End If
            ' After the first load this returns the cached table without touching the database.
            Return _ChargeTable
        End Get
        Private Set(ByVal value As DataTable)
            ' Reference comparison. Each Calculate method fetches a new table, so the field is
            ' replaced on every recalculation.
            If _ChargeTable Is value Then Return
            _ChargeTable = value
        End Set
    End Property

    ''' <summary>
    ''' Not passed to the Charge by any method shown here, so a change does not trigger a
    ''' recalculation.
    ''' </summary>
    Private _距離 As Integer
    ''' <summary>
    ''' 距離（キロ)	
    ''' </summary>
    Public Property 距離() As Integer
        Get
            Return _距離
        End Get
        Set(ByVal value As Integer)
            If _距離 = value Then Return
            _距離 = value
            RaisePropertyChanged("距離")
        End Set
    End Property

    ''' <summary>
    ''' Set by the 基本料金_変更可 setter and reset through the field by 基本料金.
    ''' </summary>
    Private _IsModified基本料金 As Boolean
    Public Property IsModified基本料金 As Boolean
        Get
            Return _IsModified基本料金
        End Get
        Set(value As Boolean)
            If _IsModified基本料金 = value Then Return
            _IsModified基本料金 = value
            RaisePropertyChanged("IsModified基本料金")
        End Set
    End Property
    ''' <summary>
    ''' There is no unchanged check here. Setting the saved value always overwrites the editable
    ''' copy and clears the flag, which discards any pending edit. SetOriginCharge relies on
    ''' this to accept an edit as the new baseline.
    ''' </summary>
    Private _基本料金 As Decimal
    ''' <summary>
    ''' 基本料金（DB値）
    ''' </summary>
    Public Property 基本料金 As Decimal
        Get
            Return _基本料金
        End Get
        Set(ByVal value As Decimal)
            ' The editable setter is bypassed, so neither the billed and slip-type gates nor
            ' CalculatePriceBase run on a reload. A billed row can still be reloaded here.
            _基本料金 = value
            _基本料金_変更可 = value
            _IsModified基本料金 = False

            RaisePropertyChanged("基本料金")
            RaisePropertyChanged("基本料金_変更可")
            RaisePropertyChanged("IsModified基本料金")
        End Set
    End Property

    ''' <summary>
    ''' Editable copy of the base charge. It equals 基本料金 until the user edits it, and 基本料金 stays
    ''' the saved baseline that IsModified基本料金 is measured against.
    ''' </summary>
    Private _基本料金_変更可 As Decimal
    ''' <summary>
    ''' 基本料金（UI値）
    ''' </summary>
    Public Property 基本料金_変更可() As Decimal
        Get
            Return _基本料金_変更可
        End Get
        Set(ByVal value As Decimal)
            If _基本料金_変更可 = value Then Return
            ' The billed check comes before the slip-type check. Example: an unbilled row with
            ' 伝票種別ID 110 passes this line and is then rejected on the type check with no
            ' notification.
            If IsBilled Then Return
            ' Edits are accepted only while the slip has no 請求番号 and its slip type ID is 100.
            ' A rejected value returns without raising PropertyChanged, so the field keeps its
            ' old value and bound controls are not notified.
            If 伝票種別ID <> 100 Then Return

            ' The modified flag is set before the notification and the recalculation.
            ' CalculatePriceBase then pushes the new totals and sets IsModified.
            _基本料金_変更可 = value
            ' Example: with saved 5000, an edit to 5500 makes the flag True, and an edit back to
            ' 5000 makes it False. The recalculation still runs both times, and IsModified stays
            ' True.
            IsModified基本料金 = (_基本料金 <> _基本料金_変更可)

            ' The value is announced before the recalculation. If CalculatePriceBase throws, the
            ' new value and its flag stay in place while the totals keep their old values.
            RaisePropertyChanged("基本料金_変更可")
            ' Every accepted edit opens a database connection to recalculate.
            CalculatePriceBase(_基本料金_変更可)
        End Set
    End Property

    Private _IsModified割増料金 As Boolean
    Public Property IsModified割増料金 As Boolean
        Get
            Return _IsModified割増料金
        End Get
        Set(value As Boolean)
            If _IsModified割増料金 = value Then Return
            _IsModified割増料金 = value
            RaisePropertyChanged("IsModified割増料金")
        End Set
    End Property

    ''' <summary>
    ''' The flag is cleared through its setter, which raises the flag's notification. Origin割増料金
    ''' itself is not raised.
    ''' </summary>
    Private _Origin割増料金 As Decimal
    Public Property Origin割増料金 As Decimal
        Get
            Return _Origin割増料金
        End Get
        Set(value As Decimal)
            _Origin割増料金 = value
            _割増料金 = value
            ' Cleared through the setter, so IsModified割増料金 is raised only when it was True
            ' before.
            IsModified割増料金 = False
            RaisePropertyChanged("割増料金")
        End Set
    End Property

    ''' <summary>
    ''' There is no billed check. The base, regular-run and sales-toll recalculations write this
    ''' value.
    ''' </summary>
    Private _割増料金 As Decimal
    Public Property 割増料金() As Decimal
        Get
            Return _割増料金
        End Get
        Set(ByVal value As Decimal)
            If _割増料金 = value Then Return
            _割増料金 = value
            ' Example: with saved 800, a recalculation writing 1000 makes the flag True, and a
            ' later one writing 800 makes it False.
            IsModified割増料金 = (Me.Origin割増料金 <> _割増料金)
            RaisePropertyChanged("割増料金")
        End Set
    End Property


    Private _IsModified規格外料金 As Boolean
    Public Property IsModified規格外料金 As Boolean
        Get
            Return _IsModified規格外料金
        End Get
        Set(value As Boolean)
            If _IsModified規格外料金 = value Then Return
            _IsModified規格外料金 = value
            RaisePropertyChanged("IsModified規格外料金")
        End Set
    End Property

    Private _Origin規格外料金 As Decimal
    Public Property Origin規格外料金 As Decimal
        Get
            Return _Origin規格外料金
        End Get
        Set(value As Decimal)
            ' Same rules as Origin割増料金. The value is written directly, the flag is cleared through
            ' its setter, and only 規格外料金 is raised.
            _Origin規格外料金 = value
            _規格外料金 = value
            IsModified規格外料金 = False
            RaisePropertyChanged("規格外料金")
        End Set
    End Property

    Private _規格外料金 As Decimal
    Public Property 規格外料金() As Decimal
        Get
            Return _規格外料金
        End Get
        Set(ByVal value As Decimal)
            If _規格外料金 = value Then Return
            _規格外料金 = value
            ' Written by the base, regular-run and sales-toll recalculations and compared with
            ' Origin規格外料金. There is no billed check, as for 割増料金.
            IsModified規格外料金 = (Me.Origin規格外料金 <> _規格外料金)
            RaisePropertyChanged("規格外料金")
        End Set
    End Property

    ''' <summary>
    ''' No recalculation in this class writes it. It has no saved copy or flag, so a change is not
    ''' tracked as a modification.
    ''' </summary>
    Private _立寄料金 As Decimal
    Public Property 立寄料金() As Decimal
        Get
            Return _立寄料金
        End Get
        Set(ByVal value As Decimal)
            If _立寄料金 = value Then Return
            _立寄料金 = value
            RaisePropertyChanged("立寄料金")
        End Set
    End Property

    ''' <summary>
    ''' A plain value like 立寄料金, with no saved copy, flag or recalculation.
    ''' </summary>
    Private _荷待料金 As Decimal
    Public Property 荷待料金() As Decimal
        Get
            Return _荷待料金
        End Get
        Set(ByVal value As Decimal)
            If _荷待料金 = value Then Return
            _荷待料金 = value
            RaisePropertyChanged("荷待料金")
        End Set
    End Property

    ''' <summary>
    ''' A plain value like 立寄料金.
    ''' </summary>
    Private _代行手数料 As Decimal
    Public Property 代行手数料() As Decimal
        Get
            Return _代行手数料
        End Get
        Set(ByVal value As Decimal)
            If _代行手数料 = value Then Return
            _代行手数料 = value
            RaisePropertyChanged("代行手数料")
        End Set
    End Property

    ''' <summary>
    ''' A plain value like 立寄料金.
    ''' </summary>
    Private _荷扱料金 As Decimal
    Public Property 荷扱料金() As Decimal
        Get
            Return _荷扱料金
        End Get
        Set(ByVal value As Decimal)
            If _荷扱料金 = value Then Return
            _荷扱料金 = value
            RaisePropertyChanged("荷扱料金")
        End Set
    End Property

    ''' <summary>
    ''' A plain value like 立寄料金.
    ''' </summary>
    Private _宵積保管料 As Decimal
    Public Property 宵積保管料() As Decimal
        Get
            Return _宵積保管料
        End Get
        Set(ByVal value As Decimal)
            If _宵積保管料 = value Then Return
            _宵積保管料 = value
            RaisePropertyChanged("宵積保管料")
        End Set
    End Property

    ''' <summary>
    ''' A plain value like 立寄料金.
    ''' </summary>
    Private _助手料金 As Decimal
    Public Property 助手料金() As Decimal
        Get
            Return _助手料金
        End Get
        Set(ByVal value As Decimal)
            If _助手料金 = value Then Return
            _助手料金 = value
            RaisePropertyChanged("助手料金")
        End Set
    End Property

    ''' <summary>
    ''' Sales-side charge with no link here to 付加料金_立替. Each is set on its own.
    ''' </summary>
    Private _付加料金 As Decimal
    Public Property 付加料金() As Decimal
        Get
            Return _付加料金
        End Get
        Set(ByVal value As Decimal)
            If _付加料金 = value Then Return
            _付加料金 = value
            RaisePropertyChanged("付加料金")
        End Set
    End Property

    ''' <summary>
    ''' A plain value like 立寄料金.
    ''' </summary>
    Private _その他料金 As Decimal
    Public Property その他料金() As Decimal
        Get
            Return _その他料金
        End Get
        Set(ByVal value As Decimal)
            If _その他料金 = value Then Return
            _その他料金 = value
            RaisePropertyChanged("その他料金")
        End Set
    End Property

    ''' <summary>
    ''' Set by the 顧客値引_変更可 setter and reset through the field by 顧客値引.
    ''' </summary>
    Private _IsModified顧客値引 As Boolean
    Public Property IsModified顧客値引 As Boolean
        Get
            Return _IsModified顧客値引
        End Get
        Set(value As Boolean)
            If _IsModified顧客値引 = value Then Return
            _IsModified顧客値引 = value
            RaisePropertyChanged("IsModified顧客値引")
        End Set
    End Property

    Private _顧客値引 As Decimal
    Public Property 顧客値引 As Decimal
        Get
            Return _顧客値引
        End Get
        Set(value As Decimal)
            ' Writes the saved value and the editable copy and clears the flag with no billed
            ' check, so a reload also changes billed rows. CalculateCustomerDiscount is not run.
            _顧客値引 = value
            _顧客値引_変更可 = value
            _IsModified顧客値引 = False

            RaisePropertyChanged("顧客値引")
            RaisePropertyChanged("顧客値引_変更可")
            RaisePropertyChanged("IsModified顧客値引")
        End Set
    End Property

    Private _顧客値引_変更可 As Decimal
    Public Property 顧客値引_変更可() As Decimal
        Get
            Return _顧客値引_変更可
        End Get
        Set(ByVal value As Decimal)
            ' The unchanged check comes first, so re-entering the current discount on a billed row
            ' returns at once.
            If _顧客値引_変更可 = value Then Return
            ' Billed rows ignore the edit. Unlike the base charge there is no slip-type
            ' restriction.
            If IsBilled Then Return

            _顧客値引_変更可 = value
            ' Example: with saved 0, an edit to 300 makes the flag True. The edit is still passed
            ' to the Charge even when it equals the saved value.
            IsModified顧客値引 = (_顧客値引 <> _顧客値引_変更可)

            RaisePropertyChanged("顧客値引_変更可")
            ' This is the only edit path whose recalculation calls Charge.Calculate explicitly.
            CalculateCustomerDiscount(_顧客値引_変更可)
        End Set
    End Property

    ''' <summary>
    ''' A plain value. No cancel logic in this class writes or reads it.
    ''' </summary>
    Private _キャンセル料金 As Decimal
    Public Property キャンセル料金() As Decimal
        Get
            Return _キャンセル料金
        End Get
        Set(ByVal value As Decimal)
            If _キャンセル料金 = value Then Return
            _キャンセル料金 = value
            RaisePropertyChanged("キャンセル料金")
        End Set
    End Property

    ''' <summary>
    ''' A plain value, not written by the regular-run recalculation.
    ''' </summary>
    Private _常駐便超過料金_時間 As Decimal
    Public Property 常駐便超過料金_時間() As Decimal
        Get
            Return _常駐便超過料金_時間
        End Get
        Set(ByVal value As Decimal)
            If _常駐便超過料金_時間 = value Then Return
            _常駐便超過料金_時間 = value
            RaisePropertyChanged("常駐便超過料金_時間")
        End Set
    End Property

    ''' <summary>
    ''' A plain value, like the time-based overage.
    ''' </summary>
    Private _常駐便超過料金_距離 As Decimal
    Public Property 常駐便超過料金_距離() As Decimal
        Get
            Return _常駐便超過料金_距離
        End Get
        Set(ByVal value As Decimal)
            If _常駐便超過料金_距離 = value Then Return
            _常駐便超過料金_距離 = value
            RaisePropertyChanged("常駐便超過料金_距離")
        End Set
    End Property


    ''' <summary>
    ''' Set by the 常駐便一便金額_変更可 setter and reset through the field by 常駐便一便金額.
    ''' </summary>
    Private _IsModified常駐便一便金額 As Boolean
    Public Property IsModified常駐便一便金額 As Boolean
        Get
            Return _IsModified常駐便一便金額
        End Get
        Set(value As Boolean)
            If _IsModified常駐便一便金額 = value Then Return
            _IsModified常駐便一便金額 = value
            RaisePropertyChanged("IsModified常駐便一便金額")
        End Set
    End Property

    Private _常駐便一便金額 As Decimal
    ''' <summary>
    ''' 常駐便一便金額
    ''' </summary>
    Public Property 常駐便一便金額 As Decimal
        Get
            Return _常駐便一便金額
        End Get
        Set(value As Decimal)
            ' Same three-field reload as 基本料金. The editable setter's slip-type gate and
            ' CalculatePriceRegular are bypassed.
            _常駐便一便金額 = value
            _常駐便一便金額_変更可 = value
            _IsModified常駐便一便金額 = False
            RaisePropertyChanged("常駐便一便金額")
            RaisePropertyChanged("常駐便一便金額_変更可")
            RaisePropertyChanged("IsModified常駐便一便金額")
        End Set
    End Property

    Private _常駐便一便金額_変更可 As Decimal
    ''' <summary>
    ''' 常駐便一便金額_変更可
    ''' </summary>
    Public Property 常駐便一便金額_変更可() As Decimal
        Get
            Return _常駐便一便金額_変更可
        End Get
        Set(ByVal value As Decimal)
            If _常駐便一便金額_変更可 = value Then Return
            ' A billed row returns here before the slip-type list is checked.
            If IsBilled Then Return

            ' Only slip type IDs 110, 111, 120 and 121 accept an edit. Any other type is
            ' ignored silently.
            If 伝票種別ID <> 120 AndAlso _
               伝票種別ID <> 121 AndAlso _
               伝票種別ID <> 110 AndAlso _
               伝票種別ID <> 111 Then Return

            _常駐便一便金額_変更可 = value
            ' Example: with saved 20000, an edit to 22000 makes the flag True. The flag is raised
            ' before the value and before CalculatePriceRegular runs.
            IsModified常駐便一便金額 = (_常駐便一便金額 <> _常駐便一便金額_変更可)

            RaisePropertyChanged("常駐便一便金額_変更可")
            ' Regular-run edits refresh the same five charge values as a base edit.
            CalculatePriceRegular(_常駐便一便金額_変更可)
        End Set
    End Property

    ''' <summary>
    ''' A plain value. The regular-run recalculation does not write it.
    ''' </summary>
    Private _常駐便月極金額 As Decimal
    Public Property 常駐便月極金額() As Decimal
        Get
            Return _常駐便月極金額
        End Get
        Set(ByVal value As Decimal)
            If _常駐便月極金額 = value Then Return
            _常駐便月極金額 = value
            RaisePropertyChanged("常駐便月極金額")
        End Set
    End Property

    ''' <summary>
    ''' A plain advance amount. Only 高速料金_立替 in the advance group has an editable copy and a
    ''' recalculation here.
    ''' </summary>
    Private _発送料金_立替 As Decimal
    Public Property 発送料金_立替() As Decimal
        Get
            Return _発送料金_立替
        End Get
        Set(ByVal value As Decimal)
            If _発送料金_立替 = value Then Return
            _発送料金_立替 = value
            RaisePropertyChanged("発送料金_立替")
        End Set
    End Property

    ''' <summary>
    ''' A plain advance amount like 発送料金_立替.
    ''' </summary>
    Private _現地配達料_立替 As Decimal
    Public Property 現地配達料_立替() As Decimal
        Get
            Return _現地配達料_立替
        End Get
        Set(ByVal value As Decimal)
            If _現地配達料_立替 = value Then Return
            _現地配達料_立替 = value
            RaisePropertyChanged("現地配達料_立替")
        End Set
    End Property


    ''' <summary>
    ''' Set by the 高速料金_売上_変更可 setter and reset through the field by 高速料金_売上.
    ''' </summary>
    Private _IsModified高速料金_売上 As Boolean
    Public Property IsModified高速料金_売上 As Boolean
        Get
            Return _IsModified高速料金_売上
        End Get
        Set(value As Boolean)
            If _IsModified高速料金_売上 = value Then Return
            _IsModified高速料金_売上 = value
            RaisePropertyChanged("IsModified高速料金_売上")
        End Set
    End Property

    Private _高速料金_売上 As Decimal
    Public Property 高速料金_売上 As Decimal
        Get
            Return _高速料金_売上
        End Get
        Set(value As Decimal)
            ' Same three-field reload as 基本料金, without the billed check or
            ' CalculatePriceSalesTollWay.
            _高速料金_売上 = value
            _高速料金_売上_変更可 = value
            _IsModified高速料金_売上 = False
            RaisePropertyChanged("高速料金_売上")
            RaisePropertyChanged("高速料金_売上_変更可")
            RaisePropertyChanged("IsModified高速料金_売上")
        End Set
    End Property

    Private _高速料金_売上_変更可 As Decimal
    Public Property 高速料金_売上_変更可() As Decimal
        Get
            Return _高速料金_売上_変更可
        End Get
        Set(ByVal value As Decimal)
            If _高速料金_売上_変更可 = value Then Return
            ' Billed rows ignore the edit. Any unbilled slip type may change it.
            If IsBilled Then Return

            _高速料金_売上_変更可 = value
            ' Example: with saved 1200, an edit to 0 makes the flag True. The zero is still sent
            ' to the Charge.
            IsModified高速料金_売上 = (_高速料金_売上 <> _高速料金_売上_変更可)

            RaisePropertyChanged("高速料金_売上_変更可")
            ' A sales toll edit refreshes 規格外料金, 割増料金 and the three totals.
            CalculatePriceSalesTollWay(_高速料金_売上_変更可)
        End Set
    End Property


    ''' <summary>
    ''' Set by the 高速料金_立替_変更可 setter and reset through the field by 高速料金_立替.
    ''' </summary>
    Private _IsModified高速料金_立替 As Boolean
    Public Property IsModified高速料金_立替 As Boolean
        Get
            Return _IsModified高速料金_立替
        End Get
        Set(value As Boolean)
            If _IsModified高速料金_立替 = value Then Return
            _IsModified高速料金_立替 = value
            RaisePropertyChanged("IsModified高速料金_立替")
        End Set
    End Property

    Private _高速料金_立替 As Decimal
    Public Property 高速料金_立替 As Decimal
        Get
            Return _高速料金_立替
        End Get
        Set(value As Decimal)
            ' Same three-field reload, without the billed check or CalculatePriceTollWay.
            _高速料金_立替 = value
            _高速料金_立替_変更可 = value
            _IsModified高速料金_立替 = False
            RaisePropertyChanged("高速料金_立替")
            RaisePropertyChanged("高速料金_立替_変更可")
            RaisePropertyChanged("IsModified高速料金_立替")
        End Set
    End Property

    Private _高速料金_立替_変更可 As Decimal
    Public Property 高速料金_立替_変更可() As Decimal
        Get
            Return _高速料金_立替_変更可
        End Get
        Set(ByVal value As Decimal)
            If _高速料金_立替_変更可 = value Then Return
            ' Billed rows ignore the edit. The recalculation only affects the advance subtotal
            ' and the total.
            If IsBilled Then Return

            _高速料金_立替_変更可 = value
            ' The flag compares the editable copy with its saved value, as the other editable
            ' charges do.
            IsModified高速料金_立替 = (_高速料金_立替 <> _高速料金_立替_変更可)

            RaisePropertyChanged("高速料金_立替_変更可")
            ' The advance toll recalculation leaves 規格外料金, 割増料金, 売上小計 and 消費税 untouched.
            CalculatePriceTollWay(_高速料金_立替_変更可)
        End Set
    End Property


    ''' <summary>
    ''' A plain advance amount with no flag.
    ''' </summary>
    Private _交通宿泊費_立替 As Decimal
    Public Property 交通宿泊費_立替() As Decimal
        Get
            Return _交通宿泊費_立替
        End Get
        Set(ByVal value As Decimal)
            If _交通宿泊費_立替 = value Then Return
            _交通宿泊費_立替 = value
            RaisePropertyChanged("交通宿泊費_立替")
        End Set
    End Property

    ''' <summary>
    ''' A plain advance amount with no flag.
    ''' </summary>
    Private _付加料金_立替 As Decimal
    Public Property 付加料金_立替() As Decimal
        Get
            Return _付加料金_立替
        End Get
        Set(ByVal value As Decimal)
            If _付加料金_立替 = value Then Return
            _付加料金_立替 = value
            RaisePropertyChanged("付加料金_立替")
        End Set
    End Property

    ''' <summary>
    ''' A plain advance amount with no flag.
    ''' </summary>
    Private _その他料金_立替 As Decimal
    Public Property その他料金_立替() As Decimal
        Get
            Return _その他料金_立替
        End Get
        Set(ByVal value As Decimal)
            If _その他料金_立替 = value Then Return
            _その他料金_立替 = value
            RaisePropertyChanged("その他料金_立替")
        End Set
    End Property

    ''' <summary>
    ''' Set by the 売上小計 setter and cleared through its setter by Origin売上小計.
    ''' </summary>
    Private _IsModified売上小計 As Boolean
    Public Property IsModified売上小計 As Boolean
        Get
            Return _IsModified売上小計
        End Get
        Set(value As Boolean)
            If _IsModified売上小計 = value Then Return
            _IsModified売上小計 = value
            RaisePropertyChanged("IsModified売上小計")
        End Set
    End Property

    ''' <summary>
    ''' Same rules as Origin割増料金.
    ''' </summary>
    Private _Origin売上小計 As Decimal
    Public Property Origin売上小計 As Decimal
        Get
            Return _Origin売上小計
        End Get
        Set(value As Decimal)
            _Origin売上小計 = value
            _売上小計 = value
            IsModified売上小計 = False
            RaisePropertyChanged("売上小計")
        End Set
    End Property

    Private _売上小計 As Decimal
    Public Property 売上小計() As Decimal
        Get
            Return _売上小計
        End Get
        Set(ByVal value As Decimal)
            If _売上小計 = value Then Return
            _売上小計 = value
            ' Example: with saved 10000, a recalculation writing 10500 makes the flag True.
            ' SetOriginCharge later makes 10500 the new saved value and clears it.
            IsModified売上小計 = (Me.Origin売上小計 <> _売上小計)
            RaisePropertyChanged("売上小計")
        End Set
    End Property

    Private _IsModified消費税 As Boolean
    Public Property IsModified消費税 As Boolean
        Get
            Return _IsModified消費税
        End Get
        Set(value As Boolean)
            If _IsModified消費税 = value Then Return
            _IsModified消費税 = value
            RaisePropertyChanged("IsModified消費税")
        End Set
    End Property

    ''' <summary>
    ''' Also resets the editable copy, without going through its billed check or recalculation.
    ''' </summary>
    Private _Origin消費税 As Decimal
    Public Property Origin消費税 As Decimal
        Get
            Return _Origin消費税
        End Get
        Set(value As Decimal)
            ' Three fields are written before the flag is cleared through its setter. 消費税 and
            ' 消費税_変更可 are raised, but Origin消費税 is not.
            _Origin消費税 = value
            _消費税 = value
            _消費税_変更可 = value
            IsModified消費税 = False
            RaisePropertyChanged("消費税")
            RaisePropertyChanged("消費税_変更可")
        End Set
    End Property

    Private _消費税 As Decimal
    Public Property 消費税() As Decimal
        Get
            Return _消費税
        End Get
        Set(ByVal value As Decimal)
            ' The guard compares the stored tax, so a recalculation returning the same tax leaves
            ' the editable copy and the flag alone.
            If _消費税 = value Then Return
            _消費税 = value
            ' The editable copy is written through its field, not through 消費税_変更可. That way a
            ' tax arriving from another recalculation neither passes the billed check nor
            ' starts CalculatePriceTax again.
            _消費税_変更可 = value
            ' Example: with saved 800, a recalculation writing 840 makes the flag True, and the
            ' editable copy now also shows 840.
            IsModified消費税 = (Me.Origin消費税 <> _消費税)
            RaisePropertyChanged("消費税")
            RaisePropertyChanged("消費税_変更可")
        End Set
    End Property

    Private _消費税_変更可 As Decimal
    Public Property 消費税_変更可() As Decimal
        Get
            Return _消費税_変更可
        End Get
        Set(ByVal value As Decimal)
            If _消費税_変更可 = value Then Return
            ' This setter does not set IsModified消費税 itself. CalculatePriceTax writes the
            ' result back through 消費税, which sets the flag against Origin消費税.
            If IsBilled Then Return

            ' There is no comparison with Origin消費税 here. The flag waits for the value the Charge
            ' reports back.
            _消費税_変更可 = value
            RaisePropertyChanged("消費税_変更可")
            ' Trace: an edit to 1000 stores 1000 and calls CalculatePriceTax(1000). That path
            ' writes the Charge's tax back through 消費税, which copies it into this field directly,
            ' so this setter is not entered again.
            CalculatePriceTax(_消費税_変更可)
        End Set
    End Property

    Private _IsModified立替小計 As Boolean
    Public Property IsModified立替小計 As Boolean
        Get
            Return _IsModified立替小計
        End Get
        Set(value As Boolean)
            If _IsModified立替小計 = value Then Return
            _IsModified立替小計 = value
            RaisePropertyChanged("IsModified立替小計")
        End Set
    End Property

    Private _Origin立替小計 As Decimal
    Public Property Origin立替小計 As Decimal
        Get
            Return _Origin立替小計
        End Get
        Set(value As Decimal)
            ' Same rules as Origin割増料金. Only 立替小計 is raised.
            _Origin立替小計 = value
            _立替小計 = value
            IsModified立替小計 = False
            RaisePropertyChanged("立替小計")
        End Set
    End Property

    Private _立替小計 As Decimal
    Public Property 立替小計() As Decimal
        Get
            Return _立替小計
        End Get
        Set(ByVal value As Decimal)
            If _立替小計 = value Then Return
            _立替小計 = value
            ' Written only by CalculatePriceTollWay, and compared with its saved value.
            IsModified立替小計 = (Me.Origin立替小計 <> _立替小計)
            RaisePropertyChanged("立替小計")
        End Set
    End Property

    ''' <summary>
    ''' A plain discount value. The customer discount recalculation does not write it.
    ''' </summary>
    Private _単体値引 As Decimal
    Public Property 単体値引() As Decimal
        Get
            Return _単体値引
        End Get
        Set(ByVal value As Decimal)
            If _単体値引 = value Then Return
            _単体値引 = value
            RaisePropertyChanged("単体値引")
        End Set
    End Property


    Private _IsModified合計 As Boolean
    Public Property IsModified合計 As Boolean
        Get
            Return _IsModified合計
        End Get
        Set(value As Boolean)
            If _IsModified合計 = value Then Return
            _IsModified合計 = value
            RaisePropertyChanged("IsModified合計")
        End Set
    End Property

    Private _Origin合計 As Decimal
    Public Property Origin合計 As Decimal
        Get
            Return _Origin合計
        End Get
        Set(value As Decimal)
            ' Same rules as Origin割増料金. Only 合計 is raised.
            _Origin合計 = value
            _合計 = value
            IsModified合計 = False
            RaisePropertyChanged("合計")
        End Set
    End Property

    Private _合計 As Decimal
    Public Property 合計() As Decimal
        Get
            Return _合計
        End Get
        Set(ByVal value As Decimal)
            If _合計 = value Then Return
            _合計 = value
            ' Every recalculation path writes this, so IsModified合計 follows whichever edit came
            ' last.
            IsModified合計 = (Me.Origin合計 <> _合計)
            RaisePropertyChanged("合計")
        End Set
    End Property

#End Region

    Public Property IsModified車両番号 As Boolean
        Set(value As Boolean)
            ' The Livet helper updates the field and raises only when the new value differs. No
            ' related names are passed.
            RaisePropertyChangedIfSet(Of Boolean)(Me._IsModified車両番号, value, Nothing, "IsModified車両番号")
        End Set
        Get
            ' The field is declared after the property, which VB allows.
            Return Me._IsModified車両番号
        End Get
    End Property
    Private _IsModified車両番号 As Boolean

    Private _Origin車両番号 As String
    Public Property Origin車両番号 As String
        Get
            Return _Origin車両番号
        End Get
        Set(value As String)
            ' Written through the field, so the getter's "" substitution still applies when the
            ' saved value is Nothing.
            _Origin車両番号 = value
            _車両番号 = value
            _IsModified車両番号 = False
            RaisePropertyChanged("車両番号")
            RaisePropertyChanged("IsModified車両番号")
        End Set
    End Property

    ''' <summary>
    ''' The getter turns Nothing into "", and VB's &lt;&gt; treats Nothing as "", so Nothing and
    ''' "" never count as modified. The flag is recomputed on every set, even when the value did
    ''' not change.
    ''' </summary>
    Public Property 車両番号 As String
        Get
            Return If(_車両番号 Is Nothing, "", _車両番号)
        End Get
        Set(value As String)
            ' Example: with saved Nothing, assigning "" changes the field, because the helper
            ' treats Nothing and "" as different, and raises 車両番号. The next line compares Nothing
            ' with "" through VB's <>, so the flag stays False.
            RaisePropertyChangedIfSet(Of String)(Me._車両番号, value, Nothing, "車両番号")
            ' Compares against the getter, not the field, so a Nothing field is compared as "".
            IsModified車両番号 = (Me.Origin車両番号 <> 車両番号)
        End Set
    End Property
    Private _車両番号 As String

    Public Property IsModified荷台番号 As Boolean
        Set(value As Boolean)
            ' Same Livet helper pattern as IsModified車両番号.
            RaisePropertyChangedIfSet(Of Boolean)(Me._IsModified荷台番号, value, Nothing, "IsModified荷台番号")
        End Set
        Get
            Return Me._IsModified荷台番号
        End Get
    End Property
    Private _IsModified荷台番号 As Boolean

    Private _Origin荷台番号 As String
    Public Property Origin荷台番号 As String
        Get
            Return _Origin荷台番号
        End Get
        Set(value As String)
            ' Same field-first reload as Origin車両番号.
            _Origin荷台番号 = value
            _荷台番号 = value
            _IsModified荷台番号 = False
            RaisePropertyChanged("荷台番号")
            RaisePropertyChanged("IsModified荷台番号")
        End Set
    End Property

    ''' <summary>
    ''' Same Nothing-to-"" rule as 車両番号.
    ''' </summary>
    Public Property 荷台番号 As String
        Get
            Return If(_荷台番号 Is Nothing, "", _荷台番号)
        End Get
        Set(value As String)
            ' Same helper behaviour as 車両番号. Nothing and "" differ for the raise but not for the
            ' flag.
            RaisePropertyChangedIfSet(Of String)(Me._荷台番号, value, Nothing, "荷台番号")
            ' Compares the saved value with the getter's "" substituted value.
            IsModified荷台番号 = (Me.Origin荷台番号 <> 荷台番号)
        End Set
    End Property
    Private _荷台番号 As String


#Region "配送者"
    ''' <summary>
    ''' A stored count. Nothing here compares it with the five numbered driver blocks.
    ''' </summary>
    Private _配送者数 As Integer
    ''' <summary>
    ''' 配送者数
    ''' </summary>
    Public Property 配送者数 As Integer
        Get
            Return _配送者数
        End Get
        Set(value As Integer)
            If _配送者数 = value Then Return
            _配送者数 = value
            RaisePropertyChanged("配送者数")
        End Set
    End Property

#Region "配送者"
    ''' <summary>
    ''' The unnumbered driver fields are all strings, including amounts, unlike the Decimal fields
    ''' in the numbered blocks.
    ''' </summary>
    Private _配送者コード As String
    ''' <summary>
    ''' 配送者コード
    ''' </summary>
    Public Property 配送者コード As String
        Get
            Return _配送者コード
        End Get
        Set(value As String)
            If Equals(_配送者コード, value) Then Return
            _配送者コード = value
            RaisePropertyChanged("配送者コード")
        End Set
    End Property
    Private _配送者名 As String
    ''' <summary>
    ''' 配送者名
    ''' </summary>
    Public Property 配送者名 As String
        Get
            Return _配送者名
        End Get
        Set(value As String)
            If Equals(_配送者名, value) Then Return
            _配送者名 = value
            RaisePropertyChanged("配送者名")
        End Set
    End Property
    Private _配送者電話番号 As String
    ''' <summary>
    ''' 配送者電話番号
    ''' </summary>
    Public Property 配送者電話番号 As String
        Get
            Return _配送者電話番号
        End Get
        Set(value As String)
            If Equals(_配送者電話番号, value) Then Return
            _配送者電話番号 = value
            RaisePropertyChanged("配送者電話番号")
        End Set
    End Property
    ''' <summary>
    ''' String-typed, so it compares by ordinal text. "1000" and "1,000" count as different values.
    ''' </summary>
    Private _配送者下払額 As String
    ''' <summary>
    ''' 配送者下払額
    ''' </summary>
    Public Property 配送者下払額 As String
        Get
            Return _配送者下払額
        End Get
        Set(value As String)
            If Equals(_配送者下払額, value) Then Return
            _配送者下払額 = value
            RaisePropertyChanged("配送者下払額")
        End Set
    End Property
    Private _配送者手当1 As String
    ''' <summary>
    ''' 配送者手当1
    ''' </summary>
    Public Property 配送者手当1 As String
        Get
            Return _配送者手当1
        End Get
        Set(value As String)
            If Equals(_配送者手当1, value) Then Return
            _配送者手当1 = value
            RaisePropertyChanged("配送者手当1")
        End Set
    End Property
    Private _配送者手当2 As String
    ''' <summary>
    ''' 配送者手当2
    ''' </summary>
    Public Property 配送者手当2 As String
        Get
            Return _配送者手当2
        End Get
        Set(value As String)
            If Equals(_配送者手当2, value) Then Return
            _配送者手当2 = value
            RaisePropertyChanged("配送者手当2")
        End Set
    End Property
    Private _配送者手当3 As String
    ''' <summary>
    ''' 配送者手当3
    ''' </summary>
    Public Property 配送者手当3 As String
        Get
            Return _配送者手当3
        End Get
        Set(value As String)
            If Equals(_配送者手当3, value) Then Return
            _配送者手当3 = value
            RaisePropertyChanged("配送者手当3")
        End Set
    End Property
    Private _配送者手当4 As String
    ''' <summary>
    ''' 配送者手当4
    ''' </summary>
    Public Property 配送者手当4 As String
        Get
            Return _配送者手当4
        End Get
        Set(value As String)
            If Equals(_配送者手当4, value) Then Return
            _配送者手当4 = value
            RaisePropertyChanged("配送者手当4")
        End Set
    End Property
    Private _配送者立替 As String
    ''' <summary>
    ''' 配送者立替
    ''' </summary>
    Public Property 配送者立替 As String
        Get
            Return _配送者立替
        End Get
        Set(value As String)
            If Equals(_配送者立替, value) Then Return
            _配送者立替 = value
            RaisePropertyChanged("配送者立替")
        End Set
    End Property
    Private _配送者歩合 As String
    ''' <summary>
    ''' 配送者歩合
    ''' </summary>
    Public Property 配送者歩合 As String
        Get
            Return _配送者歩合
        End Get
        Set(value As String)
            If Equals(_配送者歩合, value) Then Return
            _配送者歩合 = value
            RaisePropertyChanged("配送者歩合")
        End Set
    End Property

#End Region

#Region "配送者01"
    ''' <summary>
    ''' The numbered driver blocks are held for binding. GetOrder takes its drivers from
    ''' OrderDrivers.Create instead.
    ''' </summary>
    Private _配送者01コード As String
    ''' <summary>
    ''' 配送者01コード
    ''' </summary>
    Public Property 配送者01コード As String
        Get
            Return _配送者01コード
        End Get
        Set(value As String)
            If Equals(_配送者01コード, value) Then Return
            _配送者01コード = value
            RaisePropertyChanged("配送者01コード")
        End Set
    End Property
    Private _配送者01名 As String
    ''' <summary>
    ''' 配送者01名
    ''' </summary>
    Public Property 配送者01名 As String
        Get
            Return _配送者01名
        End Get
        Set(value As String)
            If Equals(_配送者01名, value) Then Return
            _配送者01名 = value
            RaisePropertyChanged("配送者01名")
        End Set
    End Property
    Private _配送者01電話番号 As String
    ''' <summary>
    ''' 配送者01電話番号
    ''' </summary>
    Public Property 配送者01電話番号 As String
        Get
            Return _配送者01電話番号
        End Get
        Set(value As String)
            If Equals(_配送者01電話番号, value) Then Return
            _配送者01電話番号 = value
            RaisePropertyChanged("配送者01電話番号")
        End Set
    End Property
    ''' <summary>
    ''' Decimal fields compare numerically, so 100 and 100.0 raise nothing.
    ''' </summary>
    Private _配送者01下払売上 As Decimal
    ''' <summary>
    ''' 配送者01下払売上
    ''' </summary>
    Public Property 配送者01下払売上 As Decimal
        Get
            Return _配送者01下払売上
        End Get
        Set(value As Decimal)
            If _配送者01下払売上 = value Then Return
            _配送者01下払売上 = value
            RaisePropertyChanged("配送者01下払売上")
        End Set
    End Property
    ''' <summary>
    ''' GetOrder uses this value as AgreedValue when the status and amount conditions hold.
    ''' </summary>
    Private _配送者01下払額 As Decimal
    ''' <summary>
    ''' 配送者01下払額
    ''' </summary>
    Public Property 配送者01下払額 As Decimal
        Get
            Return _配送者01下払額
        End Get
        Set(value As Decimal)
            If _配送者01下払額 = value Then Return
            _配送者01下払額 = value
            RaisePropertyChanged("配送者01下払額")
        End Set
    End Property
    ''' <summary>
    ''' A plain Decimal value, with no flag or recalculation.
    ''' </summary>
    Private _配送者01手当1 As Decimal
    ''' <summary>
    ''' 配送者01手当1
    ''' </summary>
    Public Property 配送者01手当1 As Decimal
        Get
            Return _配送者01手当1
        End Get
        Set(value As Decimal)
            If _配送者01手当1 = value Then Return
            _配送者01手当1 = value
            RaisePropertyChanged("配送者01手当1")
        End Set
    End Property
    Private _配送者01手当2 As Decimal
    ''' <summary>
    ''' 配送者01手当2
    ''' </summary>
    Public Property 配送者01手当2 As Decimal
        Get
            Return _配送者01手当2
        End Get
        Set(value As Decimal)
            If _配送者01手当2 = value Then Return
            _配送者01手当2 = value
            RaisePropertyChanged("配送者01手当2")
        End Set
    End Property
    Private _配送者01手当3 As Decimal
    ''' <summary>
    ''' 配送者01手当3
    ''' </summary>
    Public Property 配送者01手当3 As Decimal
        Get
            Return _配送者01手当3
        End Get
        Set(value As Decimal)
            If _配送者01手当3 = value Then Return
            _配送者01手当3 = value
            RaisePropertyChanged("配送者01手当3")
        End Set
    End Property
    Private _配送者01手当4 As Decimal
    ''' <summary>
    ''' 配送者01手当4
    ''' </summary>
    Public Property 配送者01手当4 As Decimal
        Get
            Return _配送者01手当4
        End Get
        Set(value As Decimal)
            If _配送者01手当4 = value Then Return
            _配送者01手当4 = value
            RaisePropertyChanged("配送者01手当4")
        End Set
    End Property
    ''' <summary>
    ''' Not added into 立替小計 by any method in this class.
    ''' </summary>
    Private _配送者01立替 As Decimal
    ''' <summary>
    ''' 配送者01立替
    ''' </summary>
    Public Property 配送者01立替 As Decimal
        Get
            Return _配送者01立替
        End Get
        Set(value As Decimal)
            If _配送者01立替 = value Then Return
            _配送者01立替 = value
            RaisePropertyChanged("配送者01立替")
        End Set
    End Property
    ''' <summary>
    ''' A plain Decimal value, like the allowances.
    ''' </summary>
    Private _配送者01歩合 As Decimal
    ''' <summary>
    ''' 配送者01歩合
    ''' </summary>
    Public Property 配送者01歩合 As Decimal
        Get
            Return _配送者01歩合
        End Get
        Set(value As Decimal)
            If _配送者01歩合 = value Then Return
            _配送者01歩合 = value
            RaisePropertyChanged("配送者01歩合")
        End Set
    End Property
#End Region

#Region "配送者02"
    ''' <summary>
    ''' Driver 02 uses the same member set as driver 01. Nothing in GetOrder reads it, since only
    ''' driver 01's 下払額 is read there.
    ''' </summary>
    Private _配送者02コード As String
    ''' <summary>
    ''' 配送者02コード
    ''' </summary>
    Public Property 配送者02コード As String
        Get
            Return _配送者02コード
        End Get
        Set(value As String)
            If Equals(_配送者02コード, value) Then Return
            _配送者02コード = value
            RaisePropertyChanged("配送者02コード")
        End Set
    End Property
    Private _配送者02名 As String
    ''' <summary>
    ''' 配送者02名
    ''' </summary>
    Public Property 配送者02名 As String
        Get
            Return _配送者02名
        End Get
        Set(value As String)
            If Equals(_配送者02名, value) Then Return
            _配送者02名 = value
            RaisePropertyChanged("配送者02名")
        End Set
    End Property
    Private _配送者02電話番号 As String
    ''' <summary>
    ''' 配送者02電話番号
    ''' </summary>
    Public Property 配送者02電話番号 As String
        Get
            Return _配送者02電話番号
        End Get
        Set(value As String)
            If Equals(_配送者02電話番号, value) Then Return
            _配送者02電話番号 = value
            RaisePropertyChanged("配送者02電話番号")
        End Set
    End Property
    Private _配送者02下払売上 As Decimal
    ''' <summary>
    ''' 配送者02下払売上
    ''' </summary>
    Public Property 配送者02下払売上 As Decimal
        Get
            Return _配送者02下払売上
        End Get
        Set(value As Decimal)
            If _配送者02下払売上 = value Then Return
            _配送者02下払売上 = value
            RaisePropertyChanged("配送者02下払売上")
        End Set
    End Property
    ''' <summary>
    ''' Unlike driver 01's, this amount does not feed AgreedValue.
    ''' </summary>
    Private _配送者02下払額 As Decimal
    ''' <summary>
    ''' 配送者02下払額
    ''' </summary>
    Public Property 配送者02下払額 As Decimal
        Get
            Return _配送者02下払額
        End Get
        Set(value As Decimal)
            If _配送者02下払額 = value Then Return
            _配送者02下払額 = value
            RaisePropertyChanged("配送者02下払額")
        End Set
    End Property
    Private _配送者02手当1 As Decimal
    ''' <summary>
    ''' 配送者02手当1
    ''' </summary>
    Public Property 配送者02手当1 As Decimal
        Get
            Return _配送者02手当1
        End Get
        Set(value As Decimal)
            If _配送者02手当1 = value Then Return
            _配送者02手当1 = value
            RaisePropertyChanged("配送者02手当1")
        End Set
    End Property
    Private _配送者02手当2 As Decimal
    ''' <summary>
    ''' 配送者02手当2
    ''' </summary>
    Public Property 配送者02手当2 As Decimal
        Get
            Return _配送者02手当2
        End Get
        Set(value As Decimal)
            If _配送者02手当2 = value Then Return
            _配送者02手当2 = value
            RaisePropertyChanged("配送者02手当2")
        End Set
    End Property
    Private _配送者02手当3 As Decimal
    ''' <summary>
    ''' 配送者02手当3
    ''' </summary>
    Public Property 配送者02手当3 As Decimal
        Get
            Return _配送者02手当3
        End Get
        Set(value As Decimal)
            If _配送者02手当3 = value Then Return
            _配送者02手当3 = value
            RaisePropertyChanged("配送者02手当3")
        End Set
    End Property
    Private _配送者02手当4 As Decimal
    ''' <summary>
    ''' 配送者02手当4
    ''' </summary>
    Public Property 配送者02手当4 As Decimal
        Get
            Return _配送者02手当4
        End Get
        Set(value As Decimal)
            If _配送者02手当4 = value Then Return
            _配送者02手当4 = value
            RaisePropertyChanged("配送者02手当4")
        End Set
    End Property
    Private _配送者02立替 As Decimal
    ''' <summary>
    ''' 配送者02立替
    ''' </summary>
    Public Property 配送者02立替 As Decimal
        Get
            Return _配送者02立替
        End Get
        Set(value As Decimal)
            If _配送者02立替 = value Then Return
            _配送者02立替 = value
            RaisePropertyChanged("配送者02立替")
        End Set
    End Property
    Private _配送者02歩合 As Decimal
    ''' <summary>
    ''' 配送者02歩合
    ''' </summary>
    Public Property 配送者02歩合 As Decimal
        Get
            Return _配送者02歩合
        End Get
        Set(value As Decimal)
            If _配送者02歩合 = value Then Return
            _配送者02歩合 = value
            RaisePropertyChanged("配送者02歩合")
        End Set
    End Property

#End Region


#Region "配送者03"
    ''' <summary>
    ''' Same member set as driver 02.
    ''' </summary>
    Private _配送者03コード As String
    ''' <summary>
    ''' 配送者03コード
    ''' </summary>
    Public Property 配送者03コード As String
        Get
            Return _配送者03コード
        End Get
        Set(value As String)
            If Equals(_配送者03コード, value) Then Return
            _配送者03コード = value
            RaisePropertyChanged("配送者03コード")
        End Set
    End Property
    Private _配送者03名 As String
    ''' <summary>
    ''' 配送者03名
    ''' </summary>
    Public Property 配送者03名 As String
        Get
            Return _配送者03名
        End Get
        Set(value As String)
            If Equals(_配送者03名, value) Then Return
            _配送者03名 = value
            RaisePropertyChanged("配送者03名")
        End Set
    End Property
    Private _配送者03電話番号 As String
    ''' <summary>
    ''' 配送者03電話番号
    ''' </summary>
    Public Property 配送者03電話番号 As String
        Get
            Return _配送者03電話番号
        End Get
        Set(value As String)
            If Equals(_配送者03電話番号, value) Then Return
            _配送者03電話番号 = value
            RaisePropertyChanged("配送者03電話番号")
        End Set
    End Property
    Private _配送者03下払売上 As Decimal
    ''' <summary>
    ''' 配送者03下払売上
    ''' </summary>
    Public Property 配送者03下払売上 As Decimal
        Get
            Return _配送者03下払売上
        End Get
        Set(value As Decimal)
            If _配送者03下払売上 = value Then Return
            _配送者03下払売上 = value
            RaisePropertyChanged("配送者03下払売上")
        End Set
    End Property
    Private _配送者03下払額 As Decimal
    ''' <summary>
    ''' 配送者03下払額
    ''' </summary>
    Public Property 配送者03下払額 As Decimal
        Get
            Return _配送者03下払額
        End Get
        Set(value As Decimal)
            If _配送者03下払額 = value Then Return
            _配送者03下払額 = value
            RaisePropertyChanged("配送者03下払額")
        End Set
    End Property
    Private _配送者03手当1 As Decimal
    ''' <summary>
    ''' 配送者03手当1
    ''' </summary>
    Public Property 配送者03手当1 As Decimal
        Get
            Return _配送者03手当1
        End Get
        Set(value As Decimal)
            If _配送者03手当1 = value Then Return
            _配送者03手当1 = value
            RaisePropertyChanged("配送者03手当1")
        End Set
    End Property
    Private _配送者03手当2 As Decimal
    ''' <summary>
    ''' 配送者03手当2
    ''' </summary>
    Public Property 配送者03手当2 As Decimal
        Get
            Return _配送者03手当2
        End Get
        Set(value As Decimal)
            If _配送者03手当2 = value Then Return
            _配送者03手当2 = value
            RaisePropertyChanged("配送者03手当2")
        End Set
    End Property
    Private _配送者03手当3 As Decimal
    ''' <summary>
    ''' 配送者03手当3
    ''' </summary>
    Public Property 配送者03手当3 As Decimal
        Get
            Return _配送者03手当3
        End Get
        Set(value As Decimal)
            If _配送者03手当3 = value Then Return
            _配送者03手当3 = value
            RaisePropertyChanged("配送者03手当3")
        End Set
    End Property
    Private _配送者03手当4 As Decimal
    ''' <summary>
    ''' 配送者03手当4
    ''' </summary>
    Public Property 配送者03手当4 As Decimal
        Get
            Return _配送者03手当4
        End Get
        Set(value As Decimal)
            If _配送者03手当4 = value Then Return
            _配送者03手当4 = value
            RaisePropertyChanged("配送者03手当4")
        End Set
    End Property
    Private _配送者03立替 As Decimal
    ''' <summary>
    ''' 配送者03立替
    ''' </summary>
    Public Property 配送者03立替 As Decimal
        Get
            Return _配送者03立替
        End Get
        Set(value As Decimal)
            If _配送者03立替 = value Then Return
            _配送者03立替 = value
            RaisePropertyChanged("配送者03立替")
        End Set
    End Property
    Private _配送者03歩合 As Decimal
    ''' <summary>
    ''' 配送者03歩合
    ''' </summary>
    Public Property 配送者03歩合 As Decimal
        Get
            Return _配送者03歩合
        End Get
        Set(value As Decimal)
            If _配送者03歩合 = value Then Return
            _配送者03歩合 = value
            RaisePropertyChanged("配送者03歩合")
        End Set
    End Property

#End Region

#Region "配送者04"
    ''' <summary>
    ''' Same member set as driver 02.
    ''' </summary>
    Private _配送者04コード As String
    ''' <summary>
    ''' 配送者04コード
    ''' </summary>
    Public Property 配送者04コード As String
        Get
            Return _配送者04コード
        End Get
        Set(value As String)
            If Equals(_配送者04コード, value) Then Return
            _配送者04コード = value
            RaisePropertyChanged("配送者04コード")
        End Set
    End Property
    Private _配送者04名 As String
    ''' <summary>
    ''' 配送者04名
    ''' </summary>
    Public Property 配送者04名 As String
        Get
            Return _配送者04名
        End Get
        Set(value As String)
            If Equals(_配送者04名, value) Then Return
            _配送者04名 = value
            RaisePropertyChanged("配送者04名")
        End Set
    End Property
    Private _配送者04電話番号 As String
    ''' <summary>
    ''' 配送者04電話番号
    ''' </summary>
    Public Property 配送者04電話番号 As String
        Get
            Return _配送者04電話番号
        End Get
        Set(value As String)
            If Equals(_配送者04電話番号, value) Then Return
            _配送者04電話番号 = value
            RaisePropertyChanged("配送者04電話番号")
        End Set
    End Property
    Private _配送者04下払売上 As Decimal
    ''' <summary>
    ''' 配送者04下払売上
    ''' </summary>
    Public Property 配送者04下払売上 As Decimal
        Get
            Return _配送者04下払売上
        End Get
        Set(value As Decimal)
            If _配送者04下払売上 = value Then Return
            _配送者04下払売上 = value
            RaisePropertyChanged("配送者04下払売上")
        End Set
    End Property
    Private _配送者04下払額 As Decimal
    ''' <summary>
    ''' 配送者04下払額
    ''' </summary>
    Public Property 配送者04下払額 As Decimal
        Get
            Return _配送者04下払額
        End Get
        Set(value As Decimal)
            If _配送者04下払額 = value Then Return
            _配送者04下払額 = value
            RaisePropertyChanged("配送者04下払額")
        End Set
    End Property
    Private _配送者04手当1 As Decimal
    ''' <summary>
    ''' 配送者04手当1
    ''' </summary>
    Public Property 配送者04手当1 As Decimal
        Get
            Return _配送者04手当1
        End Get
        Set(value As Decimal)
            If _配送者04手当1 = value Then Return
            _配送者04手当1 = value
            RaisePropertyChanged("配送者04手当1")
        End Set
    End Property
    Private _配送者04手当2 As Decimal
    ''' <summary>
    ''' 配送者04手当2
    ''' </summary>
    Public Property 配送者04手当2 As Decimal
        Get
            Return _配送者04手当2
        End Get
        Set(value As Decimal)
            If _配送者04手当2 = value Then Return
            _配送者04手当2 = value
            RaisePropertyChanged("配送者04手当2")
        End Set
    End Property
    Private _配送者04手当3 As Decimal
    ''' <summary>
    ''' 配送者04手当3
    ''' </summary>
    Public Property 配送者04手当3 As Decimal
        Get
            Return _配送者04手当3
        End Get
        Set(value As Decimal)
            If _配送者04手当3 = value Then Return
            _配送者04手当3 = value
            RaisePropertyChanged("配送者04手当3")
        End Set
    End Property
    Private _配送者04手当4 As Decimal
    ''' <summary>
    ''' 配送者04手当4
    ''' </summary>
    Public Property 配送者04手当4 As Decimal
        Get
            Return _配送者04手当4
        End Get
        Set(value As Decimal)
            If _配送者04手当4 = value Then Return
            _配送者04手当4 = value
            RaisePropertyChanged("配送者04手当4")
        End Set
    End Property
    Private _配送者04立替 As Decimal
    ''' <summary>
    ''' 配送者04立替
    ''' </summary>
    Public Property 配送者04立替 As Decimal
        Get
            Return _配送者04立替
        End Get
        Set(value As Decimal)
            If _配送者04立替 = value Then Return
            _配送者04立替 = value
            RaisePropertyChanged("配送者04立替")
        End Set
    End Property
    Private _配送者04歩合 As Decimal
    ''' <summary>
    ''' 配送者04歩合
    ''' </summary>
    Public Property 配送者04歩合 As Decimal
        Get
            Return _配送者04歩合
        End Get
        Set(value As Decimal)
            If _配送者04歩合 = value Then Return
            _配送者04歩合 = value
            RaisePropertyChanged("配送者04歩合")
        End Set
    End Property

#End Region

#Region "配送者05"
    ''' <summary>
    ''' Same member set as driver 02.
    ''' </summary>
    Private _配送者05コード As String
    ''' <summary>
    ''' 配送者05コード
    ''' </summary>
    Public Property 配送者05コード As String
        Get
            Return _配送者05コード
        End Get
        Set(value As String)
            If Equals(_配送者05コード, value) Then Return
            _配送者05コード = value
            RaisePropertyChanged("配送者05コード")
        End Set
    End Property
    Private _配送者05名 As String
    ''' <summary>
    ''' 配送者05名
    ''' </summary>
    Public Property 配送者05名 As String
        Get
            Return _配送者05名
        End Get
        Set(value As String)
            If Equals(_配送者05名, value) Then Return
            _配送者05名 = value
            RaisePropertyChanged("配送者05名")
        End Set
    End Property
    Private _配送者05電話番号 As String
    ''' <summary>
    ''' 配送者05電話番号
    ''' </summary>
    Public Property 配送者05電話番号 As String
        Get
            Return _配送者05電話番号
        End Get
        Set(value As String)
            If Equals(_配送者05電話番号, value) Then Return
            _配送者05電話番号 = value
            RaisePropertyChanged("配送者05電話番号")
        End Set
    End Property
    Private _配送者05下払売上 As Decimal
    ''' <summary>
    ''' 配送者05下払売上
    ''' </summary>
    Public Property 配送者05下払売上 As Decimal
        Get
            Return _配送者05下払売上
        End Get
        Set(value As Decimal)
            If _配送者05下払売上 = value Then Return
            _配送者05下払売上 = value
            RaisePropertyChanged("配送者05下払売上")
        End Set
    End Property
    Private _配送者05下払額 As Decimal
    ''' <summary>
    ''' 配送者05下払額
    ''' </summary>
    Public Property 配送者05下払額 As Decimal
        Get
            Return _配送者05下払額
        End Get
        Set(value As Decimal)
            If _配送者05下払額 = value Then Return
            _配送者05下払額 = value
            RaisePropertyChanged("配送者05下払額")
        End Set
    End Property
    Private _配送者05手当1 As Decimal
    ''' <summary>
    ''' 配送者05手当1
    ''' </summary>
    Public Property 配送者05手当1 As Decimal
        Get
            Return _配送者05手当1
        End Get
        Set(value As Decimal)
            If _配送者05手当1 = value Then Return
            _配送者05手当1 = value
            RaisePropertyChanged("配送者05手当1")
        End Set
    End Property
    Private _配送者05手当2 As Decimal
    ''' <summary>
    ''' 配送者05手当2
    ''' </summary>
    Public Property 配送者05手当2 As Decimal
        Get
            Return _配送者05手当2
        End Get
        Set(value As Decimal)
            If _配送者05手当2 = value Then Return
            _配送者05手当2 = value
            RaisePropertyChanged("配送者05手当2")
        End Set
    End Property
    Private _配送者05手当3 As Decimal
    ''' <summary>
    ''' 配送者05手当3
    ''' </summary>
    Public Property 配送者05手当3 As Decimal
        Get
            Return _配送者05手当3
        End Get
        Set(value As Decimal)
            If _配送者05手当3 = value Then Return
            _配送者05手当3 = value
            RaisePropertyChanged("配送者05手当3")
        End Set
    End Property
    Private _配送者05手当4 As Decimal
    ''' <summary>
    ''' 配送者05手当4
    ''' </summary>
    Public Property 配送者05手当4 As Decimal
        Get
            Return _配送者05手当4
        End Get
        Set(value As Decimal)
            If _配送者05手当4 = value Then Return
            _配送者05手当4 = value
            RaisePropertyChanged("配送者05手当4")
        End Set
    End Property
    Private _配送者05立替 As Decimal
    ''' <summary>
    ''' 配送者05立替
    ''' </summary>
    Public Property 配送者05立替 As Decimal
        Get
            Return _配送者05立替
        End Get
        Set(value As Decimal)
            If _配送者05立替 = value Then Return
            _配送者05立替 = value
            RaisePropertyChanged("配送者05立替")
        End Set
    End Property
    Private _配送者05歩合 As Decimal
    ''' <summary>
    ''' 配送者05歩合
    ''' </summary>
    Public Property 配送者05歩合 As Decimal
        Get
            Return _配送者05歩合
        End Get
        Set(value As Decimal)
            If _配送者05歩合 = value Then Return
            _配送者05歩合 = value
            RaisePropertyChanged("配送者05歩合")
        End Set
    End Property

#End Region
#End Region

#Region "立寄先"
    ''' <summary>
    ''' Raises a notification, unlike most stop-over fields. Nothing here compares it with the ten
    ''' stop-over blocks.
    ''' </summary>
    Private _立寄件数 As Integer
    ''' <summary>
    ''' 立寄先数
    ''' </summary>
    Public Property 立寄件数 As Integer
        Get
            Return _立寄件数
        End Get
        Set(value As Integer)
            If _立寄件数 = value Then Return
            _立寄件数 = value
            RaisePropertyChanged("立寄件数")
        End Set
    End Property


#Region "立寄先01"
    ''' <summary>
    ''' Stop-over setters raise no PropertyChanged, except those for 立寄先NN指定. Bindings are not
    ''' notified when the other stop-over fields change.
    ''' </summary>
    Private _立寄先01コード As String
    ''' <summary>
    ''' 立寄先01コード
    ''' </summary>
    Public Property 立寄先01コード As String
        Get
            Return _立寄先01コード
        End Get
        Set(value As String)
            If Equals(_立寄先01コード, value) Then Return
            _立寄先01コード = value
        End Set
    End Property
    Private _立寄先01顧客グループコード As String
    ''' <summary>
    ''' 立寄先01顧客グループコード
    ''' </summary>
    Public Property 立寄先01顧客グループコード As String
        Get
            Return _立寄先01顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先01顧客グループコード, value) Then Return
            _立寄先01顧客グループコード = value
        End Set
    End Property
    Private _立寄先01名 As String
    ''' <summary>
    ''' 立寄先01名
    ''' </summary>
    Public Property 立寄先01名 As String
        Get
            Return _立寄先01名
        End Get
        Set(value As String)
            If Equals(_立寄先01名, value) Then Return
            _立寄先01名 = value
        End Set
    End Property
    Private _立寄先01名カナ As String
    ''' <summary>
    ''' 立寄先01名カナ
    ''' </summary>
    Public Property 立寄先01名カナ As String
        Get
            Return _立寄先01名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先01名カナ, value) Then Return
            _立寄先01名カナ = value
        End Set
    End Property
    Private _立寄先01電話番号 As String
    ''' <summary>
    ''' 立寄先01電話番号
    ''' </summary>
    Public Property 立寄先01電話番号 As String
        Get
            Return _立寄先01電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先01電話番号, value) Then Return
            _立寄先01電話番号 = value
        End Set
    End Property
    Private _立寄先01郵便番号 As String
    ''' <summary>
    ''' 立寄先01郵便番号
    ''' </summary>
    Public Property 立寄先01郵便番号 As String
        Get
            Return _立寄先01郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先01郵便番号, value) Then Return
            _立寄先01郵便番号 = value
        End Set
    End Property
    Private _立寄先01住所 As String
    ''' <summary>
    ''' 立寄先01住所
    ''' </summary>
    Public Property 立寄先01住所 As String
        Get
            Return _立寄先01住所
        End Get
        Set(value As String)
            If Equals(_立寄先01住所, value) Then Return
            _立寄先01住所 = value
        End Set
    End Property
    ''' <summary>
    ''' Integer comparison, with no notification.
    ''' </summary>
    Private _立寄先01都道府県ID As Integer
    ''' <summary>
    ''' 立寄先01都道府県ID
    ''' </summary>
    Public Property 立寄先01都道府県ID As Integer
        Get
            Return _立寄先01都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先01都道府県ID = value Then Return
            _立寄先01都道府県ID = value
        End Set
    End Property
    Private _立寄先01住所2 As String
    ''' <summary>
    ''' 立寄先01住所2
    ''' </summary>
    Public Property 立寄先01住所2 As String
        Get
            Return _立寄先01住所2
        End Get
        Set(value As String)
            If Equals(_立寄先01住所2, value) Then Return
            _立寄先01住所2 = value
        End Set
    End Property
    Private _立寄先01住所3 As String
    ''' <summary>
    ''' 立寄先01住所3
    ''' </summary>
    Public Property 立寄先01住所3 As String
        Get
            Return _立寄先01住所3
        End Get
        Set(value As String)
            If Equals(_立寄先01住所3, value) Then Return
            _立寄先01住所3 = value
        End Set
    End Property
    Private _立寄先01支店名 As String
    ''' <summary>
    ''' 立寄先01支店名
    ''' </summary>
    Public Property 立寄先01支店名 As String
        Get
            Return _立寄先01支店名
        End Get
        Set(value As String)
            If Equals(_立寄先01支店名, value) Then Return
            _立寄先01支店名 = value
        End Set
    End Property
    Private _立寄先01部署名 As String
    ''' <summary>
    ''' 立寄先01部署名
    ''' </summary>
    Public Property 立寄先01部署名 As String
        Get
            Return _立寄先01部署名
        End Get
        Set(value As String)
            If Equals(_立寄先01部署名, value) Then Return
            _立寄先01部署名 = value
        End Set
    End Property
    Private _立寄先01担当者名 As String
    ''' <summary>
    ''' 立寄先01担当者名
    ''' </summary>
    Public Property 立寄先01担当者名 As String
        Get
            Return _立寄先01担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先01担当者名, value) Then Return
            _立寄先01担当者名 = value
        End Set
    End Property
    Private _立寄先01備考 As String
    ''' <summary>
    ''' 立寄先01備考
    ''' </summary>
    Public Property 立寄先01備考 As String
        Get
            Return _立寄先01備考
        End Get
        Set(value As String)
            If Equals(_立寄先01備考, value) Then Return
            _立寄先01備考 = value
        End Set
    End Property
    ''' <summary>
    ''' Object-typed. Equals compares the boxed values, so the same moment boxed as a different
    ''' type, or DBNull against Nothing, counts as a change.
    ''' </summary>
    Private _立寄先01予定日時 As Object
    ''' <summary>
    ''' 立寄先01予定日時
    ''' </summary>
    Public Property 立寄先01予定日時 As Object
        Get
            Return _立寄先01予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先01予定日時, value) Then Return
            _立寄先01予定日時 = value
        End Set
    End Property
    Private _立寄先01完了日時 As Object
    ''' <summary>
    ''' 立寄先01完了日時
    ''' </summary>
    Public Property 立寄先01完了日時 As Object
        Get
            Return _立寄先01完了日時
        End Get
        Set(value As Object)
            ' Same boxed-value equality as 立寄先01予定日時.
            If Equals(_立寄先01完了日時, value) Then Return
            _立寄先01完了日時 = value
        End Set
    End Property
    Private _立寄先01指定 As String
    ''' <summary>
    ''' 立寄先01指定時間区分
    ''' </summary>
    Public Property 立寄先01指定 As String
        Get
            Return _立寄先01指定
        End Get
        Set(value As String)
            ' The only 立寄先01 member that notifies, so a bound time-slot control updates while
            ' other bound stop-over fields do not.
            If _立寄先01指定 = value Then Return
            _立寄先01指定 = value
            RaisePropertyChanged("立寄先01指定")
        End Set
    End Property
    ''' <summary>
    ''' Compared with Equals, so Nothing and "" differ here, unlike 立寄先01指定.
    ''' </summary>
    Private _立寄先01受取人名 As String
    ''' <summary>
    ''' 立寄先01受取人名
    ''' </summary>
    Public Property 立寄先01受取人名 As String
        Get
            Return _立寄先01受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先01受取人名, value) Then Return
            _立寄先01受取人名 = value
        End Set
    End Property
    Private _立寄先01受取人性別 As String
    ''' <summary>
    ''' 立寄先01受取人性別
    ''' </summary>
    Public Property 立寄先01受取人性別 As String
        Get
            Return _立寄先01受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先01受取人性別, value) Then Return
            _立寄先01受取人性別 = value
        End Set
    End Property
    Private _立寄先01印 As String
    ''' <summary>
    ''' 立寄先01印
    ''' </summary>
    Public Property 立寄先01印 As String
        Get
            Return _立寄先01印
        End Get
        Set(value As String)
            If Equals(_立寄先01印, value) Then Return
            _立寄先01印 = value
        End Set
    End Property

#End Region

#Region "立寄先02"
    ''' <summary>
    ''' Stop-over 02 repeats the 立寄先01 member set. None of the stop-over data feeds the Customer
    ''' builders, GetOrder or the charge recalculations in this class.
    ''' </summary>
    Private _立寄先02コード As String
    ''' <summary>
    ''' 立寄先02コード
    ''' </summary>
    Public Property 立寄先02コード As String
        Get
            Return _立寄先02コード
        End Get
        Set(value As String)
            If Equals(_立寄先02コード, value) Then Return
            _立寄先02コード = value
        End Set
    End Property
    Private _立寄先02顧客グループコード As String
    ''' <summary>
    ''' 立寄先02顧客グループコード
    ''' </summary>
    Public Property 立寄先02顧客グループコード As String
        Get
            Return _立寄先02顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先02顧客グループコード, value) Then Return
            _立寄先02顧客グループコード = value
        End Set
    End Property
    Private _立寄先02名 As String
    ''' <summary>
    ''' 立寄先02名
    ''' </summary>
    Public Property 立寄先02名 As String
        Get
            Return _立寄先02名
        End Get
        Set(value As String)
            If Equals(_立寄先02名, value) Then Return
            _立寄先02名 = value
        End Set
    End Property
    Private _立寄先02名カナ As String
    ''' <summary>
    ''' 立寄先02名カナ
    ''' </summary>
    Public Property 立寄先02名カナ As String
        Get
            Return _立寄先02名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先02名カナ, value) Then Return
            _立寄先02名カナ = value
        End Set
    End Property
    Private _立寄先02電話番号 As String
    ''' <summary>
    ''' 立寄先02電話番号
    ''' </summary>
    Public Property 立寄先02電話番号 As String
        Get
            Return _立寄先02電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先02電話番号, value) Then Return
            _立寄先02電話番号 = value
        End Set
    End Property
    Private _立寄先02郵便番号 As String
    ''' <summary>
    ''' 立寄先02郵便番号
    ''' </summary>
    Public Property 立寄先02郵便番号 As String
        Get
            Return _立寄先02郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先02郵便番号, value) Then Return
            _立寄先02郵便番号 = value
        End Set
    End Property
    Private _立寄先02住所 As String
    ''' <summary>
    ''' 立寄先02住所
    ''' </summary>
    Public Property 立寄先02住所 As String
        Get
            Return _立寄先02住所
        End Get
        Set(value As String)
            If Equals(_立寄先02住所, value) Then Return
            _立寄先02住所 = value
        End Set
    End Property
    Private _立寄先02都道府県ID As Integer
    ''' <summary>
    ''' 立寄先02都道府県ID
    ''' </summary>
    Public Property 立寄先02都道府県ID As Integer
        Get
            Return _立寄先02都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先02都道府県ID = value Then Return
            _立寄先02都道府県ID = value
        End Set
    End Property
    Private _立寄先02住所2 As String
    ''' <summary>
    ''' 立寄先02住所2
    ''' </summary>
    Public Property 立寄先02住所2 As String
        Get
            Return _立寄先02住所2
        End Get
        Set(value As String)
            If Equals(_立寄先02住所2, value) Then Return
            _立寄先02住所2 = value
        End Set
    End Property
    Private _立寄先02住所3 As String
    ''' <summary>
    ''' 立寄先02住所3
    ''' </summary>
    Public Property 立寄先02住所3 As String
        Get
            Return _立寄先02住所3
        End Get
        Set(value As String)
            If Equals(_立寄先02住所3, value) Then Return
            _立寄先02住所3 = value
        End Set
    End Property
    Private _立寄先02支店名 As String
    ''' <summary>
    ''' 立寄先02支店名
    ''' </summary>
    Public Property 立寄先02支店名 As String
        Get
            Return _立寄先02支店名
        End Get
        Set(value As String)
            If Equals(_立寄先02支店名, value) Then Return
            _立寄先02支店名 = value
        End Set
    End Property
    Private _立寄先02部署名 As String
    ''' <summary>
    ''' 立寄先02部署名
    ''' </summary>
    Public Property 立寄先02部署名 As String
        Get
            Return _立寄先02部署名
        End Get
        Set(value As String)
            If Equals(_立寄先02部署名, value) Then Return
            _立寄先02部署名 = value
        End Set
    End Property
    Private _立寄先02担当者名 As String
    ''' <summary>
    ''' 立寄先02担当者名
    ''' </summary>
    Public Property 立寄先02担当者名 As String
        Get
            Return _立寄先02担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先02担当者名, value) Then Return
            _立寄先02担当者名 = value
        End Set
    End Property
    Private _立寄先02備考 As String
    ''' <summary>
    ''' 立寄先02備考
    ''' </summary>
    Public Property 立寄先02備考 As String
        Get
            Return _立寄先02備考
        End Get
        Set(value As String)
            If Equals(_立寄先02備考, value) Then Return
            _立寄先02備考 = value
        End Set
    End Property
    ''' <summary>
    ''' Object-typed, so DBNull.Value and Nothing count as different values.
    ''' </summary>
    Private _立寄先02予定日時 As Object
    ''' <summary>
    ''' 立寄先02予定日時
    ''' </summary>
    Public Property 立寄先02予定日時 As Object
        Get
            Return _立寄先02予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先02予定日時, value) Then Return
            _立寄先02予定日時 = value
        End Set
    End Property
    Private _立寄先02完了日時 As Object
    ''' <summary>
    ''' 立寄先02完了日時
    ''' </summary>
    Public Property 立寄先02完了日時 As Object
        Get
            Return _立寄先02完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先02完了日時, value) Then Return
            _立寄先02完了日時 = value
        End Set
    End Property
    Private _立寄先02指定 As String
    ''' <summary>
    ''' 立寄先02指定時間区分
    ''' </summary>
    Public Property 立寄先02指定 As String
        Get
            Return _立寄先02指定
        End Get
        Set(value As String)
            ' Uses VB string = rather than Equals, unlike the rest of this block.
            If _立寄先02指定 = value Then Return
            _立寄先02指定 = value
            RaisePropertyChanged("立寄先02指定")
        End Set
    End Property
    Private _立寄先02受取人名 As String
    ''' <summary>
    ''' 立寄先02受取人名
    ''' </summary>
    Public Property 立寄先02受取人名 As String
        Get
            Return _立寄先02受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先02受取人名, value) Then Return
            _立寄先02受取人名 = value
        End Set
    End Property
    Private _立寄先02受取人性別 As String
    ''' <summary>
    ''' 立寄先02受取人性別
    ''' </summary>
    Public Property 立寄先02受取人性別 As String
        Get
            Return _立寄先02受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先02受取人性別, value) Then Return
            _立寄先02受取人性別 = value
        End Set
    End Property
    Private _立寄先02印 As String
    ''' <summary>
    ''' 立寄先02印
    ''' </summary>
    Public Property 立寄先02印 As String
        Get
            Return _立寄先02印
        End Get
        Set(value As String)
            If Equals(_立寄先02印, value) Then Return
            _立寄先02印 = value
        End Set
    End Property

#End Region
#Region "立寄先03"
    ''' <summary>
    ''' Stop-over 03 repeats the 立寄先01 member set.
    ''' </summary>
    Private _立寄先03コード As String
    ''' <summary>
    ''' 立寄先03コード
    ''' </summary>
    Public Property 立寄先03コード As String
        Get
            Return _立寄先03コード
        End Get
        Set(value As String)
            If Equals(_立寄先03コード, value) Then Return
            _立寄先03コード = value
        End Set
    End Property
    Private _立寄先03顧客グループコード As String
    ''' <summary>
    ''' 立寄先03顧客グループコード
    ''' </summary>
    Public Property 立寄先03顧客グループコード As String
        Get
            Return _立寄先03顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先03顧客グループコード, value) Then Return
            _立寄先03顧客グループコード = value
        End Set
    End Property
    Private _立寄先03名 As String
    ''' <summary>
    ''' 立寄先03名
    ''' </summary>
    Public Property 立寄先03名 As String
        Get
            Return _立寄先03名
        End Get
        Set(value As String)
            If Equals(_立寄先03名, value) Then Return
            _立寄先03名 = value
        End Set
    End Property
    Private _立寄先03名カナ As String
    ''' <summary>
    ''' 立寄先03名カナ
    ''' </summary>
    Public Property 立寄先03名カナ As String
        Get
            Return _立寄先03名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先03名カナ, value) Then Return
            _立寄先03名カナ = value
        End Set
    End Property
    Private _立寄先03電話番号 As String
    ''' <summary>
    ''' 立寄先03電話番号
    ''' </summary>
    Public Property 立寄先03電話番号 As String
        Get
            Return _立寄先03電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先03電話番号, value) Then Return
            _立寄先03電話番号 = value
        End Set
    End Property
    Private _立寄先03郵便番号 As String
    ''' <summary>
    ''' 立寄先03郵便番号
    ''' </summary>
    Public Property 立寄先03郵便番号 As String
        Get
            Return _立寄先03郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先03郵便番号, value) Then Return
            _立寄先03郵便番号 = value
        End Set
    End Property
    Private _立寄先03住所 As String
    ''' <summary>
    ''' 立寄先03住所
    ''' </summary>
    Public Property 立寄先03住所 As String
        Get
            Return _立寄先03住所
        End Get
        Set(value As String)
            If Equals(_立寄先03住所, value) Then Return
            _立寄先03住所 = value
        End Set
    End Property
    ''' <summary>
    ''' Integer comparison, with no notification, as in stop-over 01.
    ''' </summary>
    Private _立寄先03都道府県ID As Integer
    ''' <summary>
    ''' 立寄先03都道府県ID
    ''' </summary>
    Public Property 立寄先03都道府県ID As Integer
        Get
            Return _立寄先03都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先03都道府県ID = value Then Return
            _立寄先03都道府県ID = value
        End Set
    End Property
    Private _立寄先03住所2 As String
    ''' <summary>
    ''' 立寄先03住所2
    ''' </summary>
    Public Property 立寄先03住所2 As String
        Get
            Return _立寄先03住所2
        End Get
        Set(value As String)
            If Equals(_立寄先03住所2, value) Then Return
            _立寄先03住所2 = value
        End Set
    End Property
    Private _立寄先03住所3 As String
    ''' <summary>
    ''' 立寄先03住所3
    ''' </summary>
    Public Property 立寄先03住所3 As String
        Get
            Return _立寄先03住所3
        End Get
        Set(value As String)
            If Equals(_立寄先03住所3, value) Then Return
            _立寄先03住所3 = value
        End Set
    End Property
    Private _立寄先03支店名 As String
    ''' <summary>
    ''' 立寄先03支店名
    ''' </summary>
    Public Property 立寄先03支店名 As String
        Get
            Return _立寄先03支店名
        End Get
        Set(value As String)
            If Equals(_立寄先03支店名, value) Then Return
            _立寄先03支店名 = value
        End Set
    End Property
    Private _立寄先03部署名 As String
    ''' <summary>
    ''' 立寄先03部署名
    ''' </summary>
    Public Property 立寄先03部署名 As String
        Get
            Return _立寄先03部署名
        End Get
        Set(value As String)
            If Equals(_立寄先03部署名, value) Then Return
            _立寄先03部署名 = value
        End Set
    End Property
    Private _立寄先03担当者名 As String
    ''' <summary>
    ''' 立寄先03担当者名
    ''' </summary>
    Public Property 立寄先03担当者名 As String
        Get
            Return _立寄先03担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先03担当者名, value) Then Return
            _立寄先03担当者名 = value
        End Set
    End Property
    Private _立寄先03備考 As String
    ''' <summary>
    ''' 立寄先03備考
    ''' </summary>
    Public Property 立寄先03備考 As String
        Get
            Return _立寄先03備考
        End Get
        Set(value As String)
            If Equals(_立寄先03備考, value) Then Return
            _立寄先03備考 = value
        End Set
    End Property
    Private _立寄先03予定日時 As Object
    ''' <summary>
    ''' 立寄先03予定日時
    ''' </summary>
    Public Property 立寄先03予定日時 As Object
        Get
            Return _立寄先03予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先03予定日時, value) Then Return
            _立寄先03予定日時 = value
        End Set
    End Property
    Private _立寄先03完了日時 As Object
    ''' <summary>
    ''' 立寄先03完了日時
    ''' </summary>
    Public Property 立寄先03完了日時 As Object
        Get
            Return _立寄先03完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先03完了日時, value) Then Return
            _立寄先03完了日時 = value
        End Set
    End Property
    Private _立寄先03指定 As String
    ''' <summary>
    ''' 立寄先03指定時間区分
    ''' </summary>
    Public Property 立寄先03指定 As String
        Get
            Return _立寄先03指定
        End Get
        Set(value As String)
            ' The only notifying member of stop-over 03.
            If _立寄先03指定 = value Then Return
            _立寄先03指定 = value
            RaisePropertyChanged("立寄先03指定")
        End Set
    End Property
    Private _立寄先03受取人名 As String
    ''' <summary>
    ''' 立寄先03受取人名
    ''' </summary>
    Public Property 立寄先03受取人名 As String
        Get
            Return _立寄先03受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先03受取人名, value) Then Return
            _立寄先03受取人名 = value
        End Set
    End Property
    Private _立寄先03受取人性別 As String
    ''' <summary>
    ''' 立寄先03受取人性別
    ''' </summary>
    Public Property 立寄先03受取人性別 As String
        Get
            Return _立寄先03受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先03受取人性別, value) Then Return
            _立寄先03受取人性別 = value
        End Set
    End Property
    Private _立寄先03印 As String
    ''' <summary>
    ''' 立寄先03印
    ''' </summary>
    Public Property 立寄先03印 As String
        Get
            Return _立寄先03印
        End Get
        Set(value As String)
            If Equals(_立寄先03印, value) Then Return
            _立寄先03印 = value
        End Set
    End Property

#End Region
#Region "立寄先04"
    ''' <summary>
    ''' Stop-over 04 repeats the 立寄先01 member set.
    ''' </summary>
    Private _立寄先04コード As String
    ''' <summary>
    ''' 立寄先04コード
    ''' </summary>
    Public Property 立寄先04コード As String
        Get
            Return _立寄先04コード
        End Get
        Set(value As String)
            If Equals(_立寄先04コード, value) Then Return
            _立寄先04コード = value
        End Set
    End Property
    Private _立寄先04顧客グループコード As String
    ''' <summary>
    ''' 立寄先04顧客グループコード
    ''' </summary>
    Public Property 立寄先04顧客グループコード As String
        Get
            Return _立寄先04顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先04顧客グループコード, value) Then Return
            _立寄先04顧客グループコード = value
        End Set
    End Property
    Private _立寄先04名 As String
    ''' <summary>
    ''' 立寄先04名
    ''' </summary>
    Public Property 立寄先04名 As String
        Get
            Return _立寄先04名
        End Get
        Set(value As String)
            If Equals(_立寄先04名, value) Then Return
            _立寄先04名 = value
        End Set
    End Property
    Private _立寄先04名カナ As String
    ''' <summary>
    ''' 立寄先04名カナ
    ''' </summary>
    Public Property 立寄先04名カナ As String
        Get
            Return _立寄先04名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先04名カナ, value) Then Return
            _立寄先04名カナ = value
        End Set
    End Property
    Private _立寄先04電話番号 As String
    ''' <summary>
    ''' 立寄先04電話番号
    ''' </summary>
    Public Property 立寄先04電話番号 As String
        Get
            Return _立寄先04電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先04電話番号, value) Then Return
            _立寄先04電話番号 = value
        End Set
    End Property
    Private _立寄先04郵便番号 As String
    ''' <summary>
    ''' 立寄先04郵便番号
    ''' </summary>
    Public Property 立寄先04郵便番号 As String
        Get
            Return _立寄先04郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先04郵便番号, value) Then Return
            _立寄先04郵便番号 = value
        End Set
    End Property
    Private _立寄先04住所 As String
    ''' <summary>
    ''' 立寄先04住所
    ''' </summary>
    Public Property 立寄先04住所 As String
        Get
            Return _立寄先04住所
        End Get
        Set(value As String)
            If Equals(_立寄先04住所, value) Then Return
            _立寄先04住所 = value
        End Set
    End Property
    Private _立寄先04都道府県ID As Integer
    ''' <summary>
    ''' 立寄先04都道府県ID
    ''' </summary>
    Public Property 立寄先04都道府県ID As Integer
        Get
            Return _立寄先04都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先04都道府県ID = value Then Return
            _立寄先04都道府県ID = value
        End Set
    End Property
    Private _立寄先04住所2 As String
    ''' <summary>
    ''' 立寄先04住所2
    ''' </summary>
    Public Property 立寄先04住所2 As String
        Get
            Return _立寄先04住所2
        End Get
        Set(value As String)
            If Equals(_立寄先04住所2, value) Then Return
            _立寄先04住所2 = value
        End Set
    End Property
    Private _立寄先04住所3 As String
    ''' <summary>
    ''' 立寄先04住所3
    ''' </summary>
    Public Property 立寄先04住所3 As String
        Get
            Return _立寄先04住所3
        End Get
        Set(value As String)
            If Equals(_立寄先04住所3, value) Then Return
            _立寄先04住所3 = value
        End Set
    End Property
    Private _立寄先04支店名 As String
    ''' <summary>
    ''' 立寄先04支店名
    ''' </summary>
    Public Property 立寄先04支店名 As String
        Get
            Return _立寄先04支店名
        End Get
        Set(value As String)
            If Equals(_立寄先04支店名, value) Then Return
            _立寄先04支店名 = value
        End Set
    End Property
    Private _立寄先04部署名 As String
    ''' <summary>
    ''' 立寄先04部署名
    ''' </summary>
    Public Property 立寄先04部署名 As String
        Get
            Return _立寄先04部署名
        End Get
        Set(value As String)
            If Equals(_立寄先04部署名, value) Then Return
            _立寄先04部署名 = value
        End Set
    End Property
    Private _立寄先04担当者名 As String
    ''' <summary>
    ''' 立寄先04担当者名
    ''' </summary>
    Public Property 立寄先04担当者名 As String
        Get
            Return _立寄先04担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先04担当者名, value) Then Return
            _立寄先04担当者名 = value
        End Set
    End Property
    Private _立寄先04備考 As String
    ''' <summary>
    ''' 立寄先04備考
    ''' </summary>
    Public Property 立寄先04備考 As String
        Get
            Return _立寄先04備考
        End Get
        Set(value As String)
            If Equals(_立寄先04備考, value) Then Return
            _立寄先04備考 = value
        End Set
    End Property
    ''' <summary>
    ''' Boxed-value equality. A Date and a String holding the same moment count as different.
    ''' </summary>
    Private _立寄先04予定日時 As Object
    ''' <summary>
    ''' 立寄先04予定日時
    ''' </summary>
    Public Property 立寄先04予定日時 As Object
        Get
            Return _立寄先04予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先04予定日時, value) Then Return
            _立寄先04予定日時 = value
        End Set
    End Property
    Private _立寄先04完了日時 As Object
    ''' <summary>
    ''' 立寄先04完了日時
    ''' </summary>
    Public Property 立寄先04完了日時 As Object
        Get
            Return _立寄先04完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先04完了日時, value) Then Return
            _立寄先04完了日時 = value
        End Set
    End Property
    Private _立寄先04指定 As String
    ''' <summary>
    ''' 立寄先04指定時間区分
    ''' </summary>
    Public Property 立寄先04指定 As String
        Get
            Return _立寄先04指定
        End Get
        Set(value As String)
            ' The only notifying member of stop-over 04.
            If _立寄先04指定 = value Then Return
            _立寄先04指定 = value
            RaisePropertyChanged("立寄先04指定")
        End Set
    End Property
    Private _立寄先04受取人名 As String
    ''' <summary>
    ''' 立寄先04受取人名
    ''' </summary>
    Public Property 立寄先04受取人名 As String
        Get
            Return _立寄先04受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先04受取人名, value) Then Return
            _立寄先04受取人名 = value
        End Set
    End Property
    Private _立寄先04受取人性別 As String
    ''' <summary>
    ''' 立寄先04受取人性別
    ''' </summary>
    Public Property 立寄先04受取人性別 As String
        Get
            Return _立寄先04受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先04受取人性別, value) Then Return
            _立寄先04受取人性別 = value
        End Set
    End Property
    Private _立寄先04印 As String
    ''' <summary>
    ''' 立寄先04印
    ''' </summary>
    Public Property 立寄先04印 As String
        Get
            Return _立寄先04印
        End Get
        Set(value As String)
            If Equals(_立寄先04印, value) Then Return
            _立寄先04印 = value
        End Set
    End Property

#End Region

#Region "立寄先05"
    ''' <summary>
    ''' Stop-over 05 repeats the 立寄先01 member set.
    ''' </summary>
    Private _立寄先05コード As String
    ''' <summary>
    ''' 立寄先05コード
    ''' </summary>
    Public Property 立寄先05コード As String
        Get
            Return _立寄先05コード
        End Get
        Set(value As String)
            If Equals(_立寄先05コード, value) Then Return
            _立寄先05コード = value
        End Set
    End Property
    Private _立寄先05顧客グループコード As String
    ''' <summary>
    ''' 立寄先05顧客グループコード
    ''' </summary>
    Public Property 立寄先05顧客グループコード As String
        Get
            Return _立寄先05顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先05顧客グループコード, value) Then Return
            _立寄先05顧客グループコード = value
        End Set
    End Property
    Private _立寄先05名 As String
    ''' <summary>
    ''' 立寄先05名
    ''' </summary>
    Public Property 立寄先05名 As String
        Get
            Return _立寄先05名
        End Get
        Set(value As String)
            If Equals(_立寄先05名, value) Then Return
            _立寄先05名 = value
        End Set
    End Property
    Private _立寄先05名カナ As String
    ''' <summary>
    ''' 立寄先05名カナ
    ''' </summary>
    Public Property 立寄先05名カナ As String
        Get
            Return _立寄先05名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先05名カナ, value) Then Return
            _立寄先05名カナ = value
        End Set
    End Property
    Private _立寄先05電話番号 As String
    ''' <summary>
    ''' 立寄先05電話番号
    ''' </summary>
    Public Property 立寄先05電話番号 As String
        Get
            Return _立寄先05電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先05電話番号, value) Then Return
            _立寄先05電話番号 = value
        End Set
    End Property
    Private _立寄先05郵便番号 As String
    ''' <summary>
    ''' 立寄先05郵便番号
    ''' </summary>
    Public Property 立寄先05郵便番号 As String
        Get
            Return _立寄先05郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先05郵便番号, value) Then Return
            _立寄先05郵便番号 = value
        End Set
    End Property
    Private _立寄先05住所 As String
    ''' <summary>
    ''' 立寄先05住所
    ''' </summary>
    Public Property 立寄先05住所 As String
        Get
            Return _立寄先05住所
        End Get
        Set(value As String)
            If Equals(_立寄先05住所, value) Then Return
            _立寄先05住所 = value
        End Set
    End Property
    Private _立寄先05都道府県ID As Integer
    ''' <summary>
    ''' 立寄先05都道府県ID
    ''' </summary>
    Public Property 立寄先05都道府県ID As Integer
        Get
            Return _立寄先05都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先05都道府県ID = value Then Return
            _立寄先05都道府県ID = value
        End Set
    End Property
    Private _立寄先05住所2 As String
    ''' <summary>
    ''' 立寄先05住所2
    ''' </summary>
    Public Property 立寄先05住所2 As String
        Get
            Return _立寄先05住所2
        End Get
        Set(value As String)
            If Equals(_立寄先05住所2, value) Then Return
            _立寄先05住所2 = value
        End Set
    End Property
    Private _立寄先05住所3 As String
    ''' <summary>
    ''' 立寄先05住所3
    ''' </summary>
    Public Property 立寄先05住所3 As String
        Get
            Return _立寄先05住所3
        End Get
        Set(value As String)
            If Equals(_立寄先05住所3, value) Then Return
            _立寄先05住所3 = value
        End Set
    End Property
    Private _立寄先05支店名 As String
    ''' <summary>
    ''' 立寄先05支店名
    ''' </summary>
    Public Property 立寄先05支店名 As String
        Get
            Return _立寄先05支店名
        End Get
        Set(value As String)
            If Equals(_立寄先05支店名, value) Then Return
            _立寄先05支店名 = value
        End Set
    End Property
    Private _立寄先05部署名 As String
    ''' <summary>
    ''' 立寄先05部署名
    ''' </summary>
    Public Property 立寄先05部署名 As String
        Get
            Return _立寄先05部署名
        End Get
        Set(value As String)
            If Equals(_立寄先05部署名, value) Then Return
            _立寄先05部署名 = value
        End Set
    End Property
    Private _立寄先05担当者名 As String
    ''' <summary>
    ''' 立寄先05担当者名
    ''' </summary>
    Public Property 立寄先05担当者名 As String
        Get
            Return _立寄先05担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先05担当者名, value) Then Return
            _立寄先05担当者名 = value
        End Set
    End Property
    Private _立寄先05備考 As String
    ''' <summary>
    ''' 立寄先05備考
    ''' </summary>
    Public Property 立寄先05備考 As String
        Get
            Return _立寄先05備考
        End Get
        Set(value As String)
            If Equals(_立寄先05備考, value) Then Return
            _立寄先05備考 = value
        End Set
    End Property
    Private _立寄先05予定日時 As Object
    ''' <summary>
    ''' 立寄先05予定日時
    ''' </summary>
    Public Property 立寄先05予定日時 As Object
        Get
            Return _立寄先05予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先05予定日時, value) Then Return
            _立寄先05予定日時 = value
        End Set
    End Property
    Private _立寄先05完了日時 As Object
    ''' <summary>
    ''' 立寄先05完了日時
    ''' </summary>
    Public Property 立寄先05完了日時 As Object
        Get
            Return _立寄先05完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先05完了日時, value) Then Return
            _立寄先05完了日時 = value
        End Set
    End Property
    Private _立寄先05指定 As String
    ''' <summary>
    ''' 立寄先05指定時間区分
    ''' </summary>
    Public Property 立寄先05指定 As String
        Get
            Return _立寄先05指定
        End Get
        Set(value As String)
            ' The only notifying member of stop-over 05.
            If _立寄先05指定 = value Then Return
            _立寄先05指定 = value
            RaisePropertyChanged("立寄先05指定")
        End Set
    End Property
    Private _立寄先05受取人名 As String
    ''' <summary>
    ''' 立寄先05受取人名
    ''' </summary>
    Public Property 立寄先05受取人名 As String
        Get
            Return _立寄先05受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先05受取人名, value) Then Return
            _立寄先05受取人名 = value
        End Set
    End Property
    Private _立寄先05受取人性別 As String
    ''' <summary>
    ''' 立寄先05受取人性別
    ''' </summary>
    Public Property 立寄先05受取人性別 As String
        Get
            Return _立寄先05受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先05受取人性別, value) Then Return
            _立寄先05受取人性別 = value
        End Set
    End Property
    Private _立寄先05印 As String
    ''' <summary>
    ''' 立寄先05印
    ''' </summary>
    Public Property 立寄先05印 As String
        Get
            Return _立寄先05印
        End Get
        Set(value As String)
            If Equals(_立寄先05印, value) Then Return
            _立寄先05印 = value
        End Set
    End Property

#End Region

#Region "立寄先06"
    ''' <summary>
    ''' Stop-over 06 repeats the 立寄先01 member set.
    ''' </summary>
    Private _立寄先06コード As String
    ''' <summary>
    ''' 立寄先06コード
    ''' </summary>
    Public Property 立寄先06コード As String
        Get
            Return _立寄先06コード
        End Get
        Set(value As String)
            If Equals(_立寄先06コード, value) Then Return
            _立寄先06コード = value
        End Set
    End Property
    Private _立寄先06顧客グループコード As String
    ''' <summary>
    ''' 立寄先06顧客グループコード
    ''' </summary>
    Public Property 立寄先06顧客グループコード As String
        Get
            Return _立寄先06顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先06顧客グループコード, value) Then Return
            _立寄先06顧客グループコード = value
        End Set
    End Property
    Private _立寄先06名 As String
    ''' <summary>
    ''' 立寄先06名
    ''' </summary>
    Public Property 立寄先06名 As String
        Get
            Return _立寄先06名
        End Get
        Set(value As String)
            If Equals(_立寄先06名, value) Then Return
            _立寄先06名 = value
        End Set
    End Property
    Private _立寄先06名カナ As String
    ''' <summary>
    ''' 立寄先06名カナ
    ''' </summary>
    Public Property 立寄先06名カナ As String
        Get
            Return _立寄先06名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先06名カナ, value) Then Return
            _立寄先06名カナ = value
        End Set
    End Property
    Private _立寄先06電話番号 As String
    ''' <summary>
    ''' 立寄先06電話番号
    ''' </summary>
    Public Property 立寄先06電話番号 As String
        Get
            Return _立寄先06電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先06電話番号, value) Then Return
            _立寄先06電話番号 = value
        End Set
    End Property
    Private _立寄先06郵便番号 As String
    ''' <summary>
    ''' 立寄先06郵便番号
    ''' </summary>
    Public Property 立寄先06郵便番号 As String
        Get
            Return _立寄先06郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先06郵便番号, value) Then Return
            _立寄先06郵便番号 = value
        End Set
    End Property
    Private _立寄先06住所 As String
    ''' <summary>
    ''' 立寄先06住所
    ''' </summary>
    Public Property 立寄先06住所 As String
        Get
            Return _立寄先06住所
        End Get
        Set(value As String)
            If Equals(_立寄先06住所, value) Then Return
            _立寄先06住所 = value
        End Set
    End Property
    Private _立寄先06都道府県ID As Integer
    ''' <summary>
    ''' 立寄先06都道府県ID
    ''' </summary>
    Public Property 立寄先06都道府県ID As Integer
        Get
            Return _立寄先06都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先06都道府県ID = value Then Return
            _立寄先06都道府県ID = value
        End Set
    End Property
    Private _立寄先06住所2 As String
    ''' <summary>
    ''' 立寄先06住所2
    ''' </summary>
    Public Property 立寄先06住所2 As String
        Get
            Return _立寄先06住所2
        End Get
        Set(value As String)
            If Equals(_立寄先06住所2, value) Then Return
            _立寄先06住所2 = value
        End Set
    End Property
    Private _立寄先06住所3 As String
    ''' <summary>
    ''' 立寄先06住所3
    ''' </summary>
    Public Property 立寄先06住所3 As String
        Get
            Return _立寄先06住所3
        End Get
        Set(value As String)
            If Equals(_立寄先06住所3, value) Then Return
            _立寄先06住所3 = value
        End Set
    End Property
    Private _立寄先06支店名 As String
    ''' <summary>
    ''' 立寄先06支店名
    ''' </summary>
    Public Property 立寄先06支店名 As String
        Get
            Return _立寄先06支店名
        End Get
        Set(value As String)
            If Equals(_立寄先06支店名, value) Then Return
            _立寄先06支店名 = value
        End Set
    End Property
    Private _立寄先06部署名 As String
    ''' <summary>
    ''' 立寄先06部署名
    ''' </summary>
    Public Property 立寄先06部署名 As String
        Get
            Return _立寄先06部署名
        End Get
        Set(value As String)
            If Equals(_立寄先06部署名, value) Then Return
            _立寄先06部署名 = value
        End Set
    End Property
    Private _立寄先06担当者名 As String
    ''' <summary>
    ''' 立寄先06担当者名
    ''' </summary>
    Public Property 立寄先06担当者名 As String
        Get
            Return _立寄先06担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先06担当者名, value) Then Return
            _立寄先06担当者名 = value
        End Set
    End Property
    Private _立寄先06備考 As String
    ''' <summary>
    ''' 立寄先06備考
    ''' </summary>
    Public Property 立寄先06備考 As String
        Get
            Return _立寄先06備考
        End Get
        Set(value As String)
            If Equals(_立寄先06備考, value) Then Return
            _立寄先06備考 = value
        End Set
    End Property
    Private _立寄先06予定日時 As Object
    ''' <summary>
    ''' 立寄先06予定日時
    ''' </summary>
    Public Property 立寄先06予定日時 As Object
        Get
            Return _立寄先06予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先06予定日時, value) Then Return
            _立寄先06予定日時 = value
        End Set
    End Property
    Private _立寄先06完了日時 As Object
    ''' <summary>
    ''' 立寄先06完了日時
    ''' </summary>
    Public Property 立寄先06完了日時 As Object
        Get
            Return _立寄先06完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先06完了日時, value) Then Return
            _立寄先06完了日時 = value
        End Set
    End Property
    Private _立寄先06指定 As String
    ''' <summary>
    ''' 立寄先06指定時間区分
    ''' </summary>
    Public Property 立寄先06指定 As String
        Get
            Return _立寄先06指定
        End Get
        Set(value As String)
            ' The only notifying member of stop-over 06.
            If _立寄先06指定 = value Then Return
            _立寄先06指定 = value
            RaisePropertyChanged("立寄先06指定")
        End Set
    End Property
    Private _立寄先06受取人名 As String
    ''' <summary>
    ''' 立寄先06受取人名
    ''' </summary>
    Public Property 立寄先06受取人名 As String
        Get
            Return _立寄先06受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先06受取人名, value) Then Return
            _立寄先06受取人名 = value
        End Set
    End Property
    Private _立寄先06受取人性別 As String
    ''' <summary>
    ''' 立寄先06受取人性別
    ''' </summary>
    Public Property 立寄先06受取人性別 As String
        Get
            Return _立寄先06受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先06受取人性別, value) Then Return
            _立寄先06受取人性別 = value
        End Set
    End Property
    Private _立寄先06印 As String
    ''' <summary>
    ''' 立寄先06印
    ''' </summary>
    Public Property 立寄先06印 As String
        Get
            Return _立寄先06印
        End Get
        Set(value As String)
            If Equals(_立寄先06印, value) Then Return
            _立寄先06印 = value
        End Set
    End Property

#End Region

#Region "立寄先07"
    ''' <summary>
    ''' Stop-over 07 repeats the 立寄先01 member set.
    ''' </summary>
    Private _立寄先07コード As String
    ''' <summary>
    ''' 立寄先07コード
    ''' </summary>
    Public Property 立寄先07コード As String
        Get
            Return _立寄先07コード
        End Get
        Set(value As String)
            If Equals(_立寄先07コード, value) Then Return
            _立寄先07コード = value
        End Set
    End Property
    Private _立寄先07顧客グループコード As String
    ''' <summary>
    ''' 立寄先07顧客グループコード
    ''' </summary>
    Public Property 立寄先07顧客グループコード As String
        Get
            Return _立寄先07顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先07顧客グループコード, value) Then Return
            _立寄先07顧客グループコード = value
        End Set
    End Property
    Private _立寄先07名 As String
    ''' <summary>
    ''' 立寄先07名
    ''' </summary>
    Public Property 立寄先07名 As String
        Get
            Return _立寄先07名
        End Get
        Set(value As String)
            If Equals(_立寄先07名, value) Then Return
            _立寄先07名 = value
        End Set
    End Property
    Private _立寄先07名カナ As String
    ''' <summary>
    ''' 立寄先07名カナ
    ''' </summary>
    Public Property 立寄先07名カナ As String
        Get
            Return _立寄先07名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先07名カナ, value) Then Return
            _立寄先07名カナ = value
        End Set
    End Property
    Private _立寄先07電話番号 As String
    ''' <summary>
    ''' 立寄先07電話番号
    ''' </summary>
    Public Property 立寄先07電話番号 As String
        Get
            Return _立寄先07電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先07電話番号, value) Then Return
            _立寄先07電話番号 = value
        End Set
    End Property
    Private _立寄先07郵便番号 As String
    ''' <summary>
    ''' 立寄先07郵便番号
    ''' </summary>
    Public Property 立寄先07郵便番号 As String
        Get
            Return _立寄先07郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先07郵便番号, value) Then Return
            _立寄先07郵便番号 = value
        End Set
    End Property
    Private _立寄先07住所 As String
    ''' <summary>
    ''' 立寄先07住所
    ''' </summary>
    Public Property 立寄先07住所 As String
        Get
            Return _立寄先07住所
        End Get
        Set(value As String)
            If Equals(_立寄先07住所, value) Then Return
            _立寄先07住所 = value
        End Set
    End Property
    Private _立寄先07都道府県ID As Integer
    ''' <summary>
    ''' 立寄先07都道府県ID
    ''' </summary>
    Public Property 立寄先07都道府県ID As Integer
        Get
            Return _立寄先07都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先07都道府県ID = value Then Return
            _立寄先07都道府県ID = value
        End Set
    End Property
    Private _立寄先07住所2 As String
    ''' <summary>
    ''' 立寄先07住所2
    ''' </summary>
    Public Property 立寄先07住所2 As String
        Get
            Return _立寄先07住所2
        End Get
        Set(value As String)
            If Equals(_立寄先07住所2, value) Then Return
            _立寄先07住所2 = value
        End Set
    End Property
    Private _立寄先07住所3 As String
    ''' <summary>
    ''' 立寄先07住所3
    ''' </summary>
    Public Property 立寄先07住所3 As String
        Get
            Return _立寄先07住所3
        End Get
        Set(value As String)
            If Equals(_立寄先07住所3, value) Then Return
            _立寄先07住所3 = value
        End Set
    End Property
    Private _立寄先07支店名 As String
    ''' <summary>
    ''' 立寄先07支店名
    ''' </summary>
    Public Property 立寄先07支店名 As String
        Get
            Return _立寄先07支店名
        End Get
        Set(value As String)
            If Equals(_立寄先07支店名, value) Then Return
            _立寄先07支店名 = value
        End Set
    End Property
    Private _立寄先07部署名 As String
    ''' <summary>
    ''' 立寄先07部署名
    ''' </summary>
    Public Property 立寄先07部署名 As String
        Get
            Return _立寄先07部署名
        End Get
        Set(value As String)
            If Equals(_立寄先07部署名, value) Then Return
            _立寄先07部署名 = value
        End Set
    End Property
    Private _立寄先07担当者名 As String
    ''' <summary>
    ''' 立寄先07担当者名
    ''' </summary>
    Public Property 立寄先07担当者名 As String
        Get
            Return _立寄先07担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先07担当者名, value) Then Return
            _立寄先07担当者名 = value
        End Set
    End Property
    Private _立寄先07備考 As String
    ''' <summary>
    ''' 立寄先07備考
    ''' </summary>
    Public Property 立寄先07備考 As String
        Get
            Return _立寄先07備考
        End Get
        Set(value As String)
            If Equals(_立寄先07備考, value) Then Return
            _立寄先07備考 = value
        End Set
    End Property
    Private _立寄先07予定日時 As Object
    ''' <summary>
    ''' 立寄先07予定日時
    ''' </summary>
    Public Property 立寄先07予定日時 As Object
        Get
            Return _立寄先07予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先07予定日時, value) Then Return
            _立寄先07予定日時 = value
        End Set
    End Property
    Private _立寄先07完了日時 As Object
    ''' <summary>
    ''' 立寄先07完了日時
    ''' </summary>
    Public Property 立寄先07完了日時 As Object
        Get
            Return _立寄先07完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先07完了日時, value) Then Return
            _立寄先07完了日時 = value
        End Set
    End Property
    Private _立寄先07指定 As String
    ''' <summary>
    ''' 立寄先07指定時間区分
    ''' </summary>
    Public Property 立寄先07指定 As String
        Get
            Return _立寄先07指定
        End Get
        Set(value As String)
            ' The only notifying member of stop-over 07.
            If _立寄先07指定 = value Then Return
            _立寄先07指定 = value
            RaisePropertyChanged("立寄先07指定")
        End Set
    End Property
    Private _立寄先07受取人名 As String
    ''' <summary>
    ''' 立寄先07受取人名
    ''' </summary>
    Public Property 立寄先07受取人名 As String
        Get
            Return _立寄先07受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先07受取人名, value) Then Return
            _立寄先07受取人名 = value
        End Set
    End Property
    Private _立寄先07受取人性別 As String
    ''' <summary>
    ''' 立寄先07受取人性別
    ''' </summary>
    Public Property 立寄先07受取人性別 As String
        Get
            Return _立寄先07受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先07受取人性別, value) Then Return
            _立寄先07受取人性別 = value
        End Set
    End Property
    Private _立寄先07印 As String
    ''' <summary>
    ''' 立寄先07印
    ''' </summary>
    Public Property 立寄先07印 As String
        Get
            Return _立寄先07印
        End Get
        Set(value As String)
            If Equals(_立寄先07印, value) Then Return
            _立寄先07印 = value
        End Set
    End Property

#End Region

#Region "立寄先08"
    ''' <summary>
    ''' Stop-over 08 repeats the 立寄先01 member set.
    ''' </summary>
    Private _立寄先08コード As String
    ''' <summary>
    ''' 立寄先08コード
    ''' </summary>
    Public Property 立寄先08コード As String
        Get
            Return _立寄先08コード
        End Get
        Set(value As String)
            If Equals(_立寄先08コード, value) Then Return
            _立寄先08コード = value
        End Set
    End Property
    Private _立寄先08顧客グループコード As String
    ''' <summary>
    ''' 立寄先08顧客グループコード
    ''' </summary>
    Public Property 立寄先08顧客グループコード As String
        Get
            Return _立寄先08顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先08顧客グループコード, value) Then Return
            _立寄先08顧客グループコード = value
        End Set
    End Property
    Private _立寄先08名 As String
    ''' <summary>
    ''' 立寄先08名
    ''' </summary>
    Public Property 立寄先08名 As String
        Get
            Return _立寄先08名
        End Get
        Set(value As String)
            If Equals(_立寄先08名, value) Then Return
            _立寄先08名 = value
        End Set
    End Property
    Private _立寄先08名カナ As String
    ''' <summary>
    ''' 立寄先08名カナ
    ''' </summary>
    Public Property 立寄先08名カナ As String
        Get
            Return _立寄先08名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先08名カナ, value) Then Return
            _立寄先08名カナ = value
        End Set
    End Property
    Private _立寄先08電話番号 As String
    ''' <summary>
    ''' 立寄先08電話番号
    ''' </summary>
    Public Property 立寄先08電話番号 As String
        Get
            Return _立寄先08電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先08電話番号, value) Then Return
            _立寄先08電話番号 = value
        End Set
    End Property
    Private _立寄先08郵便番号 As String
    ''' <summary>
    ''' 立寄先08郵便番号
    ''' </summary>
    Public Property 立寄先08郵便番号 As String
        Get
            Return _立寄先08郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先08郵便番号, value) Then Return
            _立寄先08郵便番号 = value
        End Set
    End Property
    Private _立寄先08住所 As String
    ''' <summary>
    ''' 立寄先08住所
    ''' </summary>
    Public Property 立寄先08住所 As String
        Get
            Return _立寄先08住所
        End Get
        Set(value As String)
            If Equals(_立寄先08住所, value) Then Return
            _立寄先08住所 = value
        End Set
    End Property
    Private _立寄先08都道府県ID As Integer
    ''' <summary>
    ''' 立寄先08都道府県ID
    ''' </summary>
    Public Property 立寄先08都道府県ID As Integer
        Get
            Return _立寄先08都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先08都道府県ID = value Then Return
            _立寄先08都道府県ID = value
        End Set
    End Property
    Private _立寄先08住所2 As String
    ''' <summary>
    ''' 立寄先08住所2
    ''' </summary>
    Public Property 立寄先08住所2 As String
        Get
            Return _立寄先08住所2
        End Get
        Set(value As String)
            If Equals(_立寄先08住所2, value) Then Return
            _立寄先08住所2 = value
        End Set
    End Property
    Private _立寄先08住所3 As String
    ''' <summary>
    ''' 立寄先08住所3
    ''' </summary>
    Public Property 立寄先08住所3 As String
        Get
            Return _立寄先08住所3
        End Get
        Set(value As String)
            If Equals(_立寄先08住所3, value) Then Return
            _立寄先08住所3 = value
        End Set
    End Property
    Private _立寄先08支店名 As String
    ''' <summary>
    ''' 立寄先08支店名
    ''' </summary>
    Public Property 立寄先08支店名 As String
        Get
            Return _立寄先08支店名
        End Get
        Set(value As String)
            If Equals(_立寄先08支店名, value) Then Return
            _立寄先08支店名 = value
        End Set
    End Property
    Private _立寄先08部署名 As String
    ''' <summary>
    ''' 立寄先08部署名
    ''' </summary>
    Public Property 立寄先08部署名 As String
        Get
            Return _立寄先08部署名
        End Get
        Set(value As String)
            If Equals(_立寄先08部署名, value) Then Return
            _立寄先08部署名 = value
        End Set
    End Property
    Private _立寄先08担当者名 As String
    ''' <summary>
    ''' 立寄先08担当者名
    ''' </summary>
    Public Property 立寄先08担当者名 As String
        Get
            Return _立寄先08担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先08担当者名, value) Then Return
            _立寄先08担当者名 = value
        End Set
    End Property
    Private _立寄先08備考 As String
    ''' <summary>
    ''' 立寄先08備考
    ''' </summary>
    Public Property 立寄先08備考 As String
        Get
            Return _立寄先08備考
        End Get
        Set(value As String)
            If Equals(_立寄先08備考, value) Then Return
            _立寄先08備考 = value
        End Set
    End Property
    Private _立寄先08予定日時 As Object
    ''' <summary>
    ''' 立寄先08予定日時
    ''' </summary>
    Public Property 立寄先08予定日時 As Object
        Get
            Return _立寄先08予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先08予定日時, value) Then Return
            _立寄先08予定日時 = value
        End Set
    End Property
    Private _立寄先08完了日時 As Object
    ''' <summary>
    ''' 立寄先08完了日時
    ''' </summary>
    Public Property 立寄先08完了日時 As Object
        Get
            Return _立寄先08完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先08完了日時, value) Then Return
            _立寄先08完了日時 = value
        End Set
    End Property
    Private _立寄先08指定 As String
    ''' <summary>
    ''' 立寄先08指定時間区分
    ''' </summary>
    Public Property 立寄先08指定 As String
        Get
            Return _立寄先08指定
        End Get
        Set(value As String)
            ' The only notifying member of stop-over 08.
            If _立寄先08指定 = value Then Return
            _立寄先08指定 = value
            RaisePropertyChanged("立寄先08指定")
        End Set
    End Property
    Private _立寄先08受取人名 As String
    ''' <summary>
    ''' 立寄先08受取人名
    ''' </summary>
    Public Property 立寄先08受取人名 As String
        Get
            Return _立寄先08受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先08受取人名, value) Then Return
            _立寄先08受取人名 = value
        End Set
    End Property
    Private _立寄先08受取人性別 As String
    ''' <summary>
    ''' 立寄先08受取人性別
    ''' </summary>
    Public Property 立寄先08受取人性別 As String
        Get
            Return _立寄先08受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先08受取人性別, value) Then Return
            _立寄先08受取人性別 = value
        End Set
    End Property
    Private _立寄先08印 As String
    ''' <summary>
    ''' 立寄先08印
    ''' </summary>
    Public Property 立寄先08印 As String
        Get
            Return _立寄先08印
        End Get
        Set(value As String)
            If Equals(_立寄先08印, value) Then Return
            _立寄先08印 = value
        End Set
    End Property

#End Region

#Region "立寄先09"
    ''' <summary>
    ''' Stop-over 09 repeats the 立寄先01 member set.
    ''' </summary>
    Private _立寄先09コード As String
    ''' <summary>
    ''' 立寄先09コード
    ''' </summary>
    Public Property 立寄先09コード As String
        Get
            Return _立寄先09コード
        End Get
        Set(value As String)
            If Equals(_立寄先09コード, value) Then Return
            _立寄先09コード = value
        End Set
    End Property
    Private _立寄先09顧客グループコード As String
    ''' <summary>
    ''' 立寄先09顧客グループコード
    ''' </summary>
    Public Property 立寄先09顧客グループコード As String
        Get
            Return _立寄先09顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先09顧客グループコード, value) Then Return
            _立寄先09顧客グループコード = value
        End Set
    End Property
    Private _立寄先09名 As String
    ''' <summary>
    ''' 立寄先09名
    ''' </summary>
    Public Property 立寄先09名 As String
        Get
            Return _立寄先09名
        End Get
        Set(value As String)
            If Equals(_立寄先09名, value) Then Return
            _立寄先09名 = value
        End Set
    End Property
    Private _立寄先09名カナ As String
    ''' <summary>
    ''' 立寄先09名カナ
    ''' </summary>
    Public Property 立寄先09名カナ As String
        Get
            Return _立寄先09名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先09名カナ, value) Then Return
            _立寄先09名カナ = value
        End Set
    End Property
    Private _立寄先09電話番号 As String
    ''' <summary>
    ''' 立寄先09電話番号
    ''' </summary>
    Public Property 立寄先09電話番号 As String
        Get
            Return _立寄先09電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先09電話番号, value) Then Return
            _立寄先09電話番号 = value
        End Set
    End Property
    Private _立寄先09郵便番号 As String
    ''' <summary>
    ''' 立寄先09郵便番号
    ''' </summary>
    Public Property 立寄先09郵便番号 As String
        Get
            Return _立寄先09郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先09郵便番号, value) Then Return
            _立寄先09郵便番号 = value
        End Set
    End Property
    Private _立寄先09住所 As String
    ''' <summary>
    ''' 立寄先09住所
    ''' </summary>
    Public Property 立寄先09住所 As String
        Get
            Return _立寄先09住所
        End Get
        Set(value As String)
            If Equals(_立寄先09住所, value) Then Return
            _立寄先09住所 = value
        End Set
    End Property
    Private _立寄先09都道府県ID As Integer
    ''' <summary>
    ''' 立寄先09都道府県ID
    ''' </summary>
    Public Property 立寄先09都道府県ID As Integer
        Get
            Return _立寄先09都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先09都道府県ID = value Then Return
            _立寄先09都道府県ID = value
        End Set
    End Property
    Private _立寄先09住所2 As String
    ''' <summary>
    ''' 立寄先09住所2
    ''' </summary>
    Public Property 立寄先09住所2 As String
        Get
            Return _立寄先09住所2
        End Get
        Set(value As String)
            If Equals(_立寄先09住所2, value) Then Return
            _立寄先09住所2 = value
        End Set
    End Property
    Private _立寄先09住所3 As String
    ''' <summary>
    ''' 立寄先09住所3
    ''' </summary>
    Public Property 立寄先09住所3 As String
        Get
            Return _立寄先09住所3
        End Get
        Set(value As String)
            If Equals(_立寄先09住所3, value) Then Return
            _立寄先09住所3 = value
        End Set
    End Property
    Private _立寄先09支店名 As String
    ''' <summary>
    ''' 立寄先09支店名
    ''' </summary>
    Public Property 立寄先09支店名 As String
        Get
            Return _立寄先09支店名
        End Get
        Set(value As String)
            If Equals(_立寄先09支店名, value) Then Return
            _立寄先09支店名 = value
        End Set
    End Property
    Private _立寄先09部署名 As String
    ''' <summary>
    ''' 立寄先09部署名
    ''' </summary>
    Public Property 立寄先09部署名 As String
        Get
            Return _立寄先09部署名
        End Get
        Set(value As String)
            If Equals(_立寄先09部署名, value) Then Return
            _立寄先09部署名 = value
        End Set
    End Property
    Private _立寄先09担当者名 As String
    ''' <summary>
    ''' 立寄先09担当者名
    ''' </summary>
    Public Property 立寄先09担当者名 As String
        Get
            Return _立寄先09担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先09担当者名, value) Then Return
            _立寄先09担当者名 = value
        End Set
    End Property
    Private _立寄先09備考 As String
    ''' <summary>
    ''' 立寄先09備考
    ''' </summary>
    Public Property 立寄先09備考 As String
        Get
            Return _立寄先09備考
        End Get
        Set(value As String)
            If Equals(_立寄先09備考, value) Then Return
            _立寄先09備考 = value
        End Set
    End Property
    Private _立寄先09予定日時 As Object
    ''' <summary>
    ''' 立寄先09予定日時
    ''' </summary>
    Public Property 立寄先09予定日時 As Object
        Get
            Return _立寄先09予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先09予定日時, value) Then Return
            _立寄先09予定日時 = value
        End Set
    End Property
    Private _立寄先09完了日時 As Object
    ''' <summary>
    ''' 立寄先09完了日時
    ''' </summary>
    Public Property 立寄先09完了日時 As Object
        Get
            Return _立寄先09完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先09完了日時, value) Then Return
            _立寄先09完了日時 = value
        End Set
    End Property
    Private _立寄先09指定 As String
    ''' <summary>
    ''' 立寄先09指定時間区分
    ''' </summary>
    Public Property 立寄先09指定 As String
        Get
            Return _立寄先09指定
        End Get
        Set(value As String)
            ' The only notifying member of stop-over 09.
            If _立寄先09指定 = value Then Return
            _立寄先09指定 = value
            RaisePropertyChanged("立寄先09指定")
        End Set
    End Property
    Private _立寄先09受取人名 As String
    ''' <summary>
    ''' 立寄先09受取人名
    ''' </summary>
    Public Property 立寄先09受取人名 As String
        Get
            Return _立寄先09受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先09受取人名, value) Then Return
            _立寄先09受取人名 = value
        End Set
    End Property
    Private _立寄先09受取人性別 As String
    ''' <summary>
    ''' 立寄先09受取人性別
    ''' </summary>
    Public Property 立寄先09受取人性別 As String
        Get
            Return _立寄先09受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先09受取人性別, value) Then Return
            _立寄先09受取人性別 = value
        End Set
    End Property
    Private _立寄先09印 As String
    ''' <summary>
    ''' 立寄先09印
    ''' </summary>
    Public Property 立寄先09印 As String
        Get
            Return _立寄先09印
        End Get
        Set(value As String)
            If Equals(_立寄先09印, value) Then Return
            _立寄先09印 = value
        End Set
    End Property

#End Region

#Region "立寄先10"
    ''' <summary>
    ''' Stop-over 10 repeats the 立寄先01 member set, and it is the last numbered block.
    ''' </summary>
    Private _立寄先10コード As String
    ''' <summary>
    ''' 立寄先10コード
    ''' </summary>
    Public Property 立寄先10コード As String
        Get
            Return _立寄先10コード
        End Get
        Set(value As String)
            If Equals(_立寄先10コード, value) Then Return
            _立寄先10コード = value
        End Set
    End Property
    Private _立寄先10顧客グループコード As String
    ''' <summary>
    ''' 立寄先10顧客グループコード
    ''' </summary>
    Public Property 立寄先10顧客グループコード As String
        Get
            Return _立寄先10顧客グループコード
        End Get
        Set(value As String)
            If Equals(_立寄先10顧客グループコード, value) Then Return
            _立寄先10顧客グループコード = value
        End Set
    End Property
    Private _立寄先10名 As String
    ''' <summary>
    ''' 立寄先10名
    ''' </summary>
    Public Property 立寄先10名 As String
        Get
            Return _立寄先10名
        End Get
        Set(value As String)
            If Equals(_立寄先10名, value) Then Return
            _立寄先10名 = value
        End Set
    End Property
    Private _立寄先10名カナ As String
    ''' <summary>
    ''' 立寄先10名カナ
    ''' </summary>
    Public Property 立寄先10名カナ As String
        Get
            Return _立寄先10名カナ
        End Get
        Set(value As String)
            If Equals(_立寄先10名カナ, value) Then Return
            _立寄先10名カナ = value
        End Set
    End Property
    Private _立寄先10電話番号 As String
    ''' <summary>
    ''' 立寄先10電話番号
    ''' </summary>
    Public Property 立寄先10電話番号 As String
        Get
            Return _立寄先10電話番号
        End Get
        Set(value As String)
            If Equals(_立寄先10電話番号, value) Then Return
            _立寄先10電話番号 = value
        End Set
    End Property
    Private _立寄先10郵便番号 As String
    ''' <summary>
    ''' 立寄先10郵便番号
    ''' </summary>
    Public Property 立寄先10郵便番号 As String
        Get
            Return _立寄先10郵便番号
        End Get
        Set(value As String)
            If Equals(_立寄先10郵便番号, value) Then Return
            _立寄先10郵便番号 = value
        End Set
    End Property
    Private _立寄先10住所 As String
    ''' <summary>
    ''' 立寄先10住所
    ''' </summary>
    Public Property 立寄先10住所 As String
        Get
            Return _立寄先10住所
        End Get
        Set(value As String)
            If Equals(_立寄先10住所, value) Then Return
            _立寄先10住所 = value
        End Set
    End Property
    Private _立寄先10都道府県ID As Integer
    ''' <summary>
    ''' 立寄先10都道府県ID
    ''' </summary>
    Public Property 立寄先10都道府県ID As Integer
        Get
            Return _立寄先10都道府県ID
        End Get
        Set(value As Integer)
            If _立寄先10都道府県ID = value Then Return
            _立寄先10都道府県ID = value
        End Set
    End Property
    Private _立寄先10住所2 As String
    ''' <summary>
    ''' 立寄先10住所2
    ''' </summary>
    Public Property 立寄先10住所2 As String
        Get
            Return _立寄先10住所2
        End Get
        Set(value As String)
            If Equals(_立寄先10住所2, value) Then Return
            _立寄先10住所2 = value
        End Set
    End Property
    Private _立寄先10住所3 As String
    ''' <summary>
    ''' 立寄先10住所3
    ''' </summary>
    Public Property 立寄先10住所3 As String
        Get
            Return _立寄先10住所3
        End Get
        Set(value As String)
            If Equals(_立寄先10住所3, value) Then Return
            _立寄先10住所3 = value
        End Set
    End Property
    Private _立寄先10支店名 As String
    ''' <summary>
    ''' 立寄先10支店名
    ''' </summary>
    Public Property 立寄先10支店名 As String
        Get
            Return _立寄先10支店名
        End Get
        Set(value As String)
            If Equals(_立寄先10支店名, value) Then Return
            _立寄先10支店名 = value
        End Set
    End Property
    Private _立寄先10部署名 As String
    ''' <summary>
    ''' 立寄先10部署名
    ''' </summary>
    Public Property 立寄先10部署名 As String
        Get
            Return _立寄先10部署名
        End Get
        Set(value As String)
            If Equals(_立寄先10部署名, value) Then Return
            _立寄先10部署名 = value
        End Set
    End Property
    Private _立寄先10担当者名 As String
    ''' <summary>
    ''' 立寄先10担当者名
    ''' </summary>
    Public Property 立寄先10担当者名 As String
        Get
            Return _立寄先10担当者名
        End Get
        Set(value As String)
            If Equals(_立寄先10担当者名, value) Then Return
            _立寄先10担当者名 = value
        End Set
    End Property
    Private _立寄先10備考 As String
    ''' <summary>
    ''' 立寄先10備考
    ''' </summary>
    Public Property 立寄先10備考 As String
        Get
            Return _立寄先10備考
        End Get
        Set(value As String)
            If Equals(_立寄先10備考, value) Then Return
            _立寄先10備考 = value
        End Set
    End Property
    Private _立寄先10予定日時 As Object
    ''' <summary>
    ''' 立寄先10予定日時
    ''' </summary>
    Public Property 立寄先10予定日時 As Object
        Get
            Return _立寄先10予定日時
        End Get
        Set(value As Object)
            If Equals(_立寄先10予定日時, value) Then Return
            _立寄先10予定日時 = value
        End Set
    End Property
    Private _立寄先10完了日時 As Object
    ''' <summary>
    ''' 立寄先10完了日時
    ''' </summary>
    Public Property 立寄先10完了日時 As Object
        Get
            Return _立寄先10完了日時
        End Get
        Set(value As Object)
            If Equals(_立寄先10完了日時, value) Then Return
            _立寄先10完了日時 = value
        End Set
    End Property
    Private _立寄先10指定 As String
    ''' <summary>
    ''' 立寄先10指定時間区分
    ''' </summary>
    Public Property 立寄先10指定 As String
        Get
            Return _立寄先10指定
        End Get
        Set(value As String)
            ' The only notifying member of stop-over 10.
            If _立寄先10指定 = value Then Return
            _立寄先10指定 = value
            RaisePropertyChanged("立寄先10指定")
        End Set
    End Property
    Private _立寄先10受取人名 As String
    ''' <summary>
    ''' 立寄先10受取人名
    ''' </summary>
    Public Property 立寄先10受取人名 As String
        Get
            Return _立寄先10受取人名
        End Get
        Set(value As String)
            If Equals(_立寄先10受取人名, value) Then Return
            _立寄先10受取人名 = value
        End Set
    End Property
    Private _立寄先10受取人性別 As String
    ''' <summary>
    ''' 立寄先10受取人性別
    ''' </summary>
    Public Property 立寄先10受取人性別 As String
        Get
            Return _立寄先10受取人性別
        End Get
        Set(value As String)
            If Equals(_立寄先10受取人性別, value) Then Return
            _立寄先10受取人性別 = value
        End Set
    End Property
    Private _立寄先10印 As String
    ''' <summary>
    ''' 立寄先10印
    ''' </summary>
    Public Property 立寄先10印 As String
        Get
            Return _立寄先10印
        End Get
        Set(value As String)
            If Equals(_立寄先10印, value) Then Return
            _立寄先10印 = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Equals compares by reference unless the stored type overrides it. No notification is
    ''' raised.
    ''' </summary>
    Private _立寄先リスト As Object
    ''' <summary>
    ''' 立寄先リスト
    ''' </summary>
    Public Property 立寄先リスト As Object
        Get
            ' Returned as stored, with no copy.
            Return _立寄先リスト
        End Get
        Set(value As Object)
            If Equals(_立寄先リスト, value) Then Return
            _立寄先リスト = value
        End Set
    End Property

#End Region

#Region "実行処理"

    ''' <summary>
    ''' 顧客値引設定
    ''' </summary>
    Private Sub CalculateCustomerDiscount(value As Decimal)
        ' Only this path calls Calculate explicitly. The other Calculate methods read the
        ' totals straight after assigning the new value.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' After the first call, SetAccount and SetCharge return at once. A second edit only
            ' opens the connection and reuses _account and _charge.
            SetAccount(db)
            SetCharge(db)

            ' Turned on before CustomerDiscount is assigned, so the assignment already runs with
            ' the flag on.
            _charge.UseRaiseEventCustomerDiscount = True
            ' The discount goes onto the shared Charge, which still holds any earlier base, toll
            ' or tax edits.
            _charge.CustomerDiscount = value
            ' Recomputes from everything the Charge now holds before the totals are read below.
            _charge.Calculate()
            ' Switched off again right after Calculate, so only this explicit path runs with
            ' it on.
            _charge.UseRaiseEventCustomerDiscount = False

            ' Totals go through the public setters so that each IsModified flag is recomputed
            ' against its Origin value.
            Me.売上小計 = _charge.PriceSales.GetValueOrDefault
            ' The 消費税 setter also copies the tax into 消費税_変更可 through its field, so
            ' CalculatePriceTax does not run from here.
            Me.消費税 = _charge.PriceTax.GetValueOrDefault
            ' GetValueOrDefault turns a missing total into 0. Example: with saved 10800 and no
            ' total from the Charge, 合計 becomes 0 and IsModified合計 becomes True.
            Me.合計 = _charge.PriceTotal.GetValueOrDefault
            ' IsModified is set only by these recalculation paths and cleared only by
            ' SetOriginCharge. Ordinary property edits do not set it.
            Me.IsModified = True

            ' The fresh table is fetched while the connection is still open, through the private
            ' setter.
            Me.ChargeTable = _charge.GetTable(db)
        End Using
        ' This runs after the connection is disposed. It overwrites column 0 of every charge
        ' row with this slip's 伝票ID, and the other Calculate methods do the same.
        For Each r As DataRow In Me.ChargeTable.Rows
            ' Column 0 is addressed by position, so any table GetTable returns must keep the slip
            ' ID first. An empty table leaves the loop with nothing to do.
            r.Item(0) = Me.伝票ID
        Next
    End Sub

    ''' <summary>
    ''' 基本料金が変更されたときの処理
    ''' </summary>
    ''' <param name="value">料金</param>
    Private Sub CalculatePriceBase(value As Decimal)
        ' Same open, prepare, assign, read and refresh sequence as CalculateCustomerDiscount,
        ' without the explicit Calculate call.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SetAccount(db)
            SetCharge(db)
            ' The base value goes onto the shared Charge, and the derived values are read straight
            ' after.
            _charge.PriceBase = value
            ' A base edit refreshes 規格外料金 and 割増料金 as well as the totals. The advance toll and
            ' tax paths leave those two unchanged.
            Me.規格外料金 = _charge.PriceOutside.GetValueOrDefault
            ' Written through the public setter, so IsModified割増料金 is recomputed against
            ' Origin割増料金.
            Me.割増料金 = _charge.PriceExtra.GetValueOrDefault
            ' The sales subtotal is written before the tax and the total.
            Me.売上小計 = _charge.PriceSales.GetValueOrDefault
            ' Also refreshes the editable tax copy without entering CalculatePriceTax.
            Me.消費税 = _charge.PriceTax.GetValueOrDefault
            ' The total is written last of the five values.
            Me.合計 = _charge.PriceTotal.GetValueOrDefault
            ' Set on every base recalculation, even when the new totals match the saved ones.
            Me.IsModified = True

            ' Fetched inside the Using block, before the connection is disposed.
            Me.ChargeTable = _charge.GetTable(db)
        End Using
        For Each r As DataRow In Me.ChargeTable.Rows
            ' Every row gets this slip's ID, as in CalculateCustomerDiscount.
            r.Item(0) = Me.伝票ID
        Next
    End Sub
    ''' <summary>
    ''' 常駐便一便金額が変更されたときの処理
    ''' </summary>
    ''' <param name="value">料金</param>
    Private Sub CalculatePriceRegular(value As Decimal)
        ' Same sequence as CalculatePriceBase. Only the Charge member that receives the edit
        ' differs.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SetAccount(db)
            SetCharge(db)
            ' The edit goes to PriceRegularOnce. The same five derived values are then read back.
            _charge.PriceRegularOnce = value
            Me.規格外料金 = _charge.PriceOutside.GetValueOrDefault
            Me.割増料金 = _charge.PriceExtra.GetValueOrDefault
            Me.売上小計 = _charge.PriceSales.GetValueOrDefault
            Me.消費税 = _charge.PriceTax.GetValueOrDefault
            Me.合計 = _charge.PriceTotal.GetValueOrDefault
            ' Set unconditionally, as in the other recalculation paths.
            Me.IsModified = True

            ' Replaces the cached table with a fresh one.
            Me.ChargeTable = _charge.GetTable(db)
        End Using

        For Each r As DataRow In Me.ChargeTable.Rows
            ' Column 0 is overwritten with 伝票ID after the connection closes.
            r.Item(0) = Me.伝票ID
        Next
    End Sub

    ''' <summary>
    ''' 高速料金(売上)が変更されたときの処理
    ''' </summary>
    ''' <param name="value">料金</param>
    Private Sub CalculatePriceSalesTollWay(value As Decimal)
        ' Same sequence as CalculatePriceBase for the sales toll.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SetAccount(db)
            SetCharge(db)
            ' The edit goes to PriceSalesTollway, and five values are read back.
            _charge.PriceSalesTollway = value
            Me.規格外料金 = _charge.PriceOutside.GetValueOrDefault
            Me.割増料金 = _charge.PriceExtra.GetValueOrDefault
            Me.売上小計 = _charge.PriceSales.GetValueOrDefault
            Me.消費税 = _charge.PriceTax.GetValueOrDefault
            Me.合計 = _charge.PriceTotal.GetValueOrDefault
            ' Set unconditionally, as in the other recalculation paths.
            Me.IsModified = True

            ' Replaces the cached table with a fresh one.
            Me.ChargeTable = _charge.GetTable(db)
        End Using

        For Each r As DataRow In Me.ChargeTable.Rows
            ' Column 0 is overwritten with 伝票ID, as in the other paths.
            r.Item(0) = Me.伝票ID
        Next
    End Sub
    ''' <summary>
    ''' 高速料金(立替)が変更されたときの処理
    ''' </summary>
    ''' <param name="value">料金</param>
    Private Sub CalculatePriceTollWay(value As Decimal)
        ' Same sequence, but only two derived values are read back.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SetAccount(db)
            SetCharge(db)
            ' The edit goes to PriceTollWay on the shared Charge.
            _charge.PriceTollWay = value
            ' The advance toll changes only 立替小計 and 合計. 売上小計 and 消費税 stay as they are.
            Me.立替小計 = _charge.PriceAdvance.GetValueOrDefault
            ' The total reflects the advance change together with any earlier sales-side edits
            ' still held by the Charge.
            Me.合計 = _charge.PriceTotal.GetValueOrDefault
            ' Set unconditionally, as in the other recalculation paths.
            Me.IsModified = True

            ' Replaces the cached table with a fresh one.
            Me.ChargeTable = _charge.GetTable(db)
        End Using
        For Each r As DataRow In Me.ChargeTable.Rows
            ' Column 0 is overwritten with 伝票ID, as in the other paths.
            r.Item(0) = Me.伝票ID
        Next
    End Sub
    ''' <summary>
    ''' 消費税が変更されたときの処理
    ''' </summary>
    ''' <param name="value">料金</param>
    Private Sub CalculatePriceTax(value As Decimal)
        ' Same sequence for a tax edit. No subtotal is read back.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SetAccount(db)
            SetCharge(db)
            ' The edited tax is assigned onto the shared Charge.
            _charge.PriceTax = value
            ' The tax is read back from the charge rather than taken from value, so the row
            ' shows whatever the charge stores.
            Me.消費税 = _charge.PriceTax.GetValueOrDefault
            ' The total is read after the tax, so it includes the edited tax.
            Me.合計 = _charge.PriceTotal.GetValueOrDefault
            ' Set unconditionally, as in the other recalculation paths.
            Me.IsModified = True
            ' Unlike the other paths, no blank line separates this from the flag, but the order is
            ' the same.
            Me.ChargeTable = _charge.GetTable(db)
        End Using

        For Each r As DataRow In Me.ChargeTable.Rows
            ' Column 0 is overwritten with 伝票ID, as in the other paths.
            r.Item(0) = Me.伝票ID
        Next
    End Sub

    ''' <summary>
    ''' 作成
    ''' </summary>
    ''' <param name="orderId">伝票ID</param>
    ''' <returns>OrderRow</returns>
    Public Shared Function Craete(ByVal orderId As Integer) As OrderRow
        ' Returns Nothing when no slip matches orderId, and callers must check for it. When
        ' several rows match, only the first is used.
        Dim row As OrderRow = Nothing
        ' The searcher is filtered only by orderId. Every other criterion keeps its default.
        Dim list = New OrderSearcher() With {.OrderId = orderId}.GetCollection
        ' An empty result returns the Nothing held in row.
        If Not list.Any Then Return row

        ' Only the first match is kept.
        row = list.First
        Return row
    End Function

    ''' <summary>
    ''' 削除
    ''' </summary>
    ''' <param name="operatorId">操作者ID</param>
    Public Sub Delete(ByVal operatorId As Integer)
        ' Soft delete in a single UPDATE. sakujo_flg is set only when no non-deleted d_seikyuu
        ' is linked to this slip through d_seikyuu_to_denpyou. A linked slip is left
        ' unchanged, with zero rows affected and no exception, so this method does not tell
        ' the caller whether the flag was set. The row's own 削除フラグ is not touched;
        ' SetDeleteFlag does that.
        Dim sql As New StringBuilder
        ' Called with the current method before any SQL text is appended, so its output comes
        ' ahead of the statement.
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodInfo.GetCurrentMethod)

        '請求と紐づいていない場合に削除フラグON
        sql.AppendLine("update d_denpyou ")
        sql.AppendLine("set ")
        ' Only the flag and the two audit columns change. No other d_denpyou column is touched.
        sql.AppendLine("	sakujo_flg = 1, ")
        ' NOW() is evaluated by the database server, so the timestamp follows the server clock,
        ' not the client's.
        sql.AppendLine("	update_date = NOW(), ")
        ' The operator ID comes from the argument, not from any value stored on this row.
        sql.AppendLine("	update_operator_id = @operator_id ")
        sql.AppendLine("where ")
        ' The slip is matched by its ID alone.
        sql.AppendLine("	id = @denpyou_id ")
        ' The billing link is checked in the database, not from IsBilled. A billing that this
        ' row has not loaded still blocks the delete.
        sql.AppendLine("   and not exists  ")
        sql.AppendLine("    (select  ")
        sql.AppendLine("        DS.id  ")
        sql.AppendLine("    from  ")
        sql.AppendLine("        d_seikyuu DS  ")
        sql.AppendLine("        inner join d_seikyuu_to_denpyou DS2D  ")
        sql.AppendLine("            on  DS.id = DS2D.seikyuu_id  ")
        ' A deleted billing no longer blocks the delete. Example: a slip linked only to a billing
        ' with sakujo_flg 1 is flagged.
        sql.AppendLine("            and DS.sakujo_flg = 0 ")
        ' This inner select only sees the slip while its sakujo_flg is 0. For a slip that is
        ' already deleted, NOT EXISTS holds, so the update runs again and refreshes
        ' update_date and update_operator_id.
        sql.AppendLine("        inner join ( select id from d_denpyou DD where DD.id = @denpyou_id and sakujo_flg = 0 ) as D ")
        ' Closes the NOT EXISTS subquery and ends the statement.
        sql.AppendLine("            on D.id = DS2D.denpyou_id); ")

        ' The command is created before the connection and run through the facade, and both are
        ' disposed by their Using blocks.
        Using command As New MySql.Data.MySqlClient.MySqlCommand(sql.ToString)
            ' AddWithValue infers the parameter type from the Integer value.
            command.Parameters.AddWithValue("@denpyou_id", Me.伝票ID)
            command.Parameters.AddWithValue("@operator_id", operatorId)
            ' Each call opens its own connection and transaction.
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Try
                    ' Any failure rolls the transaction back and rethrows to the caller.
                    db.BeginTransaction()
                    ' The affected row count is not read, so a delete blocked by a billing looks
                    ' the same as a successful one.
                    db.ExecuteNonQuery(command)
                    ' The commit follows immediately, since the transaction holds a single
                    ' statement.
                    db.Commit()
                Catch ex As Exception
                    ' Rollback runs before the exception is passed on.
                    db.Rollback()
                    ' A bare Throw rethrows the original exception with its stack trace.
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Reconciles a party stored on the slip with the customer master record that has the same
    ''' ID. If the master is business-equal to the slip copy, the master record is returned. If
    ''' it differs but keeps the same code, a yes/no dialog asks which version to keep. If the
    ''' codes differ, the slip copy is returned without asking. This runs on every read of
    ''' Account, Client, Deliver and Receipt, and each run reads the master.
    ''' </summary>
    Private Function GetHistroryCustomer(target As Customer, customerId As Integer, targetType As CustomerType) As Customer
        ' Reads the master record for customerId on every call.
        Dim cust As Customer = Customer.Create(customerId)
        ' On this path only telephone, person and note come from the slip. Every other field
        ' is the master's.
        If cust.BusinessEqual(target) Then
            ' On this path the slip's telephone, person and note overwrite the master's on the
            ' object that is returned.
            cust.Telephone = target.Telephone
            cust.Person = target.Person
            cust.Note = target.Note
            ' The party type passed in is stamped on whichever object is returned.
            cust.CustomerType = targetType
            Return cust
        End If

        ' result is the same instance as target, so blanking Code below also changes the
        ' caller's object. The callers always pass a freshly built Customer.
        Dim result As Customer = target

        ' A code mismatch skips the dialog and keeps the slip data with its own code.
        If target.Code = cust.Code Then

            Dim message As String = ""
            ' EnumUtilities.GetDescription supplies the party label for targetType at the start of
            ' the message.
            message &= String.Format("{0}の顧客情報が変更されており、伝票履歴に保存された内容と異なっています。", EnumUtilities.GetDescription(targetType))
            message &= vbCrLf
            message &= vbCrLf
            ' The slip number comes from this row's 伝票番号.
            message &= String.Format("[伝票に保存された顧客情報]  伝票番号：{0}", 伝票番号)
            message &= vbCrLf
            message &= String.Format("顧客コード：{0}", target.Code)
            message &= vbCrLf
            message &= String.Format("{0} {1} {2}", target.Name, target.Branch, target.Post)
            message &= vbCrLf
            ' GetFullAddress builds the slip copy's address for display.
            message &= target.GetFullAddress
            message &= vbCrLf
            message &= vbCrLf
            message &= "[現在の顧客情報]"
            message &= vbCrLf
            ' The codes are equal on this path, so both sections show the same code and differ
            ' only in name, branch, post or address.
            message &= String.Format("顧客コード：{0}", cust.Code)
            message &= vbCrLf
            message &= String.Format("{0} {1} {2}", cust.Name, cust.Branch, cust.Post)
            message &= vbCrLf
            message &= cust.GetFullAddress
            message &= vbCrLf
            message &= vbCrLf
            ' The question asks whether to replace the slip copy with the current master record.
            message &= "現在の内容に置き換えますか？ "
            message &= vbCrLf
            ' The note tells the user what answering No leads to.
            message &= "(いいえの場合、履歴の内容で上書きします。同一内容の顧客がマスタにない場合、新規顧客扱いになります)"

            ' 4 = MB_YESNO, 7 = IDNO
            Dim response = Belmeren.Tools.Win32.NativeMethods.SHMessageBoxCheck(IntPtr.Zero,
                                                         message,
                                                         "伝票履歴",
                                                         4,
                                                         0,
                                                         "Belmeren.dss.Business.OrderRow.GetHistroryCustomer")
            ' Any answer other than No keeps the master data with the slip's telephone, person
            ' and note. That includes the 0 that SHMessageBoxCheck returns once the user has
            ' ticked its "don't show again" box under the key in the last argument.
            If response <> 7 Then
                ' The Yes and suppressed paths keep the same three slip fields that the equal path
                ' keeps.
                cust.Telephone = target.Telephone
                cust.Person = target.Person
                cust.Note = target.Note
                cust.CustomerType = targetType
                ' The master record is returned, so the caller's OrderNo goes onto it.
                Return cust
            End If
            ' Answering No keeps the slip data but blanks the code. The party then no longer
            ' points at the master entry, and the message text tells the user it becomes a new
            ' customer when no identical master exists.
            result.Code = ""
        End If

        ' Reached after a No answer or a code mismatch. The slip copy is returned with its type
        ' set.
        result.CustomerType = targetType
        Return result
    End Function

    ''' <summary>
    ''' 伝票処理用オブジェクトを取得
    ''' </summary>
    Public Function GetOrder() As Order
        ' For a deleted slip this returns early with only ID, code, type, driver notice, the
        ' two flags and "削除済" as the status. Every other Order member stays at its default.
        Dim result As New Order() With {
             .OrderId = 伝票ID,
             .Code = 伝票番号,
             .SlipType = 伝票種別ID,
             .DriverNoticeFlag = ドライバー通知フラグ,
             .IsCanceled = キャンセルフラグ,
             .IsDeleted = 削除フラグ
             }

        ' Checked before any other field is copied, so a deleted slip never loads drivers or the
        ' custom option.
        If result.IsDeleted Then
            ' Uses the same fixed text that SetDeleteFlag writes into 配送状態.
            result.StatusName = "削除済"
            Return result
        End If

        ' From here on, a slip that is not deleted copies its current UI values, including edited
        ' notes and the base date.
        result.PatternId = 配送種別ID
        result.Status = 配送状態ID
        result.StatusName = 配送状態
        ' The note is the UI value, so an unsaved edit is included.
        result.OrderNote = 伝票備考
        ' The billing note is also the UI value.
        result.AccountNote = 請求備考
        result.RegisterName = 登録者名
        result.UpdaterName = 更新者名
        result.RegistDate = 登録日時
        result.UpdateDate = 更新日時
        ' The billing base date is the UI value, not Origin請求基準日.
        result.AccountDate = 請求基準日
        ' 営業所ID_1 and 営業所ID_2 share one field, so either one gives the current UI branch.
        result.BranchId = 営業所ID_1

        ' The party IDs are copied as stored, with no master reconciliation and no dialog.
        result.ClientId = 依頼主ID
        result.ClientPerson = 依頼主担当者名
        result.ReceiptId = 荷受先ID
        result.DeliverId = 荷届先ID
        result.AccountId = 請求先ID
        result.AccountPerson = 請求先担当者名

        ' The payment and account types are copied as plain IDs.
        result.PaymentWay = 支払方法ID
        result.AccountType = 請求先顧客区分ID
        result.RegularId = 定期便ID
        result.RouteConfig = ルート検索設定

        ' Only Tag1 is copied. Tag2 to Tag4 do not reach the Order.
        result.Tag1 = Me.Tag1

        ' The getters turn Nothing into "", so the Order never receives Nothing for either vehicle
        ' number.
        result.CarNumber = 車両番号
        result.CarNumber2 = 荷台番号

        ' Drivers come from OrderDrivers.Create for the slip ID, not from this row's 配送者
        ' properties.
        result.Drivers = OrderDrivers.Create(result.OrderId)

        ' AgreedValue is set only while 配送状態ID is below 20 and driver 01's payment is
        ' non-zero. Otherwise it keeps the Order's own default.
        If 配送状態ID < 20 AndAlso 配送者01下払額 <> 0 Then
            ' Example: with 配送状態ID 10 and a payment of 15000, AgreedValue becomes 15000. With
            ' 配送状態ID 20 it is left unset.
            result.AgreedValue = 配送者01下払額
        End If

        'カスタムデータ・ロード
        result.CustomOption = CustomOption.Create(result.OrderId)

        ' The Order is new on each call. Changes made to it do not flow back into this row.
        Return result
    End Function

    ''' <summary>
    ''' _account is built once per row from 請求先ID at first use. Later changes to 請求先ID do not
    ''' rebuild it.
    ''' </summary>
    Private Sub SetAccount(db As MySqlFacade)
        ' Later calls, including every recalculation, return here.
        If _account IsNot Nothing Then Return
        ' The Account is built with the caller's open facade, inside that caller's Using block.
        _account = New Account(請求先ID, db)
    End Sub

    ''' <summary>
    ''' Chargeのラッパープロパティをセット
    ''' </summary>
    Private Sub SetCharge(db As MySqlFacade)
        ' _charge is built once, at the first ChargeTable read or charge edit, and reused
        ' afterwards. Successive edits accumulate on the same object, and later changes to
        ' 配送種別ID, 請求基準日 or 登録日時 are not picked up.
        If _charge IsNot Nothing Then Return
        ' OrderId is taken from 伝票ID at this moment.
        _charge = New Charge() With {.OrderId = 伝票ID}
        ' The rate manager is chosen from 配送種別ID and loaded through the caller's connection.
        _charge.SetRateManager(Me.配送種別ID, db)
        ' The tax rate depends on 請求基準日 and 登録日時, so both must be loaded before the first
        ' charge edit or ChargeTable read.
        _charge.SetTaxRate(Me.請求基準日, Me.登録日時)
        ' SetData is called last, after the rate manager and tax rate are in place.
        _charge.SetData(db)
    End Sub

    ''' <summary>
    ''' 削除フラグを立てる
    ''' </summary>
    Public Sub SetDeleteFlag()
        ' In memory only, with no database write. 配送状態ID is left as it is; only the status
        ' name changes, to the same "削除済" text that GetOrder uses.
        Me.削除フラグ = True
        ' The status text changes through its setter and is raised. Nothing is saved to the
        ' database.
        Me.配送状態 = "削除済"
    End Sub

    ''' <summary>
    ''' 配送先完了にする
    ''' </summary>
    Public Sub SetFinishedStatus()
        ' In memory only, with no database write.
        Me.配送状態ID = SlipStatus.Finished
        ' The status text is looked up from OrderStatuses, so it stays in step with the status ID
        ' set just above.
        Me.配送状態 = OrderStatuses.Name(SlipStatus.Finished)
    End Sub

    ''' <summary>
    ''' 確定にする
    ''' </summary>
    Public Sub SetFixedStatus()
        ' In memory only, with no database write.
        Me.配送状態ID = SlipStatus.Fixed
        ' Same in-memory pattern as SetFinishedStatus, using the Fixed status.
        Me.配送状態 = OrderStatuses.Name(SlipStatus.Fixed)
    End Sub

    ''' <summary>
    ''' Makes the current editable charges the new saved baseline, which clears every charge
    ''' IsModified flag along with IsChecked and IsModified. Notes, tags, branch and vehicle
    ''' numbers keep their own baselines.
    ''' </summary>
    Public Sub SetOriginCharge()
        ' Both row-level flags are cleared first, through their setters, so each is raised only if
        ' it was True.
        Me.IsChecked = False
        Me.IsModified = False
        ' Base, regular-run, discount and the two toll charges take their editable copy
        ' through the DB-value setter, which writes both fields. The remaining charges go
        ' through their Origin setter.
        Me.基本料金 = 基本料金_変更可
        ' The DB-value setter writes both copies and clears the flag. Example: an edited 22000
        ' becomes the saved and editable value, and IsModified常駐便一便金額 becomes False.
        Me.常駐便一便金額 = 常駐便一便金額_変更可
        ' Reads the current value and makes it the saved one. The current value does not change.
        Me.Origin割増料金 = Me.割増料金
        ' Same pattern as the extra charge.
        Me.Origin規格外料金 = Me.規格外料金

        ' The current discount edit becomes the saved discount.
        Me.顧客値引 = 顧客値引_変更可

        ' The subtotal from the last recalculation becomes the saved subtotal.
        Me.Origin売上小計 = Me.売上小計
        ' Origin消費税 also resets 消費税_変更可, so the saved, current and editable tax all end up
        ' equal.
        Me.Origin消費税 = Me.消費税

        ' Both toll charges take their editable copies as the new saved values.
        Me.高速料金_売上 = Me.高速料金_売上_変更可
        Me.高速料金_立替 = Me.高速料金_立替_変更可

        ' The advance subtotal from the last toll recalculation becomes its baseline.
        Me.Origin立替小計 = 立替小計
        ' The total is rebased last, after every other charge.
        Me.Origin合計 = Me.合計
    End Sub

#End Region

End Class
