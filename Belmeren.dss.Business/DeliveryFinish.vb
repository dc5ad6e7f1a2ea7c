' Sends a web request for an order whose address encodes the order's ids and the current time.
' Finish asks GetRequestUrl for the address, issues the request, and reads the reply without using
' it.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

''' <summary>DeliveryFinish クラス<para />
''' </summary>
Public NotInheritable Class DeliveryFinish
	Private Sub New()
	End Sub

	Private Shared Function GetRequestUrl(divisionId As Integer, riderId As Integer, orderId As Integer, orderNo As Integer) As Uri
		Dim myPage As String = SystemInfo.Value("CompulsionCompletion")

		Dim param As StringBuilder = New StringBuilder()
		param.Append("mojimoji,")
		param.Append(divisionId.ToString())
		param.Append(",")
		param.Append(riderId.ToString())
		param.Append(",")
		param.Append(orderId.ToString())
		param.Append(",")
		' The timestamp is local time to the second, so two calls in the same second build the
		' same text.
		param.Append(DateTime.Now.ToString("yyyyMMddHHmmss"))
		param.Append(",")
		param.Append(orderNo.ToString())

		Dim encryption As String = Cryptic.Encrypt(param.ToString())

		Dim myUrl As String = myPage & encryption

		Return New Uri(myUrl)
	End Function

	''' <summary>
	''' A driver id of 0 sends nothing. A malformed URL throws before the Try and is not wrapped. A
	''' failure during the request is rethrown with the URL after a CRLF, and the original is kept
	''' as the inner exception.
	''' </summary>
	Public Shared Sub Finish( divisionId As Integer, driverId As Integer, orderId As Integer, orderNo As Integer )
		If driverId = 0 Then
			Return
		End If

		Dim req As WebRequest = WebRequest.Create(GetRequestUrl(divisionId, driverId, orderId, orderNo))

		Try
			Using res As WebResponse = req.GetResponse()
				Using s As Stream = res.GetResponseStream()
					Using rs As StreamReader = New StreamReader(s)
						Dim buf As String = rs.ReadToEnd()
					End Using
				End Using
			End Using
		Catch ex As Exception
			Throw New Exception(ex.Message & vbCr & vbLf & req.RequestUri.ToString(), ex)
		End Try
	End Sub
End Class
