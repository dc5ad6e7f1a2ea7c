' Holds one customer's billing details and a ready-made mailing address block. Setting AccountCode
' is the only way to load it. It clears every field, stores the code, reads the customer row
' through BillSelector.GetCustomer on a fresh connection and, when a row comes back, builds
' AccountAddress from the postal code, address lines and name parts. If no row is found, every
' field stays cleared except the code itself.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities

Public NotInheritable Class BillCustomer
  Private _tel As String = ""
  Private _fax As String = ""

  Public Sub New()
  End Sub

  Private _account_address As String = ""
  Public ReadOnly Property AccountAddress() As String
    <DebuggerHidden()>
    Get
      Return _account_address
    End Get
  End Property

  Private _account_code As String = ""
  Public Property AccountCode() As String
    <DebuggerHidden()>
    Get
      Return _account_code
    End Get
    Set(ByVal value As String)
      ' Clear must run before the code is stored, because Clear also blanks _account_code.
      Call Clear()

      _account_code = value
      Call SetAccountInfo()
    End Set
  End Property

  Private _account_id As Integer
  Public ReadOnly Property AccountId() As Integer
    <DebuggerHidden()>
    Get
      Return _account_id
    End Get
  End Property

  ''' <summary>
  ''' Returns an empty string when there is no telephone number, even if a fax number exists. With
  ''' both, the result is "TEL a  FAX b"; with only a telephone, the two trailing spaces remain.
  ''' </summary>
  Public ReadOnly Property AccountTelephone() As String
    <DebuggerHidden()>
    Get
      Dim _result As String = ""

      If String.IsNullOrEmpty(_tel) = False Then
        _result = "TEL " & _tel & "  "

        If String.IsNullOrEmpty(_fax) = False Then
          _result &= "FAX " & _fax
        End If
      End If

      Return _result
    End Get
  End Property

  Private _address2 As String = ""
  Public ReadOnly Property Address2() As String
    <DebuggerHidden()>
    Get
      Return _address2
    End Get
  End Property

  Private _address3 As String = ""
  Public ReadOnly Property Address3() As String
    <DebuggerHidden()>
    Get
      Return _address3
    End Get
  End Property

  Private _branch As String = ""
  Public ReadOnly Property Branch() As String
    <DebuggerHidden()>
    Get
      Return _branch
    End Get
  End Property

  Private _closing_day As Byte
  Public ReadOnly Property ClosingDay() As Byte
    <DebuggerHidden()>
    Get
      Return _closing_day
    End Get
  End Property

  Private _kana As String = ""
  Public ReadOnly Property Kana() As String
    <DebuggerHidden()>
    Get
      Return _kana
    End Get
  End Property

  Private _method_of_payment_id As Byte
  Public ReadOnly Property MethodOfPaymentId() As Byte
    <DebuggerHidden()>
    Get
      Return _method_of_payment_id
    End Get
  End Property

  Private _method_of_payment As String = ""
  Public ReadOnly Property MethodOfPayment() As String
    <DebuggerHidden()>
    Get
      Return _method_of_payment
    End Get
  End Property

  Private _name As String = ""
  Public ReadOnly Property Name() As String
    <DebuggerHidden()>
    Get
      Return _name
    End Get
  End Property

  Private _payment_day As Byte
  Public ReadOnly Property PaymentDay() As Byte
    <DebuggerHidden()>
    Get
      Return _payment_day
    End Get
  End Property

  Private _payment_site As Byte
  Public ReadOnly Property PaymentSite() As Byte
    <DebuggerHidden()>
    Get
      Return _payment_site
    End Get
  End Property

  Private _person As String = ""
  Public ReadOnly Property Person() As String
    <DebuggerHidden()>
    Get
      Return _person
    End Get
  End Property

  Private _post As String = ""
  Public ReadOnly Property Post() As String
    <DebuggerHidden()>
    Get
      Return _post
    End Get
  End Property

  Private _prefecture As String = ""
  Public ReadOnly Property Prefecture() As String
    <DebuggerHidden()>
    Get
      Return _prefecture
    End Get
  End Property

  Private _transfer_id As Byte
  Public ReadOnly Property TransferId() As Byte
    <DebuggerHidden()>
    Get
      Return _transfer_id
    End Get
  End Property

  Private _transfer_name As String = ""
  Public ReadOnly Property TransferName() As String
    <DebuggerHidden()>
    Get
      Return _transfer_name
    End Get
  End Property

  Private _zipcode As String = ""
  Public ReadOnly Property ZipCode() As String
    <DebuggerHidden()>
    Get
      Return _zipcode
    End Get
  End Property

  ''' <summary>
  ''' Resets every field to the value it has on a new instance, so nothing from a previous customer
  ''' survives a failed lookup.
  ''' </summary>
  Private Sub Clear()
    _account_id = 0

    _name = ""
    _kana = ""
    _branch = ""
    _post = ""
    _person = ""
    _zipcode = ""
    _tel = ""
    _fax = ""

    _prefecture = ""
    _address2 = ""
    _address3 = ""

    _method_of_payment_id = 0
    _method_of_payment = ""
    _closing_day = 0
    _payment_day = 0
    _payment_site = 0
    _transfer_id = 0
    _transfer_name = ""

    _account_code = ""
    _account_address = ""
  End Sub

  Private Function GetAccountInfo() As Boolean
    Dim _result As Boolean = False
    Dim _table As DataTable = Nothing

    ' The connection is opened only for this read and closed before the row is copied.
    Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
      _table = db.GetDataTable(BillSelector.GetCustomer(_account_code))
    End Using

    ' When _table is Nothing, ?. makes the comparison Nothing, which If treats as False, so a
    ' missing table is handled like an empty one.
    If _table?.Rows.Count > 0 Then
      Dim row As DataRow = _table?.Rows(0)
      _account_id = row.ToInt32("id")
      _name = row("kokyaku_mei").ToString()
      _kana = row("kokyaku_mei_kana").ToString()
      _branch = row("shiten_mei").ToString()
      _post = row("busho_mei").ToString()
      _person = row("tantousha_mei").ToString()
      _zipcode = row("yuubin_bangou").ToString()
      _prefecture = row("prefecture_name").ToString()
      _address2 = row("address2").ToString()
      _address3 = row("address3").ToString()
      _tel = row("tel").ToString()
      _fax = row("fax").ToString()
      ' The Byte fields take their column values by implicit conversion rather than ToString, so
      ' they rely on late conversion and on values within 0 to 255.
      _method_of_payment_id = row("method_of_payment_id")
      _method_of_payment = row("method_of_payment").ToString()
      _closing_day = row("closing_day")
      _payment_day = row("payment_day")
      _payment_site = row("payment_site")
      _transfer_id = row("furikomi_id")
      _transfer_name = row("furikomi_name").ToString()

      _result = True
    End If

    If _table IsNot Nothing Then
      _table.Reset()
    End If

    Return _result
  End Function

  Private Sub SetAccountInfo()
    If GetAccountInfo() Then
      Dim address As New Text.StringBuilder

      ' IsNumeric is checked before CInt so the conversion cannot fail. The nonzero CInt result
      ' acts as True, so "1234567" becomes "〒123-4567" while "0000000" or a six-digit code gives a
      ' blank first line instead.
      If IsNumeric(_zipcode) AndAlso _zipcode.Length = 7 AndAlso CInt(_zipcode) Then
        address.AppendLine("〒" & Left(_zipcode, 3) & "-" & _zipcode.Substring(3, 4))
      Else
        address.AppendLine()
      End If

      ' Prefecture and the second address part share one line; the line is skipped only when both
      ' are empty.
      If String.IsNullOrEmpty(_prefecture) = False OrElse String.IsNullOrEmpty(_address2) = False Then
        address.AppendLine(_prefecture & _address2)
      End If

      If String.IsNullOrEmpty(_address3) = False Then
        address.AppendLine(_address3)
      End If

      ' The honorific 御中 goes on the last line of the organisation. The name takes it only when no
      ' branch, post or person follows.
      If String.IsNullOrEmpty(_name) = False Then
        If String.IsNullOrEmpty(_branch) = False OrElse String.IsNullOrEmpty(_post) = False OrElse String.IsNullOrEmpty(_person) = False Then
          address.AppendLine(_name)
        Else
          address.AppendLine(_name & " 御中")
        End If
      End If

      ' With a post present, the branch shares the post's line, so branch "B" and post "P" print
      ' "B P". With only a person it gets its own line, and when alone it takes 御中.
      If String.IsNullOrEmpty(_branch) = False Then
        If String.IsNullOrEmpty(_post) = False OrElse String.IsNullOrEmpty(_person) = False Then
          If String.IsNullOrEmpty(_post) Then
            address.AppendLine(_branch)
          Else
            address.Append(_branch & " ")
          End If
        Else
          address.AppendLine(_branch & " 御中")
        End If
      End If

      ' The post takes 御中 only when no person line follows it.
      If String.IsNullOrEmpty(_post) = False Then
        If String.IsNullOrEmpty(_person) Then
          address.AppendLine(_post & " 御中")
        Else
          address.AppendLine(_post)
        End If
      End If

      If String.IsNullOrEmpty(_person) = False Then
        address.AppendLine(_person & " 様")
      End If

      ' AccountAddress is set only when the lookup succeeded; otherwise it keeps the empty value
      ' from Clear.
      _account_address = address.ToString()
    End If
  End Sub
End Class
