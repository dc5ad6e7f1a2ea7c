' Drives an address-picking dialog. It builds one root node per prefecture, loads lower place
' names on demand from the _search component, and expands and selects the tree down to a given
' address. _search is created when a non-null OperatorInfo is assigned, so that must happen before
' Initialize or any search. Initialize runs the first load between SetSyncMode and ResetSyncMode,
' and Search does the same for each request. The dialog closes with IsAccept set, either through
' AcceptCommand or when a searched node yields no new lower places.
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.IO
Imports Livet.Messaging.Windows

Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Linq
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading

Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities
Imports AxAMSRCHV20Lib

Public Class AddressSearchViewModel
    Inherits BaseViewModel

#Region " Variables "

    ''' <summary>
    ''' Created by SearchManager.Create in the OperatorInfo setter and disposed in Dispose; every
    ''' tree load and place-name lookup here goes through it.
    ''' </summary>
    Private WithEvents _search As AxAMSRCHV20Lib.AxAMSRCHV20

#End Region

#Region " Constructors & Destructor "

    Public Sub New()
        ' The wait cursor and IsInitialized are raised only when SystemInfo.HasInstance.
        ' Initialize's Finally block clears both, so IsInitialized covers the span up to the end
        ' of the first load.
        If (SystemInfo.HasInstance) = True Then

            Mouse.OverrideCursor = Cursors.Wait
            Me.IsInitialized = True
            Me.IsWorking = True
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            If (_search IsNot Nothing) Then
                _search.Dispose()
            End If
        End If
    End Sub

#End Region

#Region " Properties "

    Public Property Addresses As ObservableCollection(Of Belmeren.dss.Map.Address)
        Get
            Return _Addresses
        End Get
        Set(ByVal value As ObservableCollection(Of Belmeren.dss.Map.Address))
            If Not Object.Equals(_Addresses, value) Then
                _Addresses = value
                Me.RaisePropertyChanged("Addresses")
            End If
        End Set
    End Property
    Private _Addresses As ObservableCollection(Of Belmeren.dss.Map.Address)

    Public Property IsAccept As Boolean
        Get
            Return _IsAccept
        End Get
        Set(ByVal value As Boolean)
            If _IsAccept <> value Then
                _IsAccept = value
                Me.RaisePropertyChanged("IsAccept")
                Me.AcceptCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    Private _IsAccept As Boolean

    ''' <summary>
    ''' Read by the window to decide whether tree selection changes should scroll; the setter is
    ''' private.
    ''' </summary>
    Public Property IsInitialized() As Boolean
        Get
            Return _IsInitialized
        End Get
        Private Set(ByVal value As Boolean)
            If _IsInitialized <> value Then
                _IsInitialized = value
            End If
        End Set
    End Property
    Private _IsInitialized As Boolean

    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            Return _OperatorInfo
        End Get

        Set(ByVal value As OperatorInfo)
            _OperatorInfo = value
            Me.RaisePropertyChanged("OperatorInfo")
            ' Each non-null assignment refreshes the title and creates a new search component.
            If (Me._OperatorInfo IsNot Nothing) Then

                Me.SetTitle()
                Me._search = SearchManager.Create(Me.OperatorInfo)
            End If
        End Set
    End Property

    Public Property SearchAddress As String

    Public Property SelectedAddress() As Belmeren.dss.Map.Address
        Get
            Return _SelectedAddress
        End Get
        Set(ByVal value As Belmeren.dss.Map.Address)
            If Not Object.Equals(_SelectedAddress, value) Then
                _SelectedAddress = value
                Me.RaisePropertyChanged("SelectedAddress")
            End If
        End Set
    End Property
    Private _SelectedAddress As Belmeren.dss.Map.Address

#End Region

#Region " Commands "

#Region "AcceptCommand"

    Public ReadOnly Property AcceptCommand As ViewModelCommand
        Get
            If _AcceptCommand Is Nothing Then _AcceptCommand = New ViewModelCommand(AddressOf Accept, AddressOf CanAccept)
            Return _AcceptCommand
        End Get
    End Property
    Private _AcceptCommand As ViewModelCommand

    ''' <summary>
    ''' Accept stays disabled while a load or search is in progress.
    ''' </summary>
    Private Function CanAccept() As Boolean
        Return (Not Me.IsWorking)
    End Function

    Private Sub Accept()
        Me.IsAccept = True
        Me.Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub

#End Region

#Region "CollapseCommand"

    Public ReadOnly Property CollapseCommand As ViewModelCommand
        Get
            If _CollapseCommand Is Nothing Then _CollapseCommand = New ViewModelCommand(AddressOf Collapse, AddressOf CanCollapse)
            Return _CollapseCommand
        End Get
    End Property
    Private _CollapseCommand As ViewModelCommand

    ''' <summary>
    ''' Only the top-level prefecture nodes are checked, and Collapse resets only those; deeper
    ''' nodes keep their IsExpnaded value.
    ''' </summary>
    Private Function CanCollapse() As Boolean
        If (Me.Addresses Is Nothing OrElse Not Me.Addresses.Any) Then
            Return False
        End If

        Return Me.Addresses.Any(Function(a As Address) a.IsExpnaded)
    End Function

    Private Sub Collapse()
        For Each value In Me.Addresses
            value.IsExpnaded = False
        Next value
    End Sub

#End Region

#Region "SearchCommand"

    Public ReadOnly Property SearchCommand As ListenerCommand(Of Object)
        Get
            If _SearchCommand Is Nothing Then _SearchCommand = New ListenerCommand(Of Object)(AddressOf Search)
            Return _SearchCommand
        End Get
    End Property
    Private _SearchCommand As ListenerCommand(Of Object)

    ''' <summary>
    ''' 市区町村の下に
    ''' </summary>
    ''' <param name="parameter"></param>
    ''' <remarks></remarks>
    Private Sub Search(ByVal parameter As Object)
        Me.IsWorking = True
        InternetSettings.SetSyncMode()
        Try
            Dim selected = TryCast(parameter, Belmeren.dss.Map.Address)
            If (selected IsNot Nothing) Then

                ' SetChildren returns False when the node already has children, when the
                ' lower-place search fails, or when it finds nothing, and each of these closes the
                ' dialog as an accept. Only a node that gains new children keeps the dialog open.
                If Not Me.SetChildren(selected) Then
                    Me.Accept()
                End If
            End If
        Finally
            InternetSettings.ResetSyncMode()
            Me.IsWorking = False
        End Try
    End Sub

#End Region

#End Region

#Region " Methods "

    ''' <summary>
    ''' Roots carry only a name from SystemInfo.PrefectureCollection; SetChildren fetches their
    ''' children later.
    ''' </summary>
    Public Function CreatePrefectures() As ObservableCollection(Of Belmeren.dss.Map.Address)
        Dim objects As ObservableCollection(Of Belmeren.dss.Map.Address) =
            New ObservableCollection(Of Belmeren.dss.Map.Address)

        For Each item In SystemInfo.PrefectureCollection
            Dim data = New Belmeren.dss.Map.Address(item.Name)
            objects.Add(data)
        Next item
        Return objects
    End Function

    ''' <summary>
    ''' 子供を作る
    ''' </summary>
    ''' <param name="address">都道府県</param>
    ''' <param name="fullName">フルネーム</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateChildren(ByVal address As Belmeren.dss.Map.Address, ByVal fullName As String) As Belmeren.dss.Map.Address
        ' Matches on FullName, which relies on the parent links set when address.Children was
        ' assigned. Returns Nothing when address is Nothing or no child matches, which ends the
        ' descent in SearchAddresses.
        Dim result = If(address Is Nothing, Nothing, address.Children.FirstOrDefault(Function(p As Belmeren.dss.Map.Address) p.FullName = fullName))
        If (result IsNot Nothing) Then
            Me.SetChildren(result)
        End If

        Return result
    End Function

    Private Function GetUpperPlaceName(placeName As String, ByRef upperPlaceName As String) As Boolean
        ' The Kyoto list is consulted before _search, so its entries always report 京都府 as their
        ' upper place.
        If Me.GetUpperPlaceNameOfKyoto(placeName, upperPlaceName) = True Then
            Return True
        Else
            Return _search.GetUpperPlaceName(placeName, upperPlaceName)
        End If
    End Function

    Private Function GetUpperPlaceNameOfKyoto(placeName As String, ByRef upperPlaceName As String) As Boolean
        Dim list As String() = {
                "京都府京都市北区", "京都府京都市上京区",
                "京都府京都市左京区", "京都府京都市中京区",
                "京都府京都市東山区", "京都府京都市下京区",
                "京都府京都市南区", "京都府京都市右京区",
                "京都府京都市伏見区", "京都府京都市山科区",
                "京都府京都市西京区", "京都府八幡市"
            }

        ' Contains needs an exact match on the whole string; anything else falls through to
        ' _search.
        If list.Contains(placeName) Then
            upperPlaceName = "京都府"
            Return True
        End If

        Return False
    End Function

    Public Sub Initialize()
        Me.IsWorking = True

        InternetSettings.SetSyncMode()
        Try
            Dim uiDispatcher = DispatcherHelper.UIDispatcher
            If uiDispatcher IsNot Nothing Then
                ' Invoking an empty action at SystemIdle priority lets the dispatcher process
                ' pending higher-priority work, such as showing the wait cursor, before the
                ' blocking load begins.
                uiDispatcher.Invoke(
                    Sub()
                    End Sub,
                    System.Windows.Threading.DispatcherPriority.SystemIdle
                )
            End If

            Me.Addresses = CreatePrefectures()

            ' A SearchAddress equal to the default prefecture only expands that prefecture. Any
            ' other value, including empty, goes to SearchAddresses, which returns at once for
            ' empty input.
            If (Me.SearchAddress = SystemInfo.DefaultPrefecture) Then
                Me.SetPrefectures(SystemInfo.DefaultPrefecture)
            Else
                Me.SearchAddresses(Me.SearchAddress)
            End If
        Finally
            InternetSettings.ResetSyncMode()
            Me.IsWorking = False
            Mouse.OverrideCursor = Nothing
            ' Cleared last so that selection changes made during the load above still trigger the
            ' window's scrolling.
            Me.IsInitialized = False
        End Try
    End Sub

    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()
        Me.AcceptCommand.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' 表示されている住所から指定されたページまで表示する
    ''' </summary>
    ''' <param name="address"></param>
    ''' <remarks>例えば京都府から京都府京都市右京区を選択した場合、京都府の下位となる京都府京都市右京区を選択する</remarks>
    Public Sub SearchAddresses(ByVal address As String)
        If String.IsNullOrEmpty(address) = True Then Return

        ' places is ordered top-down, e.g. [京都府, 京都府京都市北区], and each later step descends one level
        ' from the node found in the step before.
        Dim places As List(Of String) = Me.SetPlacies(address)

        Dim current As Belmeren.dss.Map.Address = Nothing

        For Each placeName In places
            ' The first entry is matched against the roots by exact name, then by a root name that
            ' begins placeName, so an entry starting with a prefecture's name still finds that
            ' root.
            If (placeName = places(0)) Then
                current = Me.Addresses.FirstOrDefault(Function(a As Belmeren.dss.Map.Address) a.Name = placeName)
                If current Is Nothing Then
                    current = Me.Addresses.FirstOrDefault(Function(a As Belmeren.dss.Map.Address) placeName.IndexOf(a.Name) = 0)
                    If (current IsNot Nothing) Then
                        Me.SetChildren(current)
                    End If
                Else
                    Me.SetChildren(current)
                End If
            Else
                current = Me.CreateChildren(current, placeName)
            End If

            ' Every resolved level is expanded and selected in turn, which leaves the deepest
            ' resolved node as SelectedAddress.
            If (current IsNot Nothing) Then
                current.IsExpnaded = True
                Me.SelectedAddress = current
            End If
        Next placeName
    End Sub

    ''' <summary>
    ''' 指定された市区町村を年を検索して、子供とする
    ''' </summary>
    ''' <param name="address"></param>
    ''' <returns></returns>
    ''' <remarks>成功した場合はtrueを、失敗した場合はfalseを返す</remarks>
    Private Function SetChildren(ByVal address As Belmeren.dss.Map.Address) As Boolean
        ' すでに子要素が設定されている場合処理は不要
        Dim isSuccess As Boolean = False
        ' A node whose children are already loaded is left untouched and reports False.
        If (address.Children IsNot Nothing) And address.Children.Any Then
            Return isSuccess
        End If

        Dim theAddress As String = address.FullName
        isSuccess = _search.SearchLowerPlaceName(theAddress)
        If isSuccess = True Then
            Dim collection As ObservableCollection(Of Belmeren.dss.Map.Address) = New ObservableCollection(Of Belmeren.dss.Map.Address)

            For index As Integer = 0 To (_search.PlaceNameListCount - 1)
                Dim placeName As String = _search.PlaceNameList(index)
                ' Each listed name is cut after the parent's full-name length, keeping only the
                ' part below it. Parent 京都府京都市 and entry 京都府京都市北区 give a child named 北区, which
                ' FullName later joins back.
                placeName = placeName.Substring(CInt(theAddress.Length))
                Dim child = New Belmeren.dss.Map.Address(placeName.Trim)
                collection.Add(child)
            Next
            ' Assigning the collection links each child to address as its parent.
            address.Children = collection

            ' An empty result counts as failure, which Search turns into an accept.
            If Not collection.Any Then
                isSuccess = False
            End If
        End If

        Return isSuccess
    End Function

    ''' <summary>
    ''' 指定された住所の管轄をList(String)にする
    ''' </summary>
    ''' <param name="targetAddress">指定された住所(東京や東京都千代田区)</param>
    ''' <returns>指定された住所の管轄を返す(東京を指定された場合、[東京]を返すがが、千代田区を指定した場合[東京、東京都、東京都千代田区]を返す)</returns>
    ''' <remarks></remarks>
    Public Function SetPlacies(ByVal targetAddress As String) As List(Of String)
        Dim placies As New List(Of String)
        Dim str As String = targetAddress
        Dim str2 As String = ""
        ' Trailing characters are dropped one at a time until JustifyPlaceName accepts the string
        ' and writes its normalized form to str2. If nothing is left, an empty list is returned.
        While Not _search.JustifyPlaceName(str, str2)
            str = str.Substring(0, (str.Length - 1))
            If (str.Length = 0) Then
                Return placies
            End If
        End While
        If Not String.IsNullOrEmpty(str2) Then
            str2 = str2.Trim()
        End If
        placies.Add(str2)
        ' Each pass replaces str2 with its upper place and appends it, stopping when no upper
        ' place is found. The list is then reversed so the prefecture comes first.
        While Me.GetUpperPlaceName(str2, str2)
            If Not String.IsNullOrEmpty(str2) Then
                str2 = str2.Trim()
            End If
            If placies.Any Then
                placies.Last()
            End If
            placies.Add(str2)
        End While
        placies.Reverse()
        Return placies
    End Function

    Private Sub SetPrefectures(ByVal prefecture As String)
        If (Not String.IsNullOrEmpty(prefecture)) Then
            ' The root is found by SystemInfo.DefaultPrefecture; First throws
            ' InvalidOperationException if no root has that name.
            Dim prefectureAddress As Belmeren.dss.Map.Address = Me.Addresses.First(Function(p As Belmeren.dss.Map.Address) p.Name = SystemInfo.DefaultPrefecture)
            Me.SetChildren(prefectureAddress)
            prefectureAddress.IsExpnaded = True
            Me.SelectedAddress = prefectureAddress
        End If
    End Sub

    Protected Overrides Sub SetTitle()
        If (Me._OperatorInfo IsNot Nothing) Then
            Me.Title = $"住所検索 - [{Me._OperatorInfo.DivisionName} - {Me._OperatorInfo.OperatorName}]"
        End If
    End Sub

#End Region

End Class
