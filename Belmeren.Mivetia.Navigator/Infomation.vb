' Fetches the operator division's news page over HTTP and rewrites it for display: logo paths
' point to local resources, the application folder is substituted in, and a style block and a
' script that swallows key presses are added to the head. Failures show a warning instead of being
' thrown.
Imports System.Windows
Imports Belmeren.dss.Forms2

Public NotInheritable Class Infomation
    ''' <summary>
    ''' お知らせの表示
    ''' </summary>
    Public Shared Function GetNewsPageSource(ByVal info As OperatorInfo) As String

        Dim html As String = ""

        Try

            Dim encoding = Text.Encoding.UTF8

            ' The division id is padded to four digits, so division 7 is requested as "0007".
            Using httpStream = Tools.Utilities.WebUtilities.CreateWebRequest(SystemInfo.NavigatorInfoUrl, String.Format("{0:0000}", info.DivisionId)).GetResponse().GetResponseStream()

                Using reader = New IO.StreamReader(httpStream, encoding)

                    html = reader.ReadToEnd()

                End Using

            End Using

            Dim buf = System.Text.Encoding.UTF8.GetBytes(html)
            html = System.Text.Encoding.UTF8.GetString(buf)

            If SystemInfo.IsQualera = True Then
                html = html.Replace("{0}mivetia_logo.jpg", "{0}Resources\qualera_logo.jpg")
            Else
                html = html.Replace("{0}mivetia_logo.jpg", "{0}Resources\mivetia_logo.jpg")
            End If

            ' The fetched page is used as a format string, so literal braces in it must be
            ' doubled; each {0}, including those in the logo paths above, becomes the application
            ' base directory.
            html = String.Format(html, System.AppDomain.CurrentDomain.BaseDirectory)

            ' キーボードショートカットを無効にするスクリプト
            Dim input As New System.Text.StringBuilder()
            input.AppendLine("<script language='JavaScript'> ")

            input.AppendLine("	window.document.onkeydown = function () { ")
            input.AppendLine("	    event.keyCode = null; ")
            input.AppendLine("	    return false; ")
            input.AppendLine("	} ")

            input.AppendLine("</script> ")

            input.AppendLine("</head>")

            html = Replace(html, "<head>", String.Format("<head>{0}<style type=""text/css"">{1}<!-- body {{font-size:small; line-height:16px; vertical-align:bottom; }} -->{2}</style>", ControlChars.NewLine, ControlChars.NewLine, ControlChars.NewLine))
            html = html.Replace("</head>", input.ToString())

            '行頭タブ挿入
            html = html.Replace("<font", "&#009;<font")
            html = html.Replace("<a", "&#009;<a")

        Catch ex As Exception

            Dim errMessage = ex.Message

            ' The configured URL is appended only when the message matches this exact text.
            If errMessage = "URI プレフィックスが認識されません。" Then
                errMessage &= String.Format("{0}{1}", ControlChars.NewLine, SystemInfo.NavigatorInfoUrl.ToString())
            End If

            Tools.Presentation.Windows.MessageWindow.Show("更新情報の取得に失敗しました。更新情報を表示せずに起動いたします。", errMessage, "更新情報", MessageBoxButton.OK, MessageBoxImage.Warning)

        End Try

        ' After a failure this is empty if the request failed; otherwise it is the text as last
        ' assigned.
        Return html

    End Function

End Class
