' Builds an AxAMSRCHV20 search control logged in to the map server with the operator's credentials
' and a search limit of 12000; nothing keeps it, so the caller owns and disposes it.
Imports AxAMSRCHV20Lib
Imports Belmeren.dss.Forms2

''' <summary>
''' 地図検索コントロール生成クラス
''' </summary>
Public NotInheritable Class SearchManager

	''' <summary>
	''' 地図検索コントロールを生成する
	''' </summary>
	''' <param name="operatorInfo">オペレーター情報</param>
	''' <returns>地図検索コントロール</returns>
	Public Shared Function Create(ByVal operatorInfo As OperatorInfo) As AxAMSRCHV20
		Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(SearchManager))
		Dim search As New AxAMSRCHV20()
		search.BeginInit()
		' TryCast leaves OcxState as Nothing, instead of throwing, when the resource is missing or
		' of another type.
		search.OcxState = TryCast(resources.GetObject("MapSearch.OcxState"), System.Windows.Forms.AxHost.State)
		search.CreateControl()
		'サーバーへの接続
		search.SearchServerURL = MapControl.GetMapServerUrl()
		search.SearchServerUserID = operatorInfo.MapLoginId
		search.SearchServerPassword = operatorInfo.MapPassword
		search.SearchServerUsed = True
		search.MaxSearchCount = 12000
		search.EndInit()
		Return search
	End Function

End Class
