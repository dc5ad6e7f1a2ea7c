' Holds the criteria for an order search as settable properties, plus a parameter list for MySQL
' queries. Private predicates test one DataRow, or a set of related DataRows, against the string
' criteria, and each returns True when its criterion is unset. GetCollection is the public entry
' point: it delegates to GetCollection1 or GetCollection2 depending on
' SystemInfo.UseTemporaryTable. Set the criteria properties before calling it.
Option Strict On
Option Explicit On

Imports MySql.Data.MySqlClient

Imports Belmeren.dss.Common
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Forms2.Common
Imports Belmeren.Database
Imports Belmeren.Tools.Controls.Factory
Imports Belmeren.Tools.Utilities
Imports System.Data.DataTableExtensions
Imports Belmeren.dss.Common.ShopCall

''' <summary>受付検索処理を行います。</summary>
Partial Public NotInheritable Class OrderSearcher

#Region "フィールド"

	''' <summary>パラメータ</summary>
	Private ReadOnly _params As List(Of MySqlParameter) = New List(Of MySqlParameter)()

#End Region

#Region "プロパティ"
	''' <summary>会計日</summary>
	Public Property AccountFromDate As Date?

	''' <summary>会計日</summary>
	Public Property AccountToDate As Date?

	''' <summary>会社コード</summary>
	Public Property CampanyCode As String

	''' <summary>得意先CD</summary>
	Public Property ClientId As Integer

	''' <summary>顧客コード</summary>
	Public Property CustomerCode As String

	''' <summary>顧客名カナ</summary>
	Public Property CustomerKana As String

	''' <summary>顧客名</summary>
	Public Property CustomerName As String

	''' <summary>電話番号</summary>
	Public Property CustomerTelephone As String

	''' <summary>ドライバーコード</summary>
	Public Property DriverCode As String

	''' <summary>ドライバー名</summary>
	Public Property DriverName As String

	''' <summary>検索範囲開始</summary>
	Public Property FromDate As Date?

	''' <summary>会計日基準で検索する場合、True</summary>
	Public Property IsAccountDate As Boolean

	''' <summary>手配状況</summary>
	Public Property IsArrenge As Boolean

	''' <summary>チャーターの場合、True</summary>
	Public Property IsCharter As Boolean

	''' <summary>完了状態であるかどうか</summary>
	Public Property IsClosing As Boolean

	''' <summary>配送状況</summary>
	Public Property IsDeliver As Boolean

	''' <summary>配送日基準で検索する場合、True</summary>
	Public Property IsDeliverDate As Boolean

	''' <summary>前処理を抽出対象に含む場合、True</summary>
	Public Property IsFinish As Boolean

	''' <summary>確定状況</summary>
	Public Property IsFixed As Boolean

	''' <summary>宅配の場合、True</summary>
	Public Property IsHomeDelivery As Boolean

	''' <summary>混載の場合、True</summary>
	Public Property IsJoint As Boolean

	''' <summary>未確定を含むかどうか</summary>
	Public Property IsNotYet As Boolean

	''' <summary>入力状況</summary>
	Public Property IsReceipt As Boolean

	''' <summary>入力日基準で検索する場合、True</summary>
	Public Property IsReceiptDate As Boolean

	''' <summary>登録日時基準で検索する場合、True</summary>
	Public Property IsRegistDate As Boolean

	''' <summary>定期の場合、True</summary>
	Public Property IsRegular As Boolean

	''' <summary>予約伝票を対象とする場合、True</summary>
	Public Property IsReserve As Boolean

	''' <summary>自社車であるかどうか</summary>
	Public Property IsSeekingCar As Boolean

	''' <summary>スポットの場合、True</summary>
	Public Property IsSpot As Boolean

	''' <summary>スポット・レギュラーの場合、True</summary>
	Public Property IsSpotAndRegular As Boolean

	''' <summary>混載引当状況</summary>
	Public Property IsWaitJoint As Boolean

	''' <summary>営業所ID</summary>
	Public Property OperatorId As Integer

	''' <summary>受付番号</summary>
	Public Property OrderCode As String

	''' <summary>受付番号</summary>
	Public Property OrderCodes As String()

	''' <summary>受付ID</summary>
	Public Property OrderId As Integer

	''' <summary>検索パターン情報</summary>
	Public Property PatternInfo As PatternInfo

	''' <summary>検索範囲終了</summary>
	Public Property ToDate As Date?

	''' <summary>顧客検索対象</summary>
	Public Property SelectionCustomerType As Integer

#End Region

#Region "メソッド"

	''' <summary>指示条件([会社コード])に一致するかどうかを返します。</summary>
	''' <param name="account">会計情報</param>
	''' <returns>一致する場合、True</returns>
	Private Function ConditionCompanyCode(account As DataRow) As Boolean
		' Starting at True means a null or empty CampanyCode imposes no restriction, so every row
		' passes.
		Dim condition As Boolean = True
		Dim companyCode As String = CampanyCode
		If Not String.IsNullOrEmpty(companyCode) Then
			' IndexOf = 0 is a prefix match, so "12" matches "123" but not "012".
			' String.IndexOf(String) compares using the current culture, not ordinal rules. A
			' DBNull kaisha_code becomes an empty string through ToString and so fails any
			' non-empty code.
			condition = (account("kaisha_code").ToString.IndexOf(companyCode) = 0)
		End If
		Return condition
	End Function

	''' <summary>指示条件([顧客名カナ])に一致するかどうかを返します。</summary>
	''' <param name="client">得意先情報</param>
	''' <param name="receipt">入力者情報</param>
	''' <param name="deliver">配送者情報</param>
	''' <param name="account">会計情報</param>
	''' <returns>一致する場合、True</returns>
	Private Function ConditionCustomerKana( _
			client As DataRow, _
			receipt As DataRow, _
			deliver As DataRow, _
			account As DataRow) As Boolean
		' An unset CustomerKana lets every row through, so callers can leave it empty to skip this
		' filter.
		Dim condition As Boolean = True
		Dim kana As String = CustomerKana
		If Not String.IsNullOrEmpty(kana) Then
			' The kana is matched as a substring in any of the four rows, so "ヤマ" matches "ヤマダ" in
			' whichever row holds it. OrElse stops at the first hit, so later rows are not read
			' once one matches. All four rows must be non-null, and each must have a
			' kokyaku_mei_kana column, or the lookup throws.
			condition = _
					 (client("kokyaku_mei_kana").ToString.IndexOf(kana) <> -1) OrElse _
					 (receipt("kokyaku_mei_kana").ToString.IndexOf(kana) <> -1) OrElse _
					 (deliver("kokyaku_mei_kana").ToString.IndexOf(kana) <> -1) OrElse _
					 (account("kokyaku_mei_kana").ToString.IndexOf(kana) <> -1)
		End If
		Return condition
	End Function

	''' <summary>指示条件([顧客名])に一致するかどうかを返します。</summary>
	''' <param name="client">得意先情報</param>
	''' <param name="receipt">入力者情報</param>
	''' <param name="deliver">配送者情報</param>
	''' <param name="account">会計情報</param>
	''' <returns>一致する場合、True</returns>
	Private Function ConditionCustomerName( _
			client As DataRow, _
			receipt As DataRow, _
			deliver As DataRow, _
			account As DataRow) As Boolean
		' An unset CustomerName lets every row through.
		Dim condition As Boolean = True
		Dim name As String = CustomerName
		If Not String.IsNullOrEmpty(name) Then
			' Uses the same substring-in-any-row rule as the kana check, applied to kokyaku_mei.
			' Matching is case- and width-sensitive as stored, so a half-width name does not match
			' its full-width form.
			condition = _
					 (client("kokyaku_mei").ToString.IndexOf(name) <> -1) OrElse _
					 (receipt("kokyaku_mei").ToString.IndexOf(name) <> -1) OrElse _
					 (deliver("kokyaku_mei").ToString.IndexOf(name) <> -1) OrElse _
					 (account("kokyaku_mei").ToString.IndexOf(name) <> -1)
		End If
		Return condition
	End Function

	''' <summary>指示条件([電話番号])に一致するかどうかを返します。</summary>
	''' <param name="client">得意先情報</param>
	''' <param name="receipt">入力者情報</param>
	''' <param name="deliver">配送者情報</param>
	''' <param name="account">会計情報</param>
	''' <returns>一致する場合、True</returns>
	Private Function ConditionCustomerTelephone( _
			client As DataRow, _
			receipt As DataRow, _
			deliver As DataRow, _
			account As DataRow) As Boolean
		' An unset CustomerTelephone lets every row through.
		Dim condition As Boolean = True
		Dim telephone As String = CustomerTelephone
		If Not String.IsNullOrEmpty(telephone) Then
			' The number is matched as a raw substring against the stored tel text, so formatting
			' must agree with storage. "1234" matches "03-1234-5678", but "0312345678" does not.
			condition = _
					 (client("tel").ToString.IndexOf(telephone) <> -1) OrElse _
					 (receipt("tel").ToString.IndexOf(telephone) <> -1) OrElse _
					 (deliver("tel").ToString.IndexOf(telephone) <> -1) OrElse _
					 (account("tel").ToString.IndexOf(telephone) <> -1)
		End If
		Return condition
	End Function


	''' <summary>
	''' Returns the search results as an ObservableCollection of OrderRow. The implementation is
	''' chosen per call by a system-wide flag.
	''' </summary>
	Public Function GetCollection() As System.Collections.ObjectModel.ObservableCollection(Of OrderRow)
           ' The flag is read on every call, so changing SystemInfo.UseTemporaryTable at run time
           ' switches which implementation later searches use.
           If SystemInfo.UseTemporaryTable Then
               Return GetCollection1()
           Else
               Return GetCollection2()
           End If
       End Function


#End Region

End Class
