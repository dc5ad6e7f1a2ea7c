Namespace My.Resources

    ''' <summary>
    ''' このプロジェクトの画像リソース。画像はアセンブリに埋め込まれたファイルから読み込みます。
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCode(),
     Global.System.Runtime.CompilerServices.CompilerGenerated()>
    Friend Module Resources

        ''' <summary>住所検索フォームの背景</summary>
        Friend ReadOnly Property map_address_back01() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("map_address_back01.png")
            End Get
        End Property

        Private Function GetBitmap(ByVal name As String) As Global.System.Drawing.Bitmap
            Dim assembly = GetType(Resources).Assembly
            Using stream = assembly.GetManifestResourceStream("Belmeren.dss.Map.Resources." & name)
                ' The bitmap is copied so that it does not depend on the stream once it is closed.
                Using image As New Global.System.Drawing.Bitmap(stream)
                    Return New Global.System.Drawing.Bitmap(image)
                End Using
            End Using
        End Function

    End Module

End Namespace
