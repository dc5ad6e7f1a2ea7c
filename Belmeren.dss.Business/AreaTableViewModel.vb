' Backs the area-price registration screen for one pattern: it loads an AreaPrices set for the
' given PatternInfo and exposes commands to clear, copy, delete and save it. Saving chooses insert
' or update from AreaPrices.HasData. After either write, the set is rebuilt from the same
' PatternInfo. Copy hands a deep copy of the prices to a new AreaCopyViewModel through a
' transition message. Delete removes the data and then asks the view to close. Dispose releases
' the AreaPrices instance this view model holds.
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.Windows
Imports System.ComponentModel
Imports System.Windows

Imports Belmeren.Database
Imports Belmeren.Database.MySqlClient
Imports Belmeren.Tools
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32
Imports Belmeren.Mivetia.Windows

Public NotInheritable Class AreaTableViewModel
	Inherits BaseViewModel

#Region "Constructors"
	''' <summary>
	''' PatternInfo must be assigned before AreaPrices, because the prices are created from it.
	''' </summary>
	Public Sub New(info As PatternInfo)
		PatternInfo = info
		AreaPrices = AreaPrices.Create(PatternInfo)
	End Sub


	''' <summary>
	''' The base runs first, then the held AreaPrices is disposed and cleared along with the
	''' operator reference. The null checks let a second call pass without touching anything.
	''' </summary>
	Protected Overrides Sub Dispose(disposing As Boolean)
		MyBase.Dispose(disposing)
		If _AreaPrices IsNot Nothing Then
			_AreaPrices.Dispose()
			_AreaPrices = Nothing
		End If
		If _OperatorInfo IsNot Nothing Then
			_OperatorInfo = Nothing
		End If
	End Sub
#End Region

#Region "Public Properties"

	''' <summary>
	''' Held by this view model, replaced after each successful save and disposed in Dispose.
	''' </summary>
	Private _AreaPrices As AreaPrices

	Public Property AreaPrices() As AreaPrices
		Get
			Return _AreaPrices
		End Get
		Set(value As AreaPrices)
			If Not Object.Equals(_AreaPrices, value) Then
				_AreaPrices = value
				RaisePropertyChanged("AreaPrices")
			End If
		End Set
	End Property


	Private _PatternInfo As PatternInfo

	Public Property PatternInfo() As PatternInfo
		Get
			Return _PatternInfo
		End Get
		Set(value As PatternInfo)
			If Not Object.Equals(_PatternInfo, value) Then
				_PatternInfo = value
				RaisePropertyChanged("PatternInfo")
			End If
		End Set
	End Property

#End Region

#Region "Clear"
	Private _ClearCommand As ViewModelCommand

	Public ReadOnly Property ClearCommand() As ViewModelCommand
		Get
			If _ClearCommand Is Nothing Then
				_ClearCommand = New ViewModelCommand(AddressOf Clear)
			End If
			Return _ClearCommand
		End Get
	End Property

	Private Sub Clear()
		AreaPrices.Clear()
	End Sub
#End Region

#Region "Copy"
	Private _CopyCommand As ViewModelCommand

	Public ReadOnly Property CopyCommand() As ViewModelCommand
		Get
			If _CopyCommand Is Nothing Then
				_CopyCommand = New ViewModelCommand(AddressOf Copy, AddressOf CanCopy)
			End If
			Return _CopyCommand
		End Get
	End Property

	''' <summary>
	''' Copy and Delete are enabled only while AreaPrices reports HasData, so an empty set can be
	''' neither copied nor deleted.
	''' </summary>
	Private Function CanCopy() As Boolean
		Return AreaPrices.HasData
	End Function

	Private Sub Copy()
		' A DeepCopy of the prices is passed instead of the instance bound here, with the current
		' pattern as OriginInfo and the same operator.
		Dim vm As New AreaCopyViewModel With {
			.OperatorInfo = OperatorInfo,
			.AreaPrices = CommonModule.DeepCopy(Of AreaPrices)(AreaPrices),
			.OriginInfo = PatternInfo}
		Me.Messenger.Raise(New TransitionMessage(vm, "CopyCommand"))
	End Sub
#End Region

#Region "Delete"
	Private _DeleteCommand As ViewModelCommand

	Public ReadOnly Property DeleteCommand() As ViewModelCommand
		Get
			If _DeleteCommand Is Nothing Then
				_DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
			End If
			Return _DeleteCommand
		End Get
	End Property

	Private Function CanDelete() As Boolean
		Return AreaPrices.HasData
	End Function

	Private Sub Delete()
		' A temporary topmost window owns the confirmation so it shows above other windows, and it
		' is closed as soon as an answer is given. No is the default button, so a plain Enter does
		' not delete.
		Dim win As New System.Windows.Window With {.Topmost = True}
		Dim result As MessageBoxResult = MessageBox.Show(win, "区間料金を削除します。" & ControlChars.NewLine & "よろしいですか?", "区間料金", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No)
		win.Close()
		If result = MessageBoxResult.Yes Then
			AreaPrices.Delete()
			' Once the prices are gone there is nothing left to edit, so the view is sent the
			' "Close" window action.
			Me.Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
		End If
	End Sub
#End Region

#Region "Update"
	Private _UpdateCommand As ViewModelCommand

	Public ReadOnly Property UpdateCommand() As ViewModelCommand
		Get
			If _UpdateCommand Is Nothing Then
				_UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
			End If
			Return _UpdateCommand
		End Get
	End Property

	''' <summary>
	''' Saving is always enabled; Update itself decides between inserting and updating.
	''' </summary>
	Private Function CanUpdate() As Boolean
		Return True
	End Function

	''' <summary>
	''' HasData true means rows already exist and are updated in place; otherwise the set is
	''' inserted as new.
	''' </summary>
	Private Sub Update()
		If AreaPrices.HasData Then
			ExecuteUpdate()
		Else
			ExecuteInsert()
		End If
	End Sub

	Private Sub ExecuteInsert()
		Dim res As Integer = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "この内容で登録します。よろしいですか？", "区間料金登録", 4, 0, "Belmeren.dss.Business.AreaTableViewModel.ExecuteInsert01")
		' A prompt result of 2 or 7 returns without writing anything.
		If res = 2 OrElse res = 7 Then
			Return
		End If

		AreaPrices.Insert()
		' The edited set is replaced by a fresh one created for the same pattern, and the setter
		' notifies the view when the instance differs.
		AreaPrices = AreaPrices.Create(PatternInfo)

		NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "データは正常に登録されました。", "区間料金登録", 0, 0, "Belmeren.dss.Business.AreaTableViewModel.ExecuteInsert02")
	End Sub

	Private Sub ExecuteUpdate()
		Dim res As Integer = NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "この内容で更新します。よろしいですか？", "区間料金登録", 4, 0, "Belmeren.dss.Business.AreaTableViewModel.ExecuteUpdate01")
		If res = 2 OrElse res = 7 Then
			Return
		End If

		AreaPrices.Update()
		' As after insert, the set is recreated for the pattern before the completion notice is
		' shown.
		AreaPrices = AreaPrices.Create(PatternInfo)

		NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "データは正常に更新されました。", "区間料金登録", 0, 0, "Belmeren.dss.Business.AreaTableViewModel.ExecuteUpdate02")

	End Sub

#End Region

#Region "Methods"
	Protected Overrides Sub SetTitle()
		' Title changes only when operator info is present; otherwise it keeps its current value.
		' With division "A" and operator "B", the title reads "区間料金登録 - [A - B]".
		If _OperatorInfo IsNot Nothing Then
			Title = String.Format("区間料金登録 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
		End If
	End Sub
#End Region

End Class
