' Checks whether an address's town part is on the AxAMSRCHV20 search control's place-name list,
' and keeps the results of the latest check. The constructor builds the control and logs it in
' with the operator's map credentials. Validate cuts the town out with GetTown, asks the control
' about it, and only then fetches the justified address. Town and JustifyAddress then expose those
' results.
Imports System
Imports AxAMSRCHV20Lib
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.Integration
Imports Belmeren.Tools.Utilities.CommonModule
Imports Belmeren.dss.Forms2

''' <summary>
''' 住所検証クラス
''' </summary>
Public NotInheritable Class AddressValidator
	Implements IDisposable

	''' <summary>オペレーター情報</summary>
	Private ReadOnly m_operatorInfo As OperatorInfo
	''' <summary>地図検証用コントロール</summary>
	Private WithEvents _search As AxAMSRCHV20

	''' <summary>
	''' Both stay empty until Validate runs; JustifyAddress is rewritten only when the town check
	''' passes, so after a failed check it may still hold an earlier call's value.
	''' </summary>
	Private _justifyAddress As String = ""
	Private _town As String = ""

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByVal operatorInfo As OperatorInfo)

		WindowsFormsHost.EnableWindowsFormsInterop()
		Me.m_operatorInfo = operatorInfo
		Me.Initialize()
	End Sub

#Region "Dispose"
	''' <summary>
	''' リソースを解放する
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	' 重複する呼び出しを検出するには
	Private ReadOnly _disposedValue As Boolean

	Protected Sub Dispose(ByVal disposing As Boolean)
		If Me._disposedValue = False Then
			If disposing Then
				' Skips a control that is already disposed.
				If Not Me._search.IsDisposed Then
					Me._search.Dispose()
				End If
			End If
		End If
	End Sub
#End Region

	''' <summary>
	''' 正式な地名リストにおける地名を検索する
	''' </summary>
	Public ReadOnly Property JustifyAddress() As String
		Get
			Return Me._justifyAddress
		End Get
	End Property

	''' <summary>
	''' 住所から地名部分を抜き出す
	''' </summary>
	Public ReadOnly Property Town() As String
		Get
			Return Me._town
		End Get
	End Property

	''' <summary>
	''' 初期化
	''' </summary>
	Public Sub Initialize()
		Dim sr As New System.ComponentModel.ComponentResourceManager(GetType(AddressSearchForm))
		Me._search = New AxAMSRCHV20
		' The saved OcxState from AddressSearchForm's resources is applied inside
		' BeginInit/EndInit and before CreateControl; the server settings follow once the control
		' exists.
		CType(Me._search, ISupportInitialize).BeginInit()
		' OCX コンテナを作成
		Me._search.OcxState = DirectCast(sr.GetObject("MapSearch.OcxState"), System.Windows.Forms.AxHost.State)
		' OCX を作成
		Me._search.CreateControl()
		'サーバーへの接続
		Me._search.SearchServerURL = MapControl.GetMapServerUrl()
		Me._search.SearchServerUserID = Me.m_operatorInfo.MapLoginId
		Me._search.SearchServerPassword = Me.m_operatorInfo.MapPassword
		Me._search.SearchServerUsed = True
		CType(Me._search, System.ComponentModel.ISupportInitialize).EndInit()
	End Sub

#Region "========================================================= Validate ==="
	''' <summary>
	''' 正式な地名リストにおける地名を取得する
	''' </summary>
	''' <param name="address">住所</param>
	''' <returns>正式な地名</returns>
	Public Function GetJustifyPlaceName(ByVal address As String) As String
		' Whatever estimateAddress holds after the control call is returned, so the normalized
		' input comes back if the control leaves it unchanged; the call's success flag is ignored
		' here.
		Dim estimateAddress As String = address.Normalize

		Me._search.JustifyPlaceName(address, estimateAddress)
		Return estimateAddress
	End Function

	''' <summary>
	''' 住所から地名部分を抜き出す
	''' </summary>
	''' <param name="address">住所</param>
	''' <returns>地名部分</returns>
	Public Shared Function GetTown(ByVal address As String) As String
		Dim townNo As Match = Regex.Match(address, "\d")
		If townNo.Length = 0 Then
			Return address
		End If

		Dim darshNo As Match = Regex.Match(address, "\d条")
		' Example: "AB1条CD2" gives "AB", then the loop adds "1条CD" and stops at "2". If the digit
		' before 条 is not the address's first digit (as in "AB12条"), the loop exits at once and
		' "AB" is returned.
		Dim result As String = Left(address, townNo.Index)

		If darshNo.Length <> 0 Then
			For index As Integer = darshNo.Index To address.Count - 1
				If IsNumeric(address(index)) AndAlso index <> townNo.Index Then
					Exit For
				End If
				result &= address(index)
			Next
		End If

		Return result
	End Function

	''' <summary>
	''' 正式な地名リストに存在する地名か検証する
	''' </summary>
	''' <param name="address">住所</param>
	''' <returns>正式な地名リストに存在する場合 True</returns>
	Public Function Validate(ByVal address As String) As Boolean
		Me._town = AddressValidator.GetTown(address)
		Validate = Me._search.IsPlaceNameOK(Me._town)

		If Validate Then
			Validate = Me._search.JustifyPlaceName(address, Me._justifyAddress)

			'先頭3文字が一致している場合のみOKとする
			If Validate AndAlso address.Length >= 3 AndAlso Me._justifyAddress.Length >= 3 Then
				Dim addrHead As String = Left(address, 3)
				Dim justifyHead As String = Left(Me._justifyAddress, 3)
				Validate = addrHead = justifyHead
			End If
		End If
	End Function
#End Region
End Class
