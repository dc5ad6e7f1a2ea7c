''' <summary>
''' Keeps payment settings as bindable properties. The payment method is held as five Boolean flags
''' that stay mutually exclusive: turning any one on turns the other four off. PaymentWay converts
''' between those flags and a single dss.Business.PaymentWay value, reading through GetPaymentWay
''' and writing through SetPaymentWay. SetAccont loads an account, copies its method, cut-off,
''' payment, site, ratio and price into the properties, and then calls SetMonthlyEnabled, which
''' reads PaymentWay to decide which monthly options are enabled. Clear restores the defaults, and
''' the constructor runs it first.
''' </summary>
Public NotInheritable Class PaymentViewModel
    Inherits Livet.ViewModel

#Region "Constructor"
    Public Sub New()

        ' At construction _Account is still Nothing, so Clear only applies the default values and
        ' leaves cash selected.
        Me.Clear()

    End Sub
#End Region

#Region "Dispose"
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        ' The base class is disposed first. After that the account reference is dropped without
        ' calling Clear or any other member on it.
        MyBase.Dispose(disposing)

        If Me._Account IsNot Nothing Then
            Me._Account = Nothing
        End If

    End Sub
#End Region

#Region "Properties"

#Region "Entity"
    Public Property Account As dss.Business.Account
        Get
            Return Me._Account
        End Get
        Set(ByVal value As dss.Business.Account)
            Me._Account = value
            ' Unlike the other setters, this one raises a notification even when the same instance
            ' is assigned again.
            Me.RaisePropertyChanged("Account")
        End Set
    End Property
    Private _Account As dss.Business.Account
#End Region

#Region "Payment"
    Public Property CutOff As Integer
        Get
            Return Me._CutOff
        End Get
        Set(ByVal value As Integer)
            ' The remaining value setters raise a change only when the value actually differs, so
            ' assigning a value again is silent.
            If Me._CutOff <> value Then
                Me._CutOff = value
                Me.RaisePropertyChanged("CutOff")
            End If
        End Set
    End Property
    Private _CutOff As Integer

    Public Property IsAccept As Boolean
        Get
            Return Me._IsAccept
        End Get
        Set(ByVal value As Boolean)
            If Me._IsAccept <> value Then
                Me._IsAccept = value
                Me.RaisePropertyChanged("IsAccept")
            End If
        End Set
    End Property
    Private _IsAccept As Boolean

    Public Property IsCash As Boolean
        Get
            Return Me._IsCash
        End Get
        Set(ByVal value As Boolean)
            If Me._IsCash <> value Then
                Me._IsCash = value
                Me.RaisePropertyChanged("IsCash")

                ' Only a change to True cascades. The other flags are set to False, and a False
                ' assignment never cascades back, so the chain ends after one level. IsCash is
                ' raised before the others are cleared, so a handler of that first notification
                ' can still see two flags True.
                If Me._IsCash Then
                    Me.IsCredit = False
                    Me.IsDeferredCharge = False
                    Me.IsMonthlyCharge = False
                    Me.IsMonthlyCollect = False
                End If
            End If
        End Set
    End Property
    Private _IsCash As Boolean

    Public Property IsCredit As Boolean
        Get
            Return Me._IsCredit
        End Get
        Set(ByVal value As Boolean)
            If Me._IsCredit <> value Then
                Me._IsCredit = value
                Me.RaisePropertyChanged("IsCredit")

                ' Same exclusion rule as IsCash. For example, setting IsCredit while IsCash is
                ' True raises IsCredit, then IsCash becomes False and raises its own change.
                If Me._IsCredit Then
                    Me.IsCash = False
                    Me.IsDeferredCharge = False
                    Me.IsMonthlyCharge = False
                    Me.IsMonthlyCollect = False
                End If
            End If
        End Set
    End Property
    Private _IsCredit As Boolean

    Public Property IsDeferredCharge As Boolean
        Get
            Return Me._IsDeferredCharge
        End Get
        Set(ByVal value As Boolean)
            If Me._IsDeferredCharge <> value Then
                Me._IsDeferredCharge = value
                Me.RaisePropertyChanged("IsDeferredCharge")

                ' Turning this flag off leaves all five flags False. GetPaymentWay then reports
                ' Cash.
                If Me._IsDeferredCharge Then
                    Me.IsCash = False
                    Me.IsCredit = False
                    Me.IsMonthlyCharge = False
                    Me.IsMonthlyCollect = False
                End If
            End If
        End Set
    End Property
    Private _IsDeferredCharge As Boolean

    Public Property IsEdit As Boolean
        Get
            Return Me._IsEdit
        End Get
        Private Set(ByVal value As Boolean)
            ' The setter is private, so IsEdit changes only through IsReadOnly.
            If Me._IsEdit <> value Then
                Me._IsEdit = value
                Me.RaisePropertyChanged("IsEdit")
            End If
        End Set
    End Property
    Private _IsEdit As Boolean

    Public Property IsMonthlyCharge As Boolean
        Get
            Return Me._IsMonthlyCharge
        End Get
        Set(ByVal value As Boolean)
            If Me._IsMonthlyCharge <> value Then
                Me._IsMonthlyCharge = value
                Me.RaisePropertyChanged("IsMonthlyCharge")

                ' The selectable state of this option is tracked separately, in
                ' IsMonthlyChargeEnabled, which SetMonthlyEnabled maintains.
                If Me._IsMonthlyCharge Then
                    Me.IsCash = False
                    Me.IsCredit = False
                    Me.IsDeferredCharge = False
                    Me.IsMonthlyCollect = False
                End If
            End If
        End Set
    End Property
    Private _IsMonthlyCharge As Boolean

    Public Property IsMonthlyChargeEnabled As Boolean
        Get
            Return Me._IsMonthlyChargeEnabled
        End Get
        Set(ByVal value As Boolean)
            If Me._IsMonthlyChargeEnabled <> value Then
                Me._IsMonthlyChargeEnabled = value
                Me.RaisePropertyChanged("IsMonthlyChargeEnabled")
            End If
        End Set
    End Property
    Private _IsMonthlyChargeEnabled As Boolean

    Public Property IsMonthlyCollect As Boolean
        Get
            Return Me._IsMonthlyCollect
        End Get
        Set(ByVal value As Boolean)
            If Me._IsMonthlyCollect <> value Then
                Me._IsMonthlyCollect = value
                Me.RaisePropertyChanged("IsMonthlyCollect")

                If Me._IsMonthlyCollect Then
                    Me.IsCash = False
                    Me.IsCredit = False
                    Me.IsDeferredCharge = False
                    Me.IsMonthlyCharge = False
                End If
            End If
        End Set
    End Property
    Private _IsMonthlyCollect As Boolean

    Public Property IsMonthlyCollectEnabled As Boolean
        Get
            Return Me._IsMonthlyCollectEnabled
        End Get
        Set(ByVal value As Boolean)
            If Me._IsMonthlyCollectEnabled <> value Then
                Me._IsMonthlyCollectEnabled = value
                Me.RaisePropertyChanged("IsMonthlyCollectEnabled")
            End If
        End Set
    End Property
    Private _IsMonthlyCollectEnabled As Boolean

    Public Property IsReadOnly As Boolean
        Get
            Return Me._IsReadOnly
        End Get
        Set(ByVal value As Boolean)
            If Me._IsReadOnly <> value Then
                Me._IsReadOnly = value
                Me.RaisePropertyChanged("IsReadOnly")

                ' IsEdit is updated only when IsReadOnly actually changes. Before the first change
                ' both are False, and afterwards they are always opposites.
                Me.IsEdit = Not Me._IsReadOnly
            End If
        End Set
    End Property
    Private _IsReadOnly As Boolean

    Public Property Payment As Integer
        Get
            Return Me._Payment
        End Get
        Set(ByVal value As Integer)
            If Me._Payment <> value Then
                Me._Payment = value
                Me.RaisePropertyChanged("Payment")
            End If
        End Set
    End Property
    Private _Payment As Integer

    Public Property PaymentWay As dss.Business.PaymentWay
        Get
            ' The value is derived from the flags each time it is read. Flag setters do not raise
            ' "PaymentWay", so bindings to it are notified only through this property's own
            ' setter.
            Return Me.GetPaymentWay()
        End Get
        Set(ByVal value As dss.Business.PaymentWay)
            ' SetPaymentWay runs on every assignment, so the flags follow the value even after
            ' they were changed elsewhere. A change is raised when the getter's result differs.
            Dim previous As dss.Business.PaymentWay = Me.GetPaymentWay()
            Me._PaymentWay = value
            Me.SetPaymentWay(value)

            If previous <> Me.GetPaymentWay() Then
                Me.RaisePropertyChanged("PaymentWay")
            End If
        End Set
    End Property
    Private _PaymentWay As dss.Business.PaymentWay

    Public Property Price As Decimal
        Get
            Return Me._Price
        End Get
        Set(ByVal value As Decimal)
            If Me._Price <> value Then
                Me._Price = value
                Me.RaisePropertyChanged("Price")
            End If
        End Set
    End Property
    Private _Price As Decimal

    Public Property Ratio As Decimal
        Get
            Return Me._Ratio
        End Get
        Set(ByVal value As Decimal)
            If Me._Ratio <> value Then
                Me._Ratio = value
                Me.RaisePropertyChanged("Ratio")
            End If
        End Set
    End Property
    Private _Ratio As Decimal

    Public Property Site As Integer
        Get
            Return Me._Site
        End Get
        Set(ByVal value As Integer)
            If Me._Site <> value Then
                Me._Site = value
                Me.RaisePropertyChanged("Site")
            End If
        End Set
    End Property
    Private _Site As Integer

#End Region

#End Region

#Region "Method"
    Public Sub Clear()

        If Me._Account IsNot Nothing Then
            Me._Account.Clear()
        End If

        ' If IsCash was already True, its setter does nothing, so the other flags are not touched.
        Me.IsCash = True
        Me.IsMonthlyChargeEnabled = False
        Me.IsMonthlyCollectEnabled = False
        ' Defaults after a clear: cut-off 30, payment 30, site 1, ratio 0 and price 0.
        Me.CutOff = 30
        Me.Payment = 30
        Me.Site = 1
        Me.Ratio = 0
        Me.Price = 0D

    End Sub

    Private Function GetPaymentWay() As dss.Business.PaymentWay

        Dim paymentWay As dss.Business.PaymentWay

        ' Flags are tested in a fixed order, so if more than one were True, the first match in
        ' this order wins.
        If Me.IsCash Then
            paymentWay = dss.Business.PaymentWay.Cash
        ElseIf Me.IsMonthlyCharge Then
            paymentWay = dss.Business.PaymentWay.MonthlyCharge
        ElseIf Me.IsMonthlyCollect Then
            paymentWay = dss.Business.PaymentWay.MonthlyCollect
        ElseIf Me.IsCredit Then
            paymentWay = dss.Business.PaymentWay.Credit
        ElseIf Me.IsDeferredCharge Then
            paymentWay = dss.Business.PaymentWay.DeferredCharge
        Else
            ' When every flag is False, the method reports Cash instead of None, so this getter
            ' never yields None.
            paymentWay = dss.Business.PaymentWay.Cash
        End If

        Return paymentWay

    End Function
    Public Sub SetAccont(ByVal accountId As Integer, ByVal patternId As Integer)

        ' A new Account is created for every call. The previous instance is replaced rather than
        ' reused.
        Me.Account = New dss.Business.Account(accountId)

        ' The discount pattern is applied before any value is copied, so whatever SetDiscount
        ' changes on the account is what the properties receive.
        Me.Account.SetDiscount(patternId)

        ' Assigning PaymentWay goes through SetPaymentWay. For example, MonthlyCharge sets
        ' IsMonthlyCharge True and clears the other four flags.
        Me.PaymentWay = Me.Account.PaymentWay
        Me.CutOff = Me.Account.CutOff
        Me.Payment = Me.Account.Payment
        Me.Site = Me.Account.Site
        Me.Ratio = Me.Account.Ratio
        Me.Price = Me.Account.Price

        ' This must run after PaymentWay is assigned, because it reads the method that was just
        ' set.
        Me.SetMonthlyEnabled()

    End Sub
    Public Sub SetMonthlyEnabled()

        If Me.PaymentWay = dss.Business.PaymentWay.None Then

            Me.IsMonthlyChargeEnabled = False
            Me.IsMonthlyCollectEnabled = False

        Else

            ' Each option is enabled only when it is the current method. For example,
            ' MonthlyCollect enables the collect option and disables the charge option, while Cash
            ' or Credit disables both.
            Me.IsMonthlyChargeEnabled = Me.PaymentWay = dss.Business.PaymentWay.MonthlyCharge
            Me.IsMonthlyCollectEnabled = Me.PaymentWay = dss.Business.PaymentWay.MonthlyCollect

        End If

    End Sub
    Private Sub SetPaymentWay(ByVal peymentType As dss.Business.PaymentWay)

        ' Each case sets one flag to True, and that flag's setter clears the rest.
        Select Case peymentType

            Case dss.Business.PaymentWay.Cash
                Me.IsCash = True

            Case dss.Business.PaymentWay.MonthlyCollect
                Me.IsMonthlyCollect = True
            Case dss.Business.PaymentWay.MonthlyCharge
                Me.IsMonthlyCharge = True
            Case dss.Business.PaymentWay.Credit
                Me.IsCredit = True

            Case dss.Business.PaymentWay.DeferredCharge
                Me.IsDeferredCharge = True

            ' None and any other value fall back to cash, matching the fallback in GetPaymentWay.
            Case Else
                Me.IsCash = True

        End Select

    End Sub
#End Region

End Class
