' Operator account data that WPF bindings can observe: each setter raises a change notification
' only when the value actually changes. The Use* booleans mirror flags in Authorities, and each of
' their setters turns its own flag on or off. Setting Authorities directly leaves the booleans
' untouched, so the two can disagree. Equals compares ids, authorities, name, user id and password
' as values.
Imports System
Imports Belmeren.dss.Forms2
Imports Livet

<Serializable()> _
Public Class [Operator]
	Inherits NotificationObject
	Implements System.IEquatable(Of [Operator])
#Region "ライセンス管理用属性群"

	''' <summary>
	''' A bit set of AuthorityType flags; the Use* setters change it one flag at a time.
	''' </summary>
	Public Property Authorities() As AuthorityType
		Get
			Return m_Authorities
		End Get
		Set
			' Assigning an unchanged combined value raises nothing. So a Use* setter whose flag
			' was already in that state raises only its own notification.
			If m_Authorities <> Value Then
				m_Authorities = Value
				RaisePropertyChanged( "Authorities" )
			End If
		End Set
	End Property
	Private m_Authorities As AuthorityType
	''' <summary>
	''' This id is separate from Authorities, and nothing here keeps the two in step.
	''' </summary>
	Public Property AuthorityId() As Integer
		Get
			Return m_AuthorityId
		End Get
		Set
			If m_AuthorityId <> Value Then
				m_AuthorityId = Value
				RaisePropertyChanged( "AuthorityId" )
			End If
		End Set
	End Property
	Private m_AuthorityId As Integer
	Public Property GroupId() As Integer
		Get
			Return m_GroupId
		End Get
		Set
			If m_GroupId <> Value Then
				m_GroupId = Value
				RaisePropertyChanged( "GroupId" )
			End If
		End Set
	End Property
	Private m_GroupId As Integer
	''' <summary>
	''' 削除したものも含めたID
	''' </summary>
	Public Property Id() As Integer
		Get
			Return m_Id
		End Get
		Set
			If m_Id <> Value Then
				m_Id = Value
				RaisePropertyChanged( "Id" )
			End If
		End Set
	End Property
	Private m_Id As Integer
	''' <summary>
	''' Not tied to any Authorities flag.
	''' </summary>
	Public Property IsAdmin() As Boolean
		Get
			Return m_IsAdmin
		End Get
		Set
			If m_IsAdmin <> Value Then
				m_IsAdmin = Value
				RaisePropertyChanged( "IsAdmin" )
			End If
		End Set
	End Property
	Private m_IsAdmin As Boolean
	Public Property UseBill() As Boolean
		Get
			Return m_UseBill
		End Get
		Set
			If m_UseBill <> Value Then
				m_UseBill = Value
				RaisePropertyChanged( "UseBill" )
				' With Authorities = Order, setting UseBill to True gives Order Or Bill, and
				' setting it back to False clears only Bill, leaving Order. UseBill is notified
				' before Authorities.
				If Value = True Then
					Me.Authorities = Me.Authorities Or AuthorityType.Bill
				Else
					Me.Authorities = Me.Authorities And (Not AuthorityType.Bill)
				End If
			End If
		End Set
	End Property
	Private m_UseBill As Boolean
	Public Property UseDelivery() As Boolean
		Get
			Return m_UseDelivery
		End Get
		Set
			If m_UseDelivery <> Value Then
				m_UseDelivery = Value
				RaisePropertyChanged( "UseDelivery" )
				' This follows the UseBill pattern for the Delivery flag; the remaining Use*
				' setters repeat it for their own flags.
				If Value = True Then
					Me.Authorities = Me.Authorities Or AuthorityType.Delivery
				Else
					Me.Authorities = Me.Authorities And (Not AuthorityType.Delivery)
				End If
			End If
		End Set
	End Property
	Private m_UseDelivery As Boolean
	Public Property UseDriverBill() As Boolean
		Get
			Return m_UseDriverBill
		End Get
		Set
			If m_UseDriverBill <> Value Then
				m_UseDriverBill = Value
				RaisePropertyChanged( "UseDriverBill" )
				If Value = True Then
					Me.Authorities = Me.Authorities Or AuthorityType.DriverBill
				Else
					Me.Authorities = Me.Authorities And (Not AuthorityType.DriverBill)
				End If
			End If
		End Set
	End Property
	Private m_UseDriverBill As Boolean
	Public Property UseMaintain() As Boolean
		Get
			Return m_UseMaintain
		End Get
		Set
			If m_UseMaintain <> Value Then
				m_UseMaintain = Value
				RaisePropertyChanged( "UseMaintain" )
				If Value = True Then
					Me.Authorities = Me.Authorities Or AuthorityType.Maintain
				Else
					Me.Authorities = Me.Authorities And (Not AuthorityType.Maintain)
				End If
			End If
		End Set
	End Property
	Private m_UseMaintain As Boolean
	Public Property UseMaster() As Boolean
		Get
			Return m_UseMaster
		End Get
		Set
			If m_UseMaster <> Value Then
				m_UseMaster = Value
				RaisePropertyChanged( "UseMaster" )
				If Value = True Then
					Me.Authorities = Me.Authorities Or AuthorityType.Master
				Else
					Me.Authorities = Me.Authorities And (Not AuthorityType.Master)
				End If
			End If
		End Set
	End Property
	Private m_UseMaster As Boolean
	Public Property UseOrder() As Boolean
		Get
			Return m_UseOrder
		End Get
		Set
			If m_UseOrder <> Value Then
				m_UseOrder = Value
				RaisePropertyChanged( "UseOrder" )
				If Value = True Then
					Me.Authorities = Me.Authorities Or AuthorityType.Order
				Else
					Me.Authorities = Me.Authorities And (Not AuthorityType.Order)
				End If
			End If
		End Set
	End Property
	Private m_UseOrder As Boolean
	Public Property UseSales() As Boolean
		Get
			Return m_UseSales
		End Get
		Set
			If m_UseSales <> Value Then
				m_UseSales = Value
				RaisePropertyChanged( "UseSales" )
				If Value = True Then
					Me.Authorities = Me.Authorities Or AuthorityType.Sales
				Else
					Me.Authorities = Me.Authorities And (Not AuthorityType.Sales)
				End If
			End If
		End Set
	End Property
	Private m_UseSales As Boolean
#End Region
#Region "通常の属性群"

	''' <summary>
	''' オペレータ名
	''' </summary>
	Public Property [Name]() As String
		Get
			Return m_Name
		End Get
		Set
			' String.Equals counts Nothing and an empty name as different, so switching between
			' them still raises Name.
			If Not [String].Equals(m_Name, value) Then
				m_Name = Value
				RaisePropertyChanged( "Name" )
			End If
		End Set
	End Property
	Private m_Name As String
	''' <summary>
	''' パスワード
	''' </summary>
	Public Property Password() As String
		Get
			Return m_Password
		End Get
		Set
			' Compared like Name, so an unset and an empty password differ here.
			If Not [String].Equals(m_Password, value) Then
				m_Password = Value
				RaisePropertyChanged( "Password" )
			End If
		End Set
	End Property
	Private m_Password As String

	''' <summary>
	''' 運行パターンリスト
	''' </summary>
	Public Property PatternList() As System.Collections.ObjectModel.ObservableCollection(Of PatternInfo)
		Get
			Return m_PatternList
		End Get
		Set
			' Replacing the whole collection notifies. Adding or removing items inside it raises
			' no PatternList notification from this class.
			If Not Object.Equals(m_PatternList, value) Then
				m_PatternList = Value
				RaisePropertyChanged( "PatternList" )
			End If
		End Set
	End Property
	Private m_PatternList As System.Collections.ObjectModel.ObservableCollection(Of PatternInfo)

	''' <summary>
	''' ログインIdを取得、設定します。
	''' </summary>
	Public Property UserId() As String
		Get
			Return m_UserID
		End Get
		Set
			' Object.Equals compares the strings by value, so reassigning equal text raises
			' nothing.
			If Not Object.Equals(m_UserID, value) Then
				m_UserID = Value
				RaisePropertyChanged( "UserId" )
			End If
		End Set
	End Property
	Private m_UserID As String

	''' <summary>
	''' インスタンスの値が等しいならTrueを返します。
	''' </summary>
	''' <param name="other"></param>
	''' <returns></returns>
	Public Overloads Function Equals( other As [Operator] ) As Boolean Implements IEquatable(Of [Operator]).Equals
		' Nothing is never equal. IsAdmin, PatternList and the Use* booleans are not
		' compared, though the Use* flags still count through Authorities. VB string "="
		' treats Nothing and "" as equal for Name, UserId and Password.
		Return other IsNot Nothing AndAlso AuthorityId = other.AuthorityId AndAlso Me.Authorities = other.Authorities AndAlso GroupId = other.GroupId AndAlso Id = other.Id AndAlso Name = other.Name AndAlso UserId = other.UserId AndAlso Password = other.Password
	End Function
#End Region
End Class
