' Keeps one vehicle's master data as change-notifying properties for data binding and writes that
' data to the MySQL tables m_vehicle, m_vehicle_history and m_vehicle_items_option. Each scalar
' setter stores the new value and raises PropertyChanged only when it differs, the two child
' collections notify on every assignment, and the four number-part setters also notify the derived
' Number. Regist inserts the vehicle row, reads the new key into Id and then writes history and
' option rows on the same facade before committing. Update rewrites the row found by Id and
' replaces its child rows by delete-then-insert. Delete only flags the vehicle row.
Option Strict On

Imports System.Collections.ObjectModel
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Database.DbModule
Imports Livet

''' <summary>
''' Id is the key every statement below depends on: Regist assigns it after its insert, while Update
''' and the child-row helpers expect it to be set already.
''' </summary>
Public NotInheritable Class Vehicle
	Inherits NotificationObject
	''' <summary>
	''' Leaves all fields at their declared or default values: strings with an initializer start as
	''' "", BodyNumber, Code and the four number parts start as Nothing, dates start as
	''' Date.MinValue, numbers start at zero and both collections start as Nothing.
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' The fields back the properties one to one. A string field without an initializer stays
	''' Nothing until it is assigned, which matters for the getters that coalesce to "" and for the
	''' values Regist and Update send as parameters.
	''' </summary>
	Private _BodyNumber As String
	Private _Capacity As Double
	Private _Code As String
	Private _FirstRegistration As Date
	Private _Fuel As Double
	Private _GroupId As Integer
	Private _Height As Double
	''' <summary>
	''' The persistence helpers read Nothing here as "leave the stored history rows alone", not as
	''' "no history"; DeleteHistory and InsertHistory both return early in that case.
	''' </summary>
	Private _Histories As ObservableCollection(Of VehicleHistory)
	Private _Id As Integer
	Private _InspectionDate As Date
	Private _InsuranceBeginDate As Date
	Private _InsuranceCompanyName As String = ""
	Private _InsuranceCompanyTelephone As String = ""
	Private _InsuranceEndDate As Date
	Private _InsuranceNote As String = ""
	Private _insuranceNumber As String = ""
	Private _InsurancePerson As String = ""
	Private _InsuranceTradeName As String = ""
	Private _IsChecked As Boolean
	Private _IsHire As Boolean
	Private _IsLease As Boolean
	Private _IsNewly As Boolean
	Private _IsUsed As Boolean
	Private _LeaseBeginDate As Date
	Private _LeaseEndDate As Date
	Private _LeaseNote As String = ""
	Private _LeasePerson As String = ""
	Private _LeasePrice As Decimal
	Private _LeasingCompanyName As String = ""
	Private _LeasingCompanyTelephone As String = ""
	Private _Length As Double
	Private _Maker As String = ""
	Private _ModelNumber As String = ""
	Private _Name As String = ""
	Private _Note As String = ""
	Private _Odometer As Double
	''' <summary>
	''' As with Histories, Nothing makes DeleteOption and InsertOption do nothing, while an empty
	''' collection makes Update remove every stored option row.
	''' </summary>
	Private _Options As ObservableCollection(Of VehicleOption)
	Private _PurchaseDate As Date
	Private _PurchasePrice As Decimal
	Private _Tax As Decimal
	Private _VehicleType As Integer
	Private _Weight As Double
	Private _WeightTax As Decimal
	Private _Wide As Double
	Private _YearsModel As String = ""
	''' <summary>
	''' Number skips each of these four parts while it is Nothing or empty, so an unset part adds
	''' neither text nor a separating space.
	''' </summary>
	Private _NumberCategory As String
	Private _NumberHome As String
	Private _NumberWord As String
	Private _SpecifiedNumber As String

	Public Property BodyNumber As String
		Get
			' Reports "" while the field is Nothing, so bindings and the body_number parameter
			' never receive Nothing from this getter.
			Return If(_BodyNumber Is Nothing, "", _BodyNumber)
		End Get
		Set
			' VB's <> on strings treats Nothing and "" as equal. Assigning "" to an unset
			' BodyNumber therefore raises nothing and leaves the field Nothing, and the getter
			' still returns "".
			If _BodyNumber <> Value Then
				_BodyNumber = Value
				Me.RaisePropertyChanged("BodyNumber")
			End If
		End Set
	End Property

	Public Property Capacity As Double
		Get
			Return _Capacity
		End Get
		Set
			' Double comparison, so NaN never equals itself, and assigning NaN raises a
			' notification on every set.
			If _Capacity <> Value Then
				_Capacity = Value
				Me.RaisePropertyChanged("Capacity")
			End If
		End Set
	End Property

	Public Property Code As String
		Get
			' Returns the raw field, so an unset Code reaches the @code parameter as Nothing.
			Return _Code
		End Get
		Set
			' Shared Object.Equals, unlike VB's <>, tells Nothing and "" apart, so a change
			' between them is stored and notified.
			If Not Equals(_Code, Value) Then
				_Code = Value
				Me.RaisePropertyChanged("Code")
			End If
		End Set
	End Property

	Public Property FirstRegistration As Date
		Get
			' An unassigned date stays Date.MinValue, and Regist and Update send it unchanged to
			' first_registration.
			Return _FirstRegistration
		End Get
		Set
			If _FirstRegistration <> Value Then
				_FirstRegistration = Value
				Me.RaisePropertyChanged("FirstRegistration")
			End If
		End Set
	End Property

	Public Property Fuel As Double
		Get
			Return _Fuel
		End Get
		Set
			If _Fuel <> Value Then
				_Fuel = Value
				Me.RaisePropertyChanged("Fuel")
			End If
		End Set
	End Property

	Public Property GroupId As Integer
		Get
			Return _GroupId
		End Get
		Set
			If _GroupId <> Value Then
				_GroupId = Value
				Me.RaisePropertyChanged("GroupId")
			End If
		End Set
	End Property

	Public Property Height As Double
		Get
			Return _Height
		End Get
		Set
			If _Height <> Value Then
				_Height = Value
				Me.RaisePropertyChanged("Height")
			End If
		End Set
	End Property

	Public Property Histories As ObservableCollection(Of VehicleHistory)
		Get
			' The same instance is handed out. Items added or removed through it are written on
			' the next Regist or Update without any notification for this property.
			Return _Histories
		End Get
		Set
			' Assigns the reference and notifies with no equality check, so re-assigning the same
			' collection still raises PropertyChanged. Changes inside the collection are reported
			' only by the collection's own events.
			_Histories = Value
			Me.RaisePropertyChanged("Histories")
		End Set
	End Property

	Public Property Id As Integer
		Get
			' Zero until Regist reads last_insert_id. After that, Update, Delete and the child-row
			' inserts all use this value as the vehicle key.
			Return _Id
		End Get
		Set
			' Because setting Id notifies, a bound view shows the key that Regist has just
			' assigned.
			If _Id <> Value Then
				_Id = Value
				Me.RaisePropertyChanged("Id")
			End If
		End Set
	End Property

	Public Property InspectionDate As Date
		Get
			Return _InspectionDate
		End Get
		Set
			If _InspectionDate <> Value Then
				_InspectionDate = Value
				Me.RaisePropertyChanged("InspectionDate")
			End If
		End Set
	End Property

	Public Property InsuranceBeginDate As Date
		Get
			Return _InsuranceBeginDate
		End Get
		Set
			If _InsuranceBeginDate <> Value Then
				_InsuranceBeginDate = Value
				Me.RaisePropertyChanged("InsuranceBeginDate")
			End If
		End Set
	End Property

	Public Property InsuranceCompanyName As String
		Get
			Return _InsuranceCompanyName
		End Get
		Set
			If Not Equals(_InsuranceCompanyName, Value) Then
				_InsuranceCompanyName = Value
				Me.RaisePropertyChanged("InsuranceCompanyName")
			End If
		End Set
	End Property

	Public Property InsuranceCompanyTelephone As String
		Get
			Return _InsuranceCompanyTelephone
		End Get
		Set
			If Not Equals(_InsuranceCompanyTelephone, Value) Then
				_InsuranceCompanyTelephone = Value
				Me.RaisePropertyChanged("InsuranceCompanyTelephone")
			End If
		End Set
	End Property

	Public Property InsuranceEndDate As Date
		Get
			Return _InsuranceEndDate
		End Get
		Set
			If _InsuranceEndDate <> Value Then
				_InsuranceEndDate = Value
				Me.RaisePropertyChanged("InsuranceEndDate")
			End If
		End Set
	End Property

	Public Property InsuranceNote As String
		Get
			Return _InsuranceNote
		End Get
		Set
			If Not Equals(_InsuranceNote, Value) Then
				_InsuranceNote = Value
				Me.RaisePropertyChanged("InsuranceNote")
			End If
		End Set
	End Property

	Public Property InsuranceNumber As String
		Get
			Return _insuranceNumber
		End Get
		Set
			If Not Equals(_insuranceNumber, Value) Then
				_insuranceNumber = Value
				Me.RaisePropertyChanged("InsuranceNumber")
			End If
		End Set
	End Property

	Public Property InsurancePerson As String
		Get
			Return _InsurancePerson
		End Get
		Set
			If Not Equals(_InsurancePerson, Value) Then
				_InsurancePerson = Value
				Me.RaisePropertyChanged("InsurancePerson")
			End If
		End Set
	End Property

	Public Property InsuranceTradeName As String
		Get
			Return _InsuranceTradeName
		End Get
		Set
			If Not Equals(_InsuranceTradeName, Value) Then
				_InsuranceTradeName = Value
				Me.RaisePropertyChanged("InsuranceTradeName")
			End If
		End Set
	End Property

	Public Property IsChecked As Boolean
		Get
			Return _IsChecked
		End Get
		Set
			If _IsChecked <> Value Then
				_IsChecked = Value
				Me.RaisePropertyChanged("IsChecked")
			End If
		End Set
	End Property

	Public Property IsHire As Boolean
		Get
			Return _IsHire
		End Get
		Set
			' VB identifiers ignore case, so the lowercase value here is the same setter argument
			' as Value.
			If _IsHire <> value Then
				_IsHire = Value
				Me.RaisePropertyChanged("IsHire")
			End If
		End Set
	End Property

	Public Property IsLease As Boolean
		Get
			Return _IsLease
		End Get
		Set
			If _IsLease <> Value Then
				_IsLease = Value
				Me.RaisePropertyChanged("IsLease")
			End If
		End Set
	End Property

	Public Property IsNewly As Boolean
		Get
			Return _IsNewly
		End Get
		Set
			If _IsNewly <> value Then
				_IsNewly = Value
				Me.RaisePropertyChanged("IsNewly")
			End If
		End Set
	End Property

	Public Property IsUsed As Boolean
		Get
			Return _IsUsed
		End Get
		Set
			If _IsUsed <> Value Then
				_IsUsed = Value
				Me.RaisePropertyChanged("IsUsed")
			End If
		End Set
	End Property

	Public Property LeaseBeginDate As Date
		Get
			Return _LeaseBeginDate
		End Get
		Set
			If _LeaseBeginDate <> Value Then
				_LeaseBeginDate = Value
				Me.RaisePropertyChanged("LeaseBeginDate")
			End If
		End Set
	End Property

	Public Property LeaseEndDate As Date
		Get
			Return _LeaseEndDate
		End Get
		Set
			If _LeaseEndDate <> Value Then
				_LeaseEndDate = Value
				Me.RaisePropertyChanged("LeaseEndDate")
			End If
		End Set
	End Property

	Public Property LeaseNote As String
		Get
			Return _LeaseNote
		End Get
		Set
			If Not Equals(_LeaseNote, Value) Then
				_LeaseNote = Value
				Me.RaisePropertyChanged("LeaseNote")
			End If
		End Set
	End Property

	Public Property LeasePerson As String
		Get
			Return _LeasePerson
		End Get
		Set
			If Not Equals(_LeasePerson, Value) Then
				_LeasePerson = Value
				Me.RaisePropertyChanged("LeasePerson")
			End If
		End Set
	End Property

	Public Property LeasePrice As Decimal
		Get
			Return _LeasePrice
		End Get
		Set
			If _LeasePrice <> Value Then
				_LeasePrice = Value
				Me.RaisePropertyChanged("LeasePrice")
			End If
		End Set
	End Property

	Public Property LeasingCompanyName As String
		Get
			Return _LeasingCompanyName
		End Get
		Set
			If Not Equals(_LeasingCompanyName, Value) Then
				_LeasingCompanyName = Value
				Me.RaisePropertyChanged("LeasingCompanyName")
			End If
		End Set
	End Property

	Public Property LeasingCompanyTelephone As String
		Get
			Return _LeasingCompanyTelephone
		End Get
		Set
			If Not Equals(_LeasingCompanyTelephone, Value) Then
				_LeasingCompanyTelephone = Value
				Me.RaisePropertyChanged("LeasingCompanyTelephone")
			End If
		End Set
	End Property

	Public Property Length As Double
		Get
			Return _Length
		End Get
		Set
			If _Length <> Value Then
				_Length = Value
				Me.RaisePropertyChanged("Length")
			End If
		End Set
	End Property

	Public Property Maker As String
		Get
			' Coalesces Nothing to "" like BodyNumber. The setter uses Equals, though, so
			' assigning "" over a Nothing field stores "" and notifies.
			Return If(_Maker Is Nothing, "", _Maker)
		End Get
		Set
			If Not Equals(_Maker, Value) Then
				_Maker = Value
				Me.RaisePropertyChanged("Maker")
			End If
		End Set
	End Property

	Public Property ModelNumber As String
		Get
			Return If(_ModelNumber Is Nothing, "", _ModelNumber)
		End Get
		Set
			If Not Equals(_ModelNumber, Value) Then
				_ModelNumber = Value
				Me.RaisePropertyChanged("ModelNumber")
			End If
		End Set
	End Property

	Public Property Name As String
		Get
			' Starts as "" but is returned without coalescing, so assigning Nothing sends Nothing
			' as the @name parameter.
			Return _Name
		End Get
		Set
			If Not Equals(_Name, Value) Then
				_Name = Value
				Me.RaisePropertyChanged("Name")
			End If
		End Set
	End Property

	Public Property Note As String
		Get
			' Coalesces Nothing to "", so the note column always receives a string from this
			' getter.
			Return If(_Note Is Nothing, "", _Note)
		End Get
		Set
			If Not Equals(_Note, Value) Then
				_Note = Value
				Me.RaisePropertyChanged("Note")
			End If
		End Set
	End Property

	Public Property Odometer As Double
		Get
			Return _Odometer
		End Get
		Set
			If _Odometer <> Value Then
				_Odometer = Value
				Me.RaisePropertyChanged("Odometer")
			End If
		End Set
	End Property

	Public Property Options As ObservableCollection(Of VehicleOption)
		Get
			Return _Options
		End Get
		Set
			' Same unconditional replace-and-notify as Histories; mutations inside the collection
			' are left to its own CollectionChanged.
			_Options = Value
			Me.RaisePropertyChanged("Options")
		End Set
	End Property

	Public Property PurchaseDate As Date
		Get
			Return _PurchaseDate
		End Get
		Set
			If _PurchaseDate <> Value Then
				_PurchaseDate = Value
				Me.RaisePropertyChanged("PurchaseDate")
			End If
		End Set
	End Property

	Public Property PurchasePrice As Decimal
		Get
			Return _PurchasePrice
		End Get
		Set
			If _PurchasePrice <> Value Then
				_PurchasePrice = Value
				Me.RaisePropertyChanged("PurchasePrice")
			End If
		End Set
	End Property

	Public Property Tax As Decimal
		Get
			Return _Tax
		End Get
		Set
			If _Tax <> Value Then
				_Tax = Value
				Me.RaisePropertyChanged("Tax")
			End If
		End Set
	End Property

	Public Property VehicleType As Integer
		Get
			Return _VehicleType
		End Get
		Set
			If _VehicleType <> Value Then
				_VehicleType = Value
				Me.RaisePropertyChanged("VehicleType")
			End If
		End Set
	End Property

	Public Property Weight As Double
		Get
			Return _Weight
		End Get
		Set
			If _Weight <> Value Then
				_Weight = Value
				Me.RaisePropertyChanged("Weight")
			End If
		End Set
	End Property

	Public Property WeightTax As Decimal
		Get
			Return _WeightTax
		End Get
		Set
			If _WeightTax <> Value Then
				_WeightTax = Value
				Me.RaisePropertyChanged("WeightTax")
			End If
		End Set
	End Property

	Public Property Wide As Double
		Get
			Return _Wide
		End Get
		Set
			If _Wide <> Value Then
				_Wide = Value
				Me.RaisePropertyChanged("Wide")
			End If
		End Set
	End Property

	Public Property YearsModel As String
		Get
			Return If(_YearsModel Is Nothing, "", _YearsModel)
		End Get
		Set
			If Not Equals(_YearsModel, Value) Then
				_YearsModel = Value
				Me.RaisePropertyChanged("YearsModel")
			End If
		End Set
	End Property

	''' <summary>
	''' Computed on each read from the four parts, with no backing field and no setter. Its only
	''' notifications come from the part setters below.
	''' </summary>
	Public ReadOnly Property Number As String
		Get
			' Appends the non-empty parts in the fixed order home, category, word, specified
			' number, each after the first preceded by one space, and then trims. For example,
			' parts "X", "1", "" and "22" build "X" + " 1" + " 22" = "X 1 22". If only the first
			' part is empty, the result " 1 22" is trimmed to "1 22". If all four are empty, the
			' result is "".
			Dim result = ""
			If Not String.IsNullOrEmpty(NumberHome) Then result += NumberHome
			If Not String.IsNullOrEmpty(NumberCategory) Then result += " " + NumberCategory
			If Not String.IsNullOrEmpty(NumberWord) Then result += " " + NumberWord
			If Not String.IsNullOrEmpty(SpecifiedNumber) Then result += " " + SpecifiedNumber
			' Trim removes the leading space left when NumberHome is empty. It also strips any
			' whitespace at the outer ends of the first or last part.
			Return result.Trim
		End Get
	End Property

	Public Property NumberCategory As String
		Get
			Return _NumberCategory
		End Get
		Set
			' Uses Equals, so a change between Nothing and "" still notifies, even though Number
			' reads the same for both.
			If Not Equals(_NumberCategory, Value) Then
				_NumberCategory = Value
				Me.RaisePropertyChanged("NumberCategory")
				' Number has no setter of its own, so each of the four part setters raises its own
				' name and then "Number" to refresh bound displays of the joined text. Any new
				' property that feeds Number needs the same second call.
				Me.RaisePropertyChanged("Number")
			End If
		End Set
	End Property

	Public Property NumberHome As String
		Get
			Return _NumberHome
		End Get
		Set
			If Not Equals(_NumberHome, Value) Then
				_NumberHome = Value
				Me.RaisePropertyChanged("NumberHome")
				Me.RaisePropertyChanged("Number")
			End If
		End Set
	End Property

	Public Property NumberWord As String
		Get
			Return _NumberWord
		End Get
		Set
			If Not Equals(_NumberWord, Value) Then
				_NumberWord = Value
				Me.RaisePropertyChanged("NumberWord")
				Me.RaisePropertyChanged("Number")
			End If
		End Set
	End Property

	Public Property SpecifiedNumber As String
		Get
			Return _SpecifiedNumber
		End Get
		Set
			If Not Equals(_SpecifiedNumber, Value) Then
				_SpecifiedNumber = Value
				Me.RaisePropertyChanged("SpecifiedNumber")
				Me.RaisePropertyChanged("Number")
			End If
		End Set
	End Property

	''' <summary>
	''' Soft delete: sets sakujo_flg = 1 on the m_vehicle row matching Id, on a facade it creates
	''' itself. History and option rows are not touched, and the object's own properties stay as
	''' they were.
	''' </summary>
	Public Sub Delete()
		Dim sql = New StringBuilder()
		' Every statement builder here first calls SetMethodAndDatabaseName on the empty builder
		' with the current method, and only then appends its SQL text.
		SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

		sql.AppendLine("update m_vehicle ")
		sql.AppendLine("	set sakujo_flg = 1 ")
		sql.AppendLine("where ")
		sql.AppendLine("	id = @vehicle_id ")

		Using cmd = New MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@vehicle_id", Me.Id)
			Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				db.ExecuteNonQuery(cmd)
			End Using
		End Using
	End Sub

	''' <summary>
	''' Runs on the caller's facade so its delete belongs to the same unit of work that Update
	''' commits afterwards. It returns without touching the table when Histories is Nothing, so a
	''' vehicle whose history collection was never set keeps its stored rows.
	''' </summary>
	Private Sub DeleteHistory(db As MySqlFacade)
		If Histories Is Nothing Then Return
		Dim sql = New StringBuilder()
		SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

		sql.AppendLine("delete from m_vehicle_history ")
		sql.AppendLine("where ")
		' Removes every history row of this vehicle, not only the changed ones. InsertHistory then
		' writes the whole collection back, so the table ends up matching it.
		sql.AppendLine("	vehicle_id = @vehicle_id; ")

		Using cmd = New MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@vehicle_id", Me.Id)
			db.ExecuteNonQuery(cmd)
		End Using
	End Sub

	''' <summary>
	''' Same pattern as DeleteHistory, applied to m_vehicle_items_option and gated by Options being
	''' Nothing.
	''' </summary>
	Private Sub DeleteOption(db As MySqlFacade)
		If Options Is Nothing Then Return
		Dim sql = New StringBuilder()
		SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

		sql.AppendLine("delete from m_vehicle_items_option ")
		sql.AppendLine("where ")
		sql.AppendLine("	vehicle_id = @vehicle_id; ")

		Using cmd = New MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@vehicle_id", Me.Id)
			db.ExecuteNonQuery(cmd)
		End Using
	End Sub

	''' <summary>
	''' Adds one m_vehicle_history row per item in Histories under Me.Id, so Id must already hold
	''' the parent key. Regist sets it first, and Update already has it. A Nothing collection skips
	''' the method, and an empty one executes no insert.
	''' </summary>
	Private Sub InsertHistory(db As MySqlFacade)
		If Histories Is Nothing Then Return
		Dim sql = New StringBuilder()
		SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

		sql.AppendLine("insert into m_vehicle_history ( ")
		sql.AppendLine("	vehicle_id, ")
		sql.AppendLine("	enter_date, ")
		sql.AppendLine("	leave_date, ")
		sql.AppendLine("	place, ")
		sql.AppendLine("	price, ")
		sql.AppendLine("	odometer, ")
		sql.AppendLine("	note ")
		sql.AppendLine(") ")
		' MySQL accepts VALUE as well as VALUES for this form, so each execution adds exactly one
		' row.
		sql.AppendLine("value ( ")
		sql.AppendLine("	@vehicle_id, ")
		sql.AppendLine("	@enter_date, ")
		sql.AppendLine("	@leave_date, ")
		sql.AppendLine("	@place, ")
		sql.AppendLine("	@price, ")
		sql.AppendLine("	@odometer, ")
		sql.AppendLine("	@note ")
		sql.AppendLine("); ")

		' One command serves all items: its parameters are cleared and re-added on each pass, so
		' each ExecuteNonQuery sends only that item's values. Three history items give three
		' single-row inserts on the same facade.
		Using cmd = New MySqlCommand(sql.ToString)
			For Each model In Histories
				cmd.Parameters.Clear()
				cmd.Parameters.AddWithValue("@vehicle_id", Me.Id)
				cmd.Parameters.AddWithValue("@enter_date", model.EnterDate)
				cmd.Parameters.AddWithValue("@leave_date", model.LeaveDate)
				cmd.Parameters.AddWithValue("@place", model.Place)
				cmd.Parameters.AddWithValue("@price", model.Price)
				cmd.Parameters.AddWithValue("@odometer", model.Odometer)
				cmd.Parameters.AddWithValue("@note", model.Note)
				db.ExecuteNonQuery(cmd)
			Next
		End Using
	End Sub

	''' <summary>
	''' Adds one m_vehicle_items_option row per item in Options, holding the vehicle key, the item's
	''' OptionId and its Apply value. Like InsertHistory, it does nothing when Options is Nothing.
	''' </summary>
	Private Sub InsertOption(db As MySqlFacade)
		If Options Is Nothing Then Return
		Dim sql = New StringBuilder()
		SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

		sql.AppendLine("insert into m_vehicle_items_option ( ")
		sql.AppendLine("	vehicle_id, ")
		sql.AppendLine("	option_id, ")
		sql.AppendLine("	apply ")
		sql.AppendLine(") ")
		sql.AppendLine("value ( ")
		sql.AppendLine("	@vehicle_id, ")
		sql.AppendLine("	@option_id, ")
		sql.AppendLine("	@apply ")
		sql.AppendLine("); ")

		' The command is reused per item exactly as in InsertHistory, with parameters cleared
		' before each item's values are added.
		Using cmd = New MySqlCommand(sql.ToString)
			For Each model In Options
				cmd.Parameters.Clear()
				cmd.Parameters.AddWithValue("@vehicle_id", Me.Id)
				cmd.Parameters.AddWithValue("@option_id", model.OptionId)
				cmd.Parameters.AddWithValue("@apply", model.Apply)
				db.ExecuteNonQuery(cmd)
			Next
		End Using
	End Sub

	''' <summary>
	''' Inserts a new m_vehicle row from the current property values. Both the regist and the update
	''' columns are stamped with now() and the same operatorId. Only after a one-row insert does it
	''' fill in Id, add the child rows and commit, all through a single facade.
	''' </summary>
	Public Sub Regist(operatorId As Integer)
		Dim sql = New StringBuilder()
		SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

		sql.AppendLine("insert into m_vehicle ( ")
		sql.AppendLine("	group_id, ")
		sql.AppendLine("	code, ")
		sql.AppendLine("	name, ")
		sql.AppendLine("	body_number, ")
		sql.AppendLine("	capacity, ")
		sql.AppendLine("	fuel, ")
		sql.AppendLine("	height, ")
		sql.AppendLine("   first_registration, ")
		sql.AppendLine("	inspection_date, ")
		sql.AppendLine("	insurance_begin_date, ")
		sql.AppendLine("	insurance_company_name, ")
		sql.AppendLine("	insurance_company_telephone, ")
		sql.AppendLine("	insurance_end_date, ")
		sql.AppendLine("	insurance_note, ")
		sql.AppendLine("	insurance_number, ")
		sql.AppendLine("	insurance_person, ")
		sql.AppendLine("	insurance_trade_name, ")
		sql.AppendLine("	is_hire, ")
		sql.AppendLine("	is_lease, ")
		sql.AppendLine("	is_new, ")
		sql.AppendLine("	is_used, ")
		sql.AppendLine("	lease_begin_date, ")
		sql.AppendLine("	lease_end_date, ")
		sql.AppendLine("	lease_note, ")
		sql.AppendLine("	lease_person, ")
		sql.AppendLine("	lease_price, ")
		sql.AppendLine("	leasing_company_name, ")
		sql.AppendLine("	leasing_company_telephone, ")
		sql.AppendLine("	length, ")
		sql.AppendLine("	maker, ")
		sql.AppendLine("	model_number, ")
		sql.AppendLine("	note, ")
		sql.AppendLine("	number_category, ")
		sql.AppendLine("	number_home, ")
		sql.AppendLine("	number_word, ")
		sql.AppendLine("	odometer, ")
		sql.AppendLine("	purchase_date, ")
		sql.AppendLine("	purchase_price, ")
		sql.AppendLine("	specified_number, ")
		sql.AppendLine("	tax, ")
		sql.AppendLine("	vehicle_type_id, ")
		sql.AppendLine("	weight, ")
		sql.AppendLine("	weight_tax, ")
		sql.AppendLine("	wide, ")
		sql.AppendLine("	years_model, ")
		sql.AppendLine("	regist_date, ")
		sql.AppendLine("	regist_operator_id, ")
		sql.AppendLine("	update_date, ")
		sql.AppendLine("	update_operator_id ")
		sql.AppendLine(") ")
		sql.AppendLine("values ( ")
		sql.AppendLine("	@group_id, ")
		sql.AppendLine("	@code, ")
		sql.AppendLine("	@name, ")
		sql.AppendLine("	@body_number, ")
		sql.AppendLine("	@capacity, ")
		sql.AppendLine("	@fuel, ")
		sql.AppendLine("	@height, ")
		sql.AppendLine("   @first_registration, ")
		sql.AppendLine("	@inspection_date, ")
		sql.AppendLine("	@insurance_begin_date, ")
		sql.AppendLine("	@insurance_company_name, ")
		sql.AppendLine("	@insurance_company_telephone, ")
		sql.AppendLine("	@insurance_end_date, ")
		sql.AppendLine("	@insurance_note, ")
		sql.AppendLine("	@insurance_number, ")
		sql.AppendLine("	@insurance_person, ")
		sql.AppendLine("	@insurance_trade_name, ")
		sql.AppendLine("	@is_hire, ")
		sql.AppendLine("	@is_lease, ")
		sql.AppendLine("	@is_new, ")
		sql.AppendLine("	@is_used, ")
		sql.AppendLine("	@lease_begin_date, ")
		sql.AppendLine("	@lease_end_date, ")
		sql.AppendLine("	@lease_note, ")
		sql.AppendLine("	@lease_person, ")
		sql.AppendLine("	@lease_price, ")
		sql.AppendLine("	@leasing_company_name, ")
		sql.AppendLine("	@leasing_company_telephone, ")
		sql.AppendLine("	@length, ")
		sql.AppendLine("	@maker, ")
		sql.AppendLine("	@model_number, ")
		sql.AppendLine("	@note, ")
		sql.AppendLine("	@number_category, ")
		sql.AppendLine("	@number_home, ")
		sql.AppendLine("	@number_word, ")
		sql.AppendLine("	@odometer, ")
		sql.AppendLine("	@purchase_date, ")
		sql.AppendLine("	@purchase_price, ")
		sql.AppendLine("	@specified_number, ")
		sql.AppendLine("	@tax, ")
		sql.AppendLine("	@vehicle_type_id, ")
		sql.AppendLine("	@weight, ")
		sql.AppendLine("	@weight_tax, ")
		sql.AppendLine("	@wide, ")
		sql.AppendLine("	@years_model, ")
		' now() is evaluated by the server inside this one statement, so regist_date and
		' update_date of a new row get the same time.
		sql.AppendLine("	now(), ")
		sql.AppendLine("	@regist_operator_id, ")
		sql.AppendLine("	now(), ")
		sql.AppendLine("	@update_operator_id ")
		sql.AppendLine(") ")

		' Values are bound by parameter name, not position, so each placeholder must keep an
		' identically named AddWithValue below. Columns and properties do not always share names:
		' is_new takes IsNewly, and vehicle_type_id takes VehicleType.
		Using cmd = New MySqlCommand(sql.ToString)
			cmd.Parameters.AddWithValue("@group_id", Me.GroupId)
			cmd.Parameters.AddWithValue("@code", Me.Code)
			cmd.Parameters.AddWithValue("@name", Me.Name)
			cmd.Parameters.AddWithValue("@body_number", Me.BodyNumber)
			cmd.Parameters.AddWithValue("@capacity", Me.Capacity)
			cmd.Parameters.AddWithValue("@fuel", Me.Fuel)
			cmd.Parameters.AddWithValue("@height", Me.Height)
			cmd.Parameters.AddWithValue("@first_registration", Me.FirstRegistration)
			cmd.Parameters.AddWithValue("@inspection_date", Me.InspectionDate)
			cmd.Parameters.AddWithValue("@insurance_begin_date", Me.InsuranceBeginDate)
			cmd.Parameters.AddWithValue("@insurance_company_name", Me.InsuranceCompanyName)
			cmd.Parameters.AddWithValue("@insurance_company_telephone", Me.InsuranceCompanyTelephone)
			cmd.Parameters.AddWithValue("@insurance_end_date", Me.InsuranceEndDate)
			cmd.Parameters.AddWithValue("@insurance_note", Me.InsuranceNote)
			cmd.Parameters.AddWithValue("@insurance_number", Me.InsuranceNumber)
			cmd.Parameters.AddWithValue("@insurance_person", Me.InsurancePerson)
			cmd.Parameters.AddWithValue("@insurance_trade_name", Me.InsuranceTradeName)
			cmd.Parameters.AddWithValue("@is_hire", Me.IsHire)
			cmd.Parameters.AddWithValue("@is_lease", Me.IsLease)
			cmd.Parameters.AddWithValue("@is_new", Me.IsNewly)
			cmd.Parameters.AddWithValue("@is_used", Me.IsUsed)
			cmd.Parameters.AddWithValue("@lease_begin_date", Me.LeaseBeginDate)
			cmd.Parameters.AddWithValue("@lease_end_date", Me.LeaseEndDate)
			cmd.Parameters.AddWithValue("@lease_note", Me.LeaseNote)
			cmd.Parameters.AddWithValue("@lease_person", Me.LeasePerson)
			cmd.Parameters.AddWithValue("@lease_price", Me.LeasePrice)
			cmd.Parameters.AddWithValue("@leasing_company_name", Me.LeasingCompanyName)
			cmd.Parameters.AddWithValue("@leasing_company_telephone", Me.LeasingCompanyTelephone)
			cmd.Parameters.AddWithValue("@length", Me.Length)
			cmd.Parameters.AddWithValue("@maker", Me.Maker)
			cmd.Parameters.AddWithValue("@model_number", Me.ModelNumber)
			cmd.Parameters.AddWithValue("@note", Me.Note)
			cmd.Parameters.AddWithValue("@number_category", Me.NumberCategory)
			cmd.Parameters.AddWithValue("@number_home", Me.NumberHome)
			cmd.Parameters.AddWithValue("@number_word", Me.NumberWord)
			cmd.Parameters.AddWithValue("@odometer", Me.Odometer)
			cmd.Parameters.AddWithValue("@purchase_date", Me.PurchaseDate)
			cmd.Parameters.AddWithValue("@purchase_price", Me.PurchasePrice)
			cmd.Parameters.AddWithValue("@specified_number", Me.SpecifiedNumber)
			cmd.Parameters.AddWithValue("@tax", Me.Tax)
			cmd.Parameters.AddWithValue("@vehicle_type_id", VehicleType)
			cmd.Parameters.AddWithValue("@weight", Me.Weight)
			cmd.Parameters.AddWithValue("@weight_tax", Me.WeightTax)
			cmd.Parameters.AddWithValue("@wide", Me.Wide)
			cmd.Parameters.AddWithValue("@years_model", Me.YearsModel)
			' Both operator columns get the same operatorId on insert. Only update_operator_id is
			' rewritten later by Update.
			cmd.Parameters.AddWithValue("@regist_operator_id", operatorId)
			cmd.Parameters.AddWithValue("@update_operator_id", operatorId)

			Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				' The key is read back only when the insert reports exactly one row. With any
				' other count, Id keeps its old value, no child rows are written and Commit is not
				' called.
				If db.ExecuteNonQuery(cmd) = 1 Then
					' last_insert_id() is tracked per connection, so it must run on this same
					' facade and before InsertHistory and InsertOption. Convert.ToInt32 throws
					' OverflowException if the returned key exceeds Int32.MaxValue.
					Me.Id = Convert.ToInt32(db.ExecuteScalar("select last_insert_id();"))
					Me.InsertHistory(db)
					Me.InsertOption(db)
					' Commit is reached only after every child insert has returned. An exception
					' from any of them leaves the Using blocks without calling it.
					db.Commit()
				End If
			End Using
		End Using
	End Sub

	''' <summary>
	''' Overwrites every data column of the row whose id equals Me.Id with the current property
	''' values and refreshes update_date and update_operator_id, leaving regist_date and
	''' regist_operator_id as stored. The history and option rows are then replaced and everything
	''' is committed on one facade.
	''' </summary>
	Public Sub Update(operatorId As Integer)
		Dim sql = New StringBuilder()
		SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())

		sql.AppendLine("update m_vehicle ")
		sql.AppendLine("set ")
		sql.AppendLine("	group_id = @group_id, ")
		sql.AppendLine("	code = @code, ")
		sql.AppendLine("	name = @name, ")
		sql.AppendLine("	body_number = @body_number, ")
		sql.AppendLine("	capacity = @capacity, ")
		sql.AppendLine("	fuel = @fuel, ")
		sql.AppendLine("	height = @height, ")
		sql.AppendLine("   first_registration = @first_registration, ")
		sql.AppendLine("	inspection_date = @inspection_date, ")
		sql.AppendLine("	insurance_begin_date = @insurance_begin_date, ")
		sql.AppendLine("	insurance_company_name = @insurance_company_name, ")
		sql.AppendLine("	insurance_company_telephone = @insurance_company_telephone, ")
		sql.AppendLine("	insurance_end_date = @insurance_end_date, ")
		sql.AppendLine("	insurance_note = @insurance_note, ")
		sql.AppendLine("	insurance_number = @insurance_number, ")
		sql.AppendLine("	insurance_person = @insurance_person, ")
		sql.AppendLine("	insurance_trade_name = @insurance_trade_name, ")
		sql.AppendLine("	is_hire = @is_hire, ")
		sql.AppendLine("	is_lease = @is_lease, ")
		sql.AppendLine("	is_new = @is_new, ")
		sql.AppendLine("	is_used = @is_used, ")
		sql.AppendLine("	lease_begin_date = @lease_begin_date, ")
		sql.AppendLine("	lease_end_date = @lease_end_date, ")
		sql.AppendLine("	lease_note = @lease_note, ")
		sql.AppendLine("	lease_person = @lease_person, ")
		sql.AppendLine("	lease_price = @lease_price, ")
		sql.AppendLine("	leasing_company_name = @leasing_company_name, ")
		sql.AppendLine("	leasing_company_telephone = @leasing_company_telephone, ")
		sql.AppendLine("	length = @length, ")
		sql.AppendLine("	maker = @maker, ")
		sql.AppendLine("	model_number = @model_number, ")
		sql.AppendLine("	note = @note, ")
		sql.AppendLine("	number_category = @number_category, ")
		sql.AppendLine("	number_home = @number_home, ")
		sql.AppendLine("	number_word = @number_word, ")
		sql.AppendLine("	specified_number = @specified_number, ")
		sql.AppendLine("	odometer = @odometer, ")
		sql.AppendLine("	purchase_date = @purchase_date, ")
		sql.AppendLine("	purchase_price = @purchase_price, ")
		sql.AppendLine("	tax = @tax, ")
		sql.AppendLine("	vehicle_type_id = @vehicle_type_id, ")
		sql.AppendLine("	weight = @weight, ")
		sql.AppendLine("	weight_tax = @weight_tax, ")
		sql.AppendLine("	wide = @wide, ")
		sql.AppendLine("	years_model = @years_model, ")
		sql.AppendLine("	update_date = now(), ")
		sql.AppendLine("	update_operator_id = @update_operator_id ")
		sql.AppendLine("where ")
		' The row is matched by id alone. sakujo_flg is not checked, so a row flagged by Delete
		' can still be updated.
		sql.AppendLine("   id = @id ")

		Using cmd = New MySqlCommand(sql.ToString)
			' @id is added first, but like every other value here it is matched by name, so its
			' position in the list has no effect.
			cmd.Parameters.AddWithValue("@id", Me.Id)
			cmd.Parameters.AddWithValue("@group_id", Me.GroupId)
			cmd.Parameters.AddWithValue("@code", Me.Code)
			cmd.Parameters.AddWithValue("@name", Me.Name)
			cmd.Parameters.AddWithValue("@body_number", Me.BodyNumber)
			cmd.Parameters.AddWithValue("@capacity", Me.Capacity)
			cmd.Parameters.AddWithValue("@fuel", Me.Fuel)
			cmd.Parameters.AddWithValue("@height", Me.Height)
			cmd.Parameters.AddWithValue("@first_registration", Me.FirstRegistration)
			cmd.Parameters.AddWithValue("@inspection_date", Me.InspectionDate)
			cmd.Parameters.AddWithValue("@insurance_begin_date", Me.InsuranceBeginDate)
			cmd.Parameters.AddWithValue("@insurance_company_name", Me.InsuranceCompanyName)
			cmd.Parameters.AddWithValue("@insurance_company_telephone", Me.InsuranceCompanyTelephone)
			cmd.Parameters.AddWithValue("@insurance_end_date", Me.InsuranceEndDate)
			cmd.Parameters.AddWithValue("@insurance_note", Me.InsuranceNote)
			cmd.Parameters.AddWithValue("@insurance_number", Me.InsuranceNumber)
			cmd.Parameters.AddWithValue("@insurance_person", Me.InsurancePerson)
			cmd.Parameters.AddWithValue("@insurance_trade_name", Me.InsuranceTradeName)
			cmd.Parameters.AddWithValue("@is_hire", Me.IsHire)
			cmd.Parameters.AddWithValue("@is_lease", Me.IsLease)
			cmd.Parameters.AddWithValue("@is_new", Me.IsNewly)
			cmd.Parameters.AddWithValue("@is_used", Me.IsUsed)
			cmd.Parameters.AddWithValue("@lease_begin_date", Me.LeaseBeginDate)
			cmd.Parameters.AddWithValue("@lease_end_date", Me.LeaseEndDate)
			cmd.Parameters.AddWithValue("@lease_note", Me.LeaseNote)
			cmd.Parameters.AddWithValue("@lease_person", Me.LeasePerson)
			cmd.Parameters.AddWithValue("@lease_price", Me.LeasePrice)
			cmd.Parameters.AddWithValue("@leasing_company_name", Me.LeasingCompanyName)
			cmd.Parameters.AddWithValue("@leasing_company_telephone", Me.LeasingCompanyTelephone)
			cmd.Parameters.AddWithValue("@length", Me.Length)
			cmd.Parameters.AddWithValue("@maker", Me.Maker)
			cmd.Parameters.AddWithValue("@model_number", Me.ModelNumber)
			cmd.Parameters.AddWithValue("@note", Me.Note)
			cmd.Parameters.AddWithValue("@number_category", Me.NumberCategory)
			cmd.Parameters.AddWithValue("@number_home", Me.NumberHome)
			cmd.Parameters.AddWithValue("@number_word", Me.NumberWord)
			cmd.Parameters.AddWithValue("@specified_number", Me.SpecifiedNumber)
			cmd.Parameters.AddWithValue("@odometer", Me.Odometer)
			cmd.Parameters.AddWithValue("@purchase_date", Me.PurchaseDate)
			cmd.Parameters.AddWithValue("@purchase_price", Me.PurchasePrice)
			cmd.Parameters.AddWithValue("@tax", Me.Tax)
			cmd.Parameters.AddWithValue("@vehicle_type_id", VehicleType)
			cmd.Parameters.AddWithValue("@weight", Me.Weight)
			cmd.Parameters.AddWithValue("@weight_tax", Me.WeightTax)
			cmd.Parameters.AddWithValue("@wide", Me.Wide)
			cmd.Parameters.AddWithValue("@years_model", Me.YearsModel)
			cmd.Parameters.AddWithValue("@update_operator_id", operatorId)

			Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				' Child rows are replaced only when exactly one vehicle row is reported. If Id
				' matches no row, the count is 0 and neither the child statements nor Commit run.
				If db.ExecuteNonQuery(cmd) = 1 Then
					' Each delete must come before its matching insert. Otherwise the stored rows
					' would be the old set plus the new one, not a copy of the collection.
					Me.DeleteHistory(db)
					Me.InsertHistory(db)
					Me.DeleteOption(db)
					Me.InsertOption(db)
					' As in Regist, Commit is the last step and is skipped if any child delete or
					' insert throws first.
					db.Commit()
				End If
			End Using
		End Using
	End Sub

End Class
