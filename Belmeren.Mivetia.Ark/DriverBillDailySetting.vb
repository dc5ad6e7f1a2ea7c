' Configuration section that exposes an account date and a driver name as typed properties, each
' read and written through the base section's indexer under a key matching its property name.
Imports Belmeren.Tools.Controls2

Public NotInheritable Class DriverBillDailyFieldSection
	Inherits FieldsSection

	<Configuration.ConfigurationProperty("AccountDate",
DefaultValue:=Nothing)>
	Public Property AccountDate As Date
		<DebuggerNonUserCode()>
		Get
			' An unset value is reported as Date.MinValue, so callers get a usable date rather
			' than an empty one.
			If IsNothing(Me("AccountDate")) Then
				Return Date.MinValue
			End If
			Return CType(Me("AccountDate"), Date)
		End Get
		Set(value As Date)
			Me("AccountDate") = value
		End Set
	End Property

	<Configuration.ConfigurationProperty("DriverName",
DefaultValue:="")>
	Public Property DriverName As String
		<DebuggerNonUserCode()>
		Get
			If IsNothing(Me("DriverName")) Then
				Return Nothing
			End If
			Return CType(Me("DriverName"), String)
		End Get
		Set(value As String)
			Me("DriverName") = value
		End Set
	End Property
End Class

Public NotInheritable Class DriverBillDailyFieldsSetting
	Inherits FieldsSetting
End Class
