' Sends a batch of addresses to the area price server and turns its XML reply into a travel price.
' Callers queue addresses with Add or reset them with Clear. GetPrice builds the request with
' GetRequestXml and posts it to SystemInfo.AreaPriceUrl through XmlRequester. It then reads the
' Result, Price, Comment and ErrMsg elements and shows each problem to the user in a dialog.
' HasError is reset at the start of each GetPrice call.
Imports System.Text
Imports System.Net
Imports System.Xml
Imports System.Xml.Linq
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

''' <summary>
''' エリア料金検索クラス
''' </summary>
Public NotInheritable Class AreaSearcher
	Private ReadOnly _addressList As New List(Of XElement)()
	Private ReadOnly _divisionId As Integer = 0
	Private ReadOnly _patternId As Integer = 0
	Private _HasError As Boolean

	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <param name="divisionId">部門ID</param>
	''' <param name="patternId">パターンID</param>
	Public Sub New(ByVal divisionId As Integer, ByVal patternId As Integer)
		Me._divisionId = divisionId
		Me._patternId = patternId
	End Sub

	''' <summary>
	''' エラーが発生したかどうか
	''' </summary>
	Public Property HasError As Boolean
		Get
			Return _HasError
		End Get
		Private Set(value As Boolean)
			_HasError = value
		End Set
	End Property

	''' <summary>
	''' 住所追加
	''' </summary>
	''' <param name="address">住所</param>
	Public Sub Add(ByVal address As String)
		Me._addressList.Add(New XElement("Address", address))
	End Sub

	''' <summary>
	''' クリア
	''' </summary>
	Public Sub Clear()
		Me._addressList.Clear()
	End Sub

	''' <summary>
	''' エリア区間料金サーバーに住所リスト(_addressList)を送信し、移動料金を返す。
	''' </summary>
	''' <returns>Decimal エリア区間料金</returns>
	Public Function GetPrice() As Decimal
		Dim twoStepsflag As Boolean = False
		' -1 marks that no price was read; it is turned into 0 before returning, so callers see 0
		' both for a missing price and for a caught failure.
		Dim result As Decimal = -1 ' エラー戻り
		Try
			HasError = False
			' サーバーに要求、XML応答を受け取り
			Dim responseXml As String = XmlRequester.GetXml(SystemInfo.AreaPriceUrl, GetRequestXml())

			' An empty reply returns 0 at once without setting HasError.
			If String.IsNullOrEmpty(responseXml) Then
				Using owner As New Form() With {.TopMost = True}
					MessageBox.Show(owner,
									String.Format("エリア料金取得に失敗しました。{0}サーバーから空の文字列が返されました。", vbCrLf),
									"エリア料金取得",
									MessageBoxButtons.OK,
									MessageBoxIcon.Exclamation)
				End Using
				Return 0
			End If

			Dim xml = XDocument.Parse(responseXml)
			' Only the first Result element counts; when it is True, a negative price is not
			' reported through ErrMsg below.
			Dim twoStepsValues As IEnumerable(Of String) = (From ts In xml.Descendants("Result") Select ts.Value)
			If twoStepsValues IsNot Nothing AndAlso twoStepsValues.Any Then
				' Result(要素)はbool型で返却される値
				twoStepsflag = Boolean.Parse(twoStepsValues.First)
			End If

			' Only the first Price element is used; if none is present, result stays -1.
			Dim res = From price In xml.Descendants("Price") Select CDec(price.Value)
			If res.Any Then
				result = res.First
			End If

			If xml.Descendants("Comment") IsNot Nothing Then
				Dim comment = (From c In xml.Descendants("Comment") Select c.Value)
				If comment.Any Then
					Using owner As New Form() With {.TopMost = True}
						MessageBox.Show(owner, comment.First, "エリア料金")
					End Using
				End If
			End If

			' Example: a reply with Price -5 and Result False shows the first ErrMsg and returns
			' -5, because only exactly -1 is mapped to 0.
			If twoStepsflag = False AndAlso result < 0 Then
				Dim errMsg = (From err In xml.Descendants("ErrMsg") Select err.Value)
				If errMsg IsNot Nothing AndAlso errMsg.Any Then
					' エラーダイアログ
					Using owner As New Form() With {.TopMost = True}
						MessageBox.Show(owner,
										String.Format("エリア料金取得に失敗しました。{0}", errMsg.First),
										"エリア料金取得",
										MessageBoxButtons.OK,
										MessageBoxIcon.Exclamation)
					End Using
				End If
			End If
		Catch ex As UriFormatException
			Using owner As New Form() With {.TopMost = True}
				MessageBox.Show(owner,
								"エリア料金取得に失敗しました" & vbCrLf & ex.Message & vbCrLf & "開発元に確認してください。",
								"エリア料金取得",
								MessageBoxButtons.OK,
								MessageBoxIcon.Exclamation)
			End Using
			HasError = True
		Catch ex As XmlException
			Using owner As New Form() With {.TopMost = True}
				MessageBox.Show(owner,
								"エリア料金取得に失敗しました" & vbCrLf & "サーバーから返却された XML の構文が不正です。",
								"エリア料金取得",
								MessageBoxButtons.OK,
								MessageBoxIcon.Exclamation)
			End Using
			HasError = True
		Catch ex As WebException
			' Unlike the other dialogs, this one has no topmost owner form.
			MessageBox.Show("エリア料金取得に失敗しました" & vbCrLf & "区間料金サーバーへ接続できません。",
							"エリア料金取得",
							MessageBoxButtons.OK,
							MessageBoxIcon.Exclamation)
			HasError = True
		End Try

		If result = -1 Then
			result = 0
		End If

		Return result
	End Function

	''' <summary>
	''' エリア区間料金サーバーへの送信テキストを得る。
	''' </summary>
	''' <returns>String</returns>
	Public Function GetRequestXml() As String
		' XDocument.ToString omits the XML declaration. With division 3, pattern 7 and two
		' addresses, the text is "3,7," followed by the indented Area element holding two Address
		' children.
		Dim areaList = New XDocument(New XDeclaration("1.0", "UTF-8", Nothing),
									 New XElement("Area", Me._addressList.ToArray()))

		Dim request As StringBuilder = New StringBuilder()
		request.Append(Me._divisionId.ToString())
		request.Append(",")
		request.Append(Me._patternId.ToString())
		request.Append(",")
		request.Append(areaList.ToString())

		Return request.ToString()
	End Function

End Class
