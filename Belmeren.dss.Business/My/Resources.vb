Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace My.Resources

    ''' <summary>
    ''' 画面の画像リソース: 背景の模様、画面名の帯、ボタンの絵。画像ファイルは同梱されないため、
    ''' 同じ大きさと色合いの画像をその場で描きます。
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCode(),
     Global.System.Runtime.CompilerServices.CompilerGenerated()>
    Friend Module Resources

        ''' <summary>
        ''' These three pale colours are the gradient end colours Backdrop uses. The banners use
        ''' named system colours instead.
        ''' </summary>
        Private ReadOnly Blue As Color = Color.FromArgb(222, 235, 247)
        Private ReadOnly Green As Color = Color.FromArgb(226, 240, 217)
        Private ReadOnly Sand As Color = Color.FromArgb(250, 242, 224)

        ''' <summary>請求書発行の検索欄の背景</summary>
        Friend ReadOnly Property bill_statement_search_back_ As Bitmap
            Get
                ' Every read draws a new Bitmap, so repeated reads return separate images and
                ' nothing is cached.
                Return Backdrop(Blue)
            End Get
        End Property

        ''' <summary>合算請求の検索欄の背景</summary>
        Friend ReadOnly Property bill_total_search_back_01 As Bitmap
            Get
                Return Backdrop(Blue)
            End Get
        End Property

        ''' <summary>合算請求明細の見出しの背景</summary>
        Friend ReadOnly Property bill_total_search_back_02 As Bitmap
            Get
                Return Backdrop(Green)
            End Get
        End Property

        ''' <summary>受注画面の枠の背景</summary>
        Friend ReadOnly Property order_bg001 As Bitmap
            Get
                Return Backdrop(Sand)
            End Get
        End Property

        ''' <summary>支払情報の背景</summary>
        Friend ReadOnly Property order_bg003 As Bitmap
            Get
                Return Backdrop(Sand)
            End Get
        End Property

        ''' <summary>料金欄の見出しの絵</summary>
        Friend ReadOnly Property order_bg004 As Bitmap
            Get
                Return Backdrop(Green)
            End Get
        End Property

        ''' <summary>料金欄の見出しの絵</summary>
        Friend ReadOnly Property order_bg005 As Bitmap
            Get
                Return Backdrop(Blue)
            End Get
        End Property

        ''' <summary>請求先欄の背景</summary>
        Friend ReadOnly Property order_bg007 As Bitmap
            Get
                Return Backdrop(Sand)
            End Get
        End Property

        ''' <summary>料金欄の見出しの帯</summary>
        Friend ReadOnly Property order_charge_header As Bitmap
            Get
                ' The banners use two colours, SteelBlue and SeaGreen. Each banner's size is given
                ' by its own width and height arguments.
                Return Banner(Color.SteelBlue, 600, 24)
            End Get
        End Property

        ''' <summary>経由地欄の見出しの帯</summary>
        Friend ReadOnly Property stopat_title As Bitmap
            Get
                Return Banner(Color.SeaGreen, 120, 20)
            End Get
        End Property

        ''' <summary>重複顧客検索の見出しの帯</summary>
        Friend ReadOnly Property mst_search_duplicate As Bitmap
            Get
                Return Banner(Color.SteelBlue, 800, 60)
            End Get
        End Property

        ''' <summary>顧客登録の画面名の帯</summary>
        Friend ReadOnly Property mst_customer_reg As Bitmap
            Get
                Return Banner(Color.SteelBlue, 800, 82)
            End Get
        End Property

        ''' <summary>顧客グループ検索の画面名の帯</summary>
        Friend ReadOnly Property mst_company_search As Bitmap
            Get
                Return Banner(Color.SteelBlue, 800, 82)
            End Get
        End Property

        ''' <summary>付加料金検索の画面名の帯</summary>
        Friend ReadOnly Property mst_price_supplement_search As Bitmap
            Get
                Return Banner(Color.SeaGreen, 800, 82)
            End Get
        End Property

        ''' <summary>付加料金登録の画面名の帯</summary>
        Friend ReadOnly Property mst_price_supplement_reg As Bitmap
            Get
                Return Banner(Color.SeaGreen, 800, 82)
            End Get
        End Property

        ''' <summary>待機場所登録の画面名の帯</summary>
        Friend ReadOnly Property mst_rider_standby_reg As Bitmap
            Get
                Return Banner(Color.SeaGreen, 800, 82)
            End Get
        End Property

        ''' <summary>検索ボタンの絵 (ペン)</summary>
        Friend ReadOnly Property pen As Bitmap
            Get
                ' The glyph images all use the same 16×16 drawing and differ only in the
                ' character.
                Return Glyph("✎")
            End Get
        End Property

        ''' <summary>郵便番号ボタンの絵</summary>
        Friend ReadOnly Property zip As Bitmap
            Get
                Return Glyph("〒")
            End Get
        End Property

        ''' <summary>住所ボタンの絵 (家)</summary>
        Friend ReadOnly Property house3 As Bitmap
            Get
                Return Glyph("⌂")
            End Get
        End Property

        ''' <summary>並べて敷く淡い色の背景 (上から下へ少し濃くなる)</summary>
        Private Function Backdrop(ByVal color As Color) As Bitmap
            ' The tile is 16×64 and meant to be repeated. It shades from white at the top to the
            ' given colour at the bottom.
            Dim image As New Bitmap(16, 64)
            ' Using disposes the Graphics and the brush. The bitmap itself is returned and is not
            ' disposed here.
            Using g = Graphics.FromImage(image), brush As New LinearGradientBrush(New Rectangle(0, 0, 16, 64), Color.White, color, LinearGradientMode.Vertical)
                g.FillRectangle(brush, 0, 0, 16, 64)
            End Using
            Return image
        End Function

        ''' <summary>左から右へ淡くなる色の帯</summary>
        Private Function Banner(ByVal color As Color, ByVal width As Integer, ByVal height As Integer) As Bitmap
            Dim image As New Bitmap(width, height)
            ' The banner's gradient is the reverse of Backdrop's: it runs left to right, from the
            ' given colour to white.
            Using g = Graphics.FromImage(image), brush As New LinearGradientBrush(New Rectangle(0, 0, width, height), color, Color.White, LinearGradientMode.Horizontal)
                g.FillRectangle(brush, 0, 0, width, height)
            End Using
            Return image
        End Function

        ''' <summary>16×16 の透明な地に文字 1 つの絵</summary>
        Private Function Glyph(ByVal text As String) As Bitmap
            Dim image As New Bitmap(16, 16)
            ' The text is drawn in a 9-point bold font from the system's default font family.
            Using g = Graphics.FromImage(image), font As New Font(SystemFonts.DefaultFont.FontFamily, 9.0F, FontStyle.Bold)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                Dim size = g.MeasureString(text, font)
                ' The character is centred by offsetting it by half the space left over. Example:
                ' a measured width of 12 gives x = (16 − 12) / 2 = 2. A measurement wider than 16
                ' gives a negative offset, and the edges are clipped.
                g.DrawString(text, font, Brushes.DimGray, (16 - size.Width) / 2, (16 - size.Height) / 2)
            End Using
            Return image
        End Function

    End Module

End Namespace
