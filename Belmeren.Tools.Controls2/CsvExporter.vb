Imports System.IO
Imports System.Text

''' <summary>
''' 表のデータを CSV ファイルに書き出す基本クラスです。GetFileName で保存先を選び、Execute で書き出します。
''' </summary>
Public MustInherit Class CsvExporter

    ''' <summary>
    ''' 項目の区切り文字です。
    ''' </summary>
    Public Enum CsvSeparator
        ''' <summary>カンマ</summary>
        Comma
        ''' <summary>タブ</summary>
        Tab
    End Enum

    ''' <summary>
    ''' Stays empty until GetFileName succeeds. Execute writes nothing while it is empty.
    ''' </summary>
    Private _fileName As String = ""

    ''' <summary>
    ''' 項目の区切り文字を取得または設定します。既定はカンマです。
    ''' </summary>
    Public Property Separator As CsvSeparator = CsvSeparator.Comma

    ''' <summary>
    ''' すべての項目をダブルクォートで囲むかを取得または設定します。
    ''' 囲まないときも、区切り文字・ダブルクォート・改行を含む項目は囲みます。
    ''' </summary>
    Public Property IsQuote As Boolean

    ''' <summary>
    ''' 保存先のファイルを利用者に選ばせます。選ばれなければ False を返します。
    ''' </summary>
    Public Function GetFileName() As Boolean
        Using dialog As New SaveFileDialog()
            dialog.Filter = "CSVファイル(*.csv)|*.csv|テキストファイル(*.txt)|*.txt|すべてのファイル(*.*)|*.*"
            dialog.DefaultExt = "csv"
            dialog.AddExtension = True
            dialog.OverwritePrompt = True
            ' On cancel the earlier chosen file, if any, is kept for Execute.
            If dialog.ShowDialog() <> DialogResult.OK Then
                Return False
            End If
            _fileName = dialog.FileName
            Return True
        End Using
    End Function

    ''' <summary>
    ''' 見出し行とデータ行を、指定した文字コードで保存先に書き出します。書き出せなければ False を返します。
    ''' </summary>
    Public Function Execute(ByVal encoding As Encoding) As Boolean
        ' Execute called without a successful GetFileName returns False and touches no file.
        If String.IsNullOrEmpty(_fileName) Then
            Return False
        End If
        Try
            ' False overwrites an existing file. StreamWriter writes the encoding's preamble if it
            ' has one; Encoding.UTF8, for example, writes a byte order mark.
            Using writer As New StreamWriter(_fileName, False, encoding)
                ' Rows end in CR LF. A quoted value may still hold its own line breaks inside the
                ' quotes.
                writer.NewLine = vbCrLf
                writer.WriteLine(FormatLine(GetHeaders().Cast(Of Object)()))
                For Each values In GetRows()
                    writer.WriteLine(FormatLine(values))
                Next
            End Using
            Return True
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 見出し (列名) を返します。
    ''' </summary>
    Protected MustOverride Function GetHeaders() As IEnumerable(Of String)

    ''' <summary>
    ''' データ行ごとの値を、見出しと同じ並びで返します。
    ''' </summary>
    Protected MustOverride Function GetRows() As IEnumerable(Of IEnumerable(Of Object))

    Private Function FormatLine(ByVal values As IEnumerable(Of Object)) As String
        Dim separatorText = If(Separator = CsvSeparator.Tab, vbTab, ",")
        Return String.Join(separatorText, values.Select(Function(value) FormatValue(value, separatorText)))
    End Function

    Private Function FormatValue(ByVal value As Object, ByVal separatorText As String) As String
        ' Nothing and DBNull become an empty field. Other values go through Convert.ToString,
        ' which formats numbers and dates in the current culture.
        Dim text = If(value Is Nothing OrElse TypeOf value Is DBNull, "", Convert.ToString(value))
        ' Example: He said "hi" becomes "He said ""hi""". The value a,b is quoted with the comma
        ' separator but written as is with the tab separator.
        Dim needsQuote = IsQuote OrElse text.Contains(separatorText) OrElse text.Contains("""") OrElse
                         text.Contains(vbCr) OrElse text.Contains(vbLf)
        If needsQuote Then
            Return """" & text.Replace("""", """""") & """"
        End If
        Return text
    End Function

End Class
