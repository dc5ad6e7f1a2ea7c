' A bindable record for one salary row read from m_rider_salary by Paiments.Create. It covers the
' contract base, rate, deduction and daily maximum amounts and the begin and end dates. It holds
' no database code of its own. Every setter returns early on an unchanged value and otherwise
' raises PropertyChanged through Livet's NotificationObject.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Livet

Public Class Paiment
    Inherits NotificationObject
    ''' <summary>
    ''' The string passed to RaisePropertyChanged must match the property name exactly, or bound
    ''' views will not refresh.
    ''' </summary>
    Public Property BeginDate() As System.DateTime
        Get
            Return m_BeginDate
        End Get
        Set(value As System.DateTime)
            ' DateTime equality compares ticks only and ignores Kind, so a value differing only in
            ' Kind counts as unchanged and is not stored.
            If m_BeginDate = value Then Return
            m_BeginDate = value
            Me.RaisePropertyChanged("BeginDate")
        End Set
    End Property
    Private m_BeginDate As System.DateTime
    Public Property ContractBase() As Decimal
        Get
            Return m_ContractBase
        End Get
        Set(value As Decimal)
            ' Decimal equality ignores scale. For example, setting 1.00 when the field holds 1.0
            ' compares equal, so 1.0 is kept and no notification fires.
            If m_ContractBase = value Then Return
            m_ContractBase = value
            Me.RaisePropertyChanged("ContractBase")
        End Set
    End Property
    Private m_ContractBase As Decimal
    Public Property Deduction() As Decimal
        Get
            Return m_Deduction
        End Get
        Set(value As Decimal)
            If m_Deduction = value Then Return
            m_Deduction = value
            Me.RaisePropertyChanged("Deduction")
        End Set
    End Property
    Private m_Deduction As Decimal
    Public Property EndDate() As System.DateTime
        Get
            Return m_EndDate
        End Get
        Set(value As System.DateTime)
            If m_EndDate = value Then Return
            m_EndDate = value
            Me.RaisePropertyChanged("EndDate")
        End Set
    End Property
    Private m_EndDate As System.DateTime
    ''' <summary>
    ''' Filled from the id column. This class keeps no rider id even though the query selects
    ''' rider_id.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Return m_Id
        End Get
        Set(value As Integer)
            If m_Id = value Then Return
            m_Id = value
            Me.RaisePropertyChanged("Id")
        End Set
    End Property
    Private m_Id As Integer
    Public Property MaxDailyWages() As Decimal
        Get
            Return m_MaxDailyWages
        End Get
        Set(value As Decimal)
            If m_MaxDailyWages = value Then Return
            m_MaxDailyWages = value
            Me.RaisePropertyChanged("MaxDailyWages")
        End Set
    End Property
    Private m_MaxDailyWages As Decimal
    Public Property Rate() As Decimal
        Get
            Return m_Rate
        End Get
        Set(value As Decimal)
            If m_Rate = value Then Return
            m_Rate = value
            Me.RaisePropertyChanged("Rate")
        End Set
    End Property
    Private m_Rate As Decimal


End Class
