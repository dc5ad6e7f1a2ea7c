' Checks a Customer's required fields before saving and reports the first missing one. Validate
' runs the name check, then kana, then address and telephone when the customer-info setting is on,
' and stops at the first failure. A failure leaves a message in ErrorMessage and sets the matching
' Empty flag. EditType and the customer's type decide which checks apply. The two required-field
' settings are read once, when the validator is created.
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

''' <summary>
''' 顧客バリデータークラスです
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class CustomerValidator

    ''' <summary>
    ''' The customer being checked; its type and order number also shape the error message.
    ''' </summary>
    Private ReadOnly _customer As Customer
    ''' <summary>
    ''' Both flags are taken from SystemInfo in the constructor, so later changes to those settings
    ''' do not affect this instance.
    ''' </summary>
    Private ReadOnly _requiredCustomerKana As Boolean
    Private ReadOnly _requiredCustomerName As Boolean

    ''' <summary>
    ''' CBool throws if a stored setting value cannot convert to Boolean.
    ''' </summary>
    Public Sub New(customer As Customer)
        _customer = customer

        '顧客名カナ必須フラグ
        _requiredCustomerKana = CBool(SystemInfo.Value("RequiredCustomerKana"))
        '顧客名入力必須フラグ
        _requiredCustomerName = CBool(SystemInfo.Value("RequiredCustomerName"))
    End Sub

    ''' <summary>
    ''' 編集種別
    ''' </summary>
    ''' <remarks></remarks>
    Public Property EditType As EditType = EditType.Add

    ''' <summary>
    ''' 住所入力なし
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EmptyAddress As Boolean

    ''' <summary>
    ''' 名前の入力なし
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EmptyName As Boolean

    ''' <summary>
    ''' 顧客カナ入力なし
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EmptyKana As Boolean

    ''' <summary>
    ''' 電話番号
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property EmptyTelephon As Boolean

    ''' <summary>
    ''' Holds the message from the last failed check; Validate clears it at the start of each run.
    ''' </summary>
    Private _ErrorMessage As String = ""
    ''' <summary>
    ''' For example, with OrderNo 2 the returned text starts with "2番目の".
    ''' </summary>
    Public ReadOnly Property ErrorMessage As String
        Get
            'レジ誘導の場合
            If _customer.CustomerType = CustomerType.StopAt AndAlso _ErrorMessage <> "" Then
                'n番目を付加する
                Dim message = String.Format("{0:d}番目の", _customer.OrderNo)

                ' For Alternative customers the order number, formatted with the "d" specifier, is
                ' put in front of the stored message on each read; a passing run gives "".
                Return message & _ErrorMessage
            End If

            Return _ErrorMessage
        End Get
    End Property

    ''' <summary>
    ''' 携帯情報更新許可
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsValidateUpdateCustomerInfo As Boolean
        Get
            ' Reads the current setting on every access rather than caching it.
            Return SystemInfo.IsValidateUpdateCustomerInfo
        End Get
    End Property

    ''' <summary>
    ''' エラーメッセージを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetErrorMessage(itemName As String)
        ' The message names the customer type by its enum description, followed by the missing
        ' item's name in brackets.
        _ErrorMessage = String.Format("{0}の必須項目「{1}」が入力されていません。", EnumUtilities.GetDescription(CType(_customer.CustomerType, [Enum])), itemName)
    End Sub

    ''' <summary>
    ''' 検証します
    ''' </summary>
    ''' <returns>False : エラー</returns>
    ''' <remarks></remarks>
    Public Function Validate() As Boolean
        ' Only the message is reset here; Empty flags set by an earlier failed run stay True.
        _ErrorMessage = ""

        ' When a SystemInfo instance exists and deliver-info checking is off, Receipt, Deliver and
        ' StopAt customers pass untouched. Account and Client customers are still checked.
        If SystemInfo.HasInstance AndAlso Not SystemInfo.IsValidateDeliverInfo Then
            If _customer.CustomerType = CustomerType.Receipt OrElse _
               _customer.CustomerType = CustomerType.Deliver OrElse _
               _customer.CustomerType = CustomerType.StopAt Then
                Return True '設定により検証をしない
            End If
        End If

        'Name在りや無し
        If ValidateName() = False Then Return False
        'カナの有り無し
        If ValidateKana() = False Then Return False

        '電話番号・住所
        If SystemInfo.IsValidateUpdateCustomerInfo Then
            ' Address is checked before telephone, so a customer missing both reports only the
            ' address.
            If ValidateAddress() = False Then Return False
            If ValidateTelephone() = False Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 住所チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateAddress() As Boolean
        ' New customers skip the address check; it applies only to other edit types.
        If _EditType = EditType.Add Then Return True
        If IsValidateUpdateCustomerInfo = False Then Return True
        ' VB's & treats Nothing as an empty string, so this fails only when Address and SubAddress
        ' are both empty or Nothing.
        If String.IsNullOrEmpty(_customer.Address & _customer.SubAddress) Then
            SetErrorMessage("住所")
            EmptyAddress = True
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' カナチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateKana() As Boolean
        '必須チェック
        If _requiredCustomerKana = False Then
            Return True
        End If

        ' Null or empty fails, but a kana made only of spaces passes.
        If String.IsNullOrEmpty(_customer.Kana) Then
            SetErrorMessage("顧客名カナ")

            EmptyKana = True
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' NAME必須チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateName() As Boolean
        ' Name is required when the setting demands it or when editing. For example, adding a
        ' customer with the setting off passes even with an empty name.
        If _requiredCustomerName OrElse _EditType = EditType.Modify Then
            If String.IsNullOrEmpty(_customer.Name) Then
                SetErrorMessage("顧客名")

                EmptyName = True
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' 電話番号
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateTelephone() As Boolean
        ' Skips the check entirely while the customer-info setting is off.
        If Not IsValidateUpdateCustomerInfo Then Return True

        '必須チェック
        If _EditType = EditType.Modify OrElse _
           _customer.CustomerType = CustomerType.Account OrElse _
           _customer.CustomerType = CustomerType.Client Then

            ' Required only when editing, or for Account and Client customers. A new Receipt or
            ' Deliver customer passes without a telephone.
            If String.IsNullOrEmpty(_customer.Telephone) Then
                SetErrorMessage("電話番号")

                EmptyTelephon = True
                Return False
            End If
        End If

        Return True
    End Function
End Class
