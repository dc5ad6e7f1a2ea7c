' Holds one car-number record as eleven string properties, for binding in a Livet-based UI. Every
' setter follows the same pattern. It compares the stored value with the new one using
' Object.Equals. It writes the value and raises PropertyChanged only when the two differ, so bound
' views refresh only on real changes. Values, including dates, are stored as given, with no
' parsing or validation.
Option Explicit On
Option Strict On

Imports System
Imports Livet

''' <summary>
''' CarNumberデータ連絡モデル
''' </summary>
Public Class CarNumberContact
	Inherits NotificationObject

	''' <summary>
	''' Backing fields for the properties below; each stays Nothing until its property is first set.
	''' </summary>
	Private _CarNumber As String
	Private _CarType As String
	Private _Cellphone As String
	Private _CompanyName As String
	Private _DeliverDate As String
	Private _DeliverName As String
	Private _DriverName As String
	Private _Number As String
	Private _Note As String
	Private _ReceiptDate As String
	Private _ReceiptName As String

	''' <summary>
	''' 自動車管理番号
	''' </summary>
	Public Property CarNumber As String
		Get
			Return _CarNumber
		End Get
		Set(value As String)
			' Object.Equals treats two Nothing values as equal but Nothing and "" as different, so
			' changing Nothing to "" still raises a notification.
			If Not Object.Equals(_CarNumber, value) Then
				_CarNumber = value
				' The name passed here must match the property name exactly, or bindings on this
				' property will not update.
				RaisePropertyChanged("CarNumber")
			End If
		End Set
	End Property

	Public Property CarType As String
		Get
			Return _CarType
		End Get
		Set(value As String)
			If Not Object.Equals(_CarType, value) Then
				_CarType = value
				RaisePropertyChanged("CarType")
			End If
		End Set
	End Property

	Public Property Cellphone As String
		Get
			Return _Cellphone
		End Get
		Set(value As String)
			If Not Object.Equals(_Cellphone, value) Then
				_Cellphone = value
				RaisePropertyChanged("Cellphone")
			End If
		End Set
	End Property

	Public Property CompanyName As String
		Get
			Return _CompanyName
		End Get
		Set(value As String)
			If Not Object.Equals(_CompanyName, value) Then
				_CompanyName = value
				RaisePropertyChanged("CompanyName")
			End If
		End Set
	End Property

	''' <summary>
	''' Kept as plain text; any date format is whatever the caller supplies, and comparison is
	''' ordinal string equality.
	''' </summary>
	Public Property DeliverDate As String
		Get
			Return _DeliverDate
		End Get
		Set(value As String)
			If Not Object.Equals(_DeliverDate, value) Then
				_DeliverDate = value
				RaisePropertyChanged("DeliverDate")
			End If
		End Set
	End Property

	Public Property DeliverName As String
		Get
			Return _DeliverName
		End Get
		Set(value As String)
			If Not Object.Equals(_DeliverName, value) Then
				_DeliverName = value
				RaisePropertyChanged("DeliverName")
			End If
		End Set
	End Property

	Public Property DriverName As String
		Get
			Return _DriverName
		End Get
		Set(value As String)
			If Not Object.Equals(_DriverName, value) Then
				_DriverName = value
				RaisePropertyChanged("DriverName")
			End If
		End Set
	End Property

	''' <summary>
	''' 管理№
	''' </summary>
	Public Property Number As String
		Get
			Return _Number
		End Get
		Set(value As String)
			If Not Object.Equals(_Number, value) Then
				_Number = value
				RaisePropertyChanged("Number")
			End If
		End Set
	End Property

	''' <summary>
	''' 備考
	''' </summary>
	Public Property Note As String
		Get
			Return _Note
		End Get
		Set(value As String)
			If Not Object.Equals(_Note, value) Then
				_Note = value
				RaisePropertyChanged("Note")
			End If
		End Set
	End Property

	''' <summary>
	''' Like DeliverDate, an unparsed string, so "2" and "02" count as different values and both
	''' notify.
	''' </summary>
	Public Property ReceiptDate As String
		Get
			Return _ReceiptDate
		End Get
		Set(value As String)
			If Not Object.Equals(_ReceiptDate, value) Then
				_ReceiptDate = value
				RaisePropertyChanged("ReceiptDate")
			End If
		End Set
	End Property

	Public Property ReceiptName As String
		Get
			Return _ReceiptName
		End Get
		Set(value As String)
			If Not Object.Equals(_ReceiptName, value) Then
				_ReceiptName = value
				RaisePropertyChanged("ReceiptName")
			End If
		End Set
	End Property
End Class
