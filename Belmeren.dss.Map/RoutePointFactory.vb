' Geocodes an address into a RoutePoint using a map search control created for this single lookup.
' The control is configured with state from the address search form's resources and the operator's
' map credentials. On any failure the method returns a disabled point with empty coordinates,
' which RoutePoint.Empty reports as empty.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Belmeren.dss.Forms2

Public NotInheritable Class RoutePointFactory
	Private Sub New()
	End Sub

	Public Shared Function Create(ByVal operatorInfo As OperatorInfo, ByVal address As String) As RoutePoint
		Create = New RoutePoint("", "", False)
		Using search As New AxAMSRCHV20Lib.AxAMSRCHV20
			Dim resources As ComponentResourceManager
			resources = New ComponentResourceManager(GetType(AddressSearchForm))
			search.OcxState = CType(resources.GetObject("MapSearch.OcxState"), AxHost.State)
			search.CreateControl()
			search.SearchServerURL = Belmeren.dss.Forms2.SystemInfo.MapServerURL
			search.SearchServerUserID = operatorInfo.MapLoginId
			search.SearchServerPassword = operatorInfo.MapPassword
			search.SearchServerUsed = True
			' Unless full addresses are searched, only the town part returned by AddressValidator
			' is looked up.
			If Not Belmeren.dss.Forms2.SystemInfo.IsSearchDisplayedAddressNumber Then
				address = AddressValidator.GetTown(address)
			End If
			' The same address variable is passed as both arguments, and the value it then holds
			' is used for the coordinate lookup and stored trimmed. Only a failed name match shows
			' a message; a failed coordinate lookup silently returns the empty point.
			If search.JustifyPlaceName(address, address) Then
				Dim x As String
				Dim y As String
				x = ""
				y = ""
				If search.GetPlaceBearing(address, x, y) Then
					Create = New RoutePoint(x, y, True)
					Create.Address = address.Trim
				End If
			Else
				MessageBox.Show(String.Format("{0}{1}{2}該当する住所が見つかりません。地図サーバーに登録されてない住所です。", address, ControlChars.NewLine, ControlChars.NewLine), "住所検索エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			End If
		End Using
	End Function
End Class
