' Opens a Google Maps route search with the system's default URL handler, passing both places
' URL-encoded as UTF-8 and the server's current time as the departure date and time.
Imports System.Web

''' <summary>
''' Google マップ操作クラス
''' </summary>
Public NotInheritable Class GoogleMaps

	Public Shared Sub SearchRoute(ByVal from As String, ByVal [to] As String)
		'-- URLをエンコードして Google マップに繋げる
		System.Diagnostics.Process.Start(String.Format("http://www.google.co.jp/maps?ie=utf8&f=d&dirflg=r&saddr={0}&daddr={1}&ttype=dep&date={2:M/d}&time={2:H:m}",
													   HttpUtility.UrlEncode(from, System.Text.Encoding.UTF8),
													   HttpUtility.UrlEncode([to], System.Text.Encoding.UTF8),
													   Belmeren.Tools.Utilities.ServerDate.Now()))
	End Sub

End Class
