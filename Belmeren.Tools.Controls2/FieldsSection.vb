Imports System.Configuration
Imports System.Globalization
Imports System.Windows
Imports Infragistics.Windows.DataPresenter

''' <summary>
''' 一覧画面の表示項目を保存する構成セクションの基本クラスです。項目は派生クラスが ConfigurationProperty で宣言します。
''' 列情報は 1 列ずつ「名前|表示状態|幅|位置;」と書いた文字列です。
''' </summary>
Public MustInherit Class FieldsSection
    Inherits ConfigurationSection

    ''' <summary>
    ''' 列情報 (GetFieldInfoString をつないだ文字列)
    ''' </summary>
    <ConfigurationProperty("FieldInfos", DefaultValue:="")>
    Public Property FieldInfos() As String
        Get
            Return CType(Me("FieldInfos"), String)
        End Get
        Set(ByVal value As String)
            Me("FieldInfos") = value
        End Set
    End Property

    ''' <summary>
    ''' 1 列の情報「名前|表示状態|幅|位置;」を返す。
    ''' </summary>
    Public Shared Function GetFieldInfoString(ByVal field As Field) As String
        Dim position As Integer = If(field.Owner Is Nothing, -1, field.Owner.Fields.IndexOf(field))
        Return String.Join("|", field.Name, field.Visibility.ToString(), field.Width.ToString("R", CultureInfo.InvariantCulture), position.ToString(CultureInfo.InvariantCulture)) & ";"
    End Function

    ''' <summary>
    ''' 全列の情報 (画面を開いたときの既定の並び) を返す。
    ''' </summary>
    Public Shared Function GetDefaultFieldsInfo(ByVal fields As FieldCollection) As String
        Dim fieldInfos As String = ""
        For Each f As Field In fields
            fieldInfos &= GetFieldInfoString(f)
        Next
        Return fieldInfos
    End Function

    ''' <summary>
    ''' 列情報 (名前, 表示状態, 幅, 位置) を列に当てる。読めない値は当てない。
    ''' </summary>
    Public Shared Sub SetField(ByVal field As Field, ByVal info As String())
        Dim visibility As Visibility
        If [Enum].TryParse(info(1), visibility) Then
            field.Visibility = visibility
        End If
        Dim width As Double
        If Double.TryParse(info(2), NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, width) Then
            field.Width = width
        End If
        Dim position As Integer
        If field.Owner IsNot Nothing AndAlso Integer.TryParse(info(3), position) Then
            Dim fields As FieldCollection = field.Owner.Fields
            If position >= 0 AndAlso position < fields.Count Then
                fields.Move(fields.IndexOf(field), position)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 構成ファイルから型の名前のセクションを得る。なければ加える (保存すると書かれる)。構成ファイルがなければ Nothing。
    ''' </summary>
    Public Shared Function GetSection(Of T As {FieldsSection, New})(ByVal config As Configuration) As T
        If config Is Nothing Then
            Return Nothing
        End If
        Dim name As String = GetType(T).Name
        Dim section As T = TryCast(config.GetSection(name), T)
        If section Is Nothing Then
            section = New T()
            config.Sections.Add(name, section)
        End If
        Return section
    End Function

    ''' <summary>
    ''' 列の情報をアプリケーション構成ファイルのセクションに保存する。
    ''' </summary>
    Public Shared Sub SaveFieldsFromConfigSection(Of T As {FieldsSection, New})(ByVal fields As FieldCollection)
        Try
            Dim config As Configuration = Belmeren.Tools.Utilities.ConfigurationExpress.GetConfiguration()
            Dim section As T = GetSection(Of T)(config)
            If section Is Nothing Then
                Return
            End If
            section.FieldInfos = GetDefaultFieldsInfo(fields)
            config.Save(ConfigurationSaveMode.Modified)
        Catch ex As ConfigurationErrorsException
        End Try
    End Sub

    ''' <summary>
    ''' アプリケーション構成ファイルのセクションに保存した列の情報を列に当てる。その名前の列がない情報は捨てる。
    ''' </summary>
    Public Shared Sub SetFieldsFromConfigSection(Of T As {FieldsSection, New})(ByVal fields As FieldCollection)
        Try
            Dim section As T = GetSection(Of T)(Belmeren.Tools.Utilities.ConfigurationExpress.GetConfiguration())
            If section IsNot Nothing Then
                SetFields(fields, section.FieldInfos)
            End If
        Catch ex As ConfigurationErrorsException
        End Try
    End Sub

    Friend Shared Sub SetFields(ByVal fields As FieldCollection, ByVal fieldInfos As String)
        If String.IsNullOrEmpty(fieldInfos) Then
            Return
        End If
        For Each info As String In fieldInfos.Split(";"c)
            Dim values As String() = info.Split("|"c)
            If values.Length >= 4 AndAlso fields.IndexOf(values(0)) <> -1 Then
                SetField(fields(values(0)), values)
            End If
        Next
    End Sub

End Class
