Imports System.Configuration
Imports System.Windows
Imports Infragistics.Windows.DataPresenter

''' <summary>
''' 一覧画面の列情報 (項目ごとの表示状態・幅・位置) を保存する構成セクションの基本クラスです。
''' 派生クラスごとに、その型の名前のセクションとしてアプリケーションの構成ファイル (*.exe.config) に保存します。
''' </summary>
Public MustInherit Class FieldsSection
    Inherits ConfigurationSection

    ''' <summary>
    ''' 列情報 ("項目名|表示状態|幅|位置;..." の形、<see cref="GetFieldInfoString"/> をつないだもの)
    ''' </summary>
    <ConfigurationProperty("fields", DefaultValue:="")>
    Public Property Fields As String
        Get
            ' The indexer key must match the name in the ConfigurationProperty attribute; when
            ' nothing is stored, the default "" is returned.
            Return CStr(Me("fields"))
        End Get
        Set(value As String)
            Me("fields") = value
        End Set
    End Property

    ''' <summary>
    ''' 項目の今の表示・非表示を "項目名=Visible;項目名=Collapsed;..." の文字列にします。
    ''' </summary>
    Public Shared Function GetDefaultFieldsInfo(fields As FieldCollection) As String
        ' For example, field A visible and field B collapsed give "A=Visible;B=Collapsed", with no
        ' trailing separator.
        Return String.Join(";", fields.Select(Function(f) f.Name & "=" & f.Visibility.ToString()))
    End Function

    ''' <summary>
    ''' 1 項目の列情報「項目名|表示状態|幅|位置;」を返します。画面が項目ごとにつないで保存し、<see cref="SetField"/> で戻します。
    ''' </summary>
    Public Shared Function GetFieldInfoString(field As Field) As String
        ' -1 marks a field without an owner; SetField ignores a negative position.
        Dim position = If(field.Owner Is Nothing, -1, field.Owner.Fields.IndexOf(field))
        ' Invariant culture keeps a width of 120.5 as "120.5" on every locale, matching the parse
        ' in SetField. An example entry is "Name|Visible|120.5|0;".
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0}|{1}|{2}|{3};", field.Name, field.Visibility, field.Width, position)
    End Function

    ''' <summary>
    ''' 列情報 (項目名, 表示状態, 幅, 位置) を項目に当てます。読めない値は当てません。
    ''' </summary>
    Public Shared Sub SetField(field As Field, info As String())
        Dim visibility As Visibility
        ' Text that is not a Visibility name leaves the current visibility as it is.
        If [Enum].TryParse(info(1), visibility) Then field.Visibility = visibility
        Dim width As Double
        ' Parsed with the same invariant culture used when writing, so saved widths read back the
        ' same on any locale.
        If Double.TryParse(info(2), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, width) Then field.Width = width
        Dim position As Integer
        ' Needs an owner and a position inside the collection, so the -1 written for an ownerless
        ' field never moves anything.
        If field.Owner IsNot Nothing AndAlso Integer.TryParse(info(3), position) AndAlso position >= 0 AndAlso position < field.Owner.Fields.Count Then
            ' Moves the field from its current index to the saved one, which shifts the fields
            ' between the two positions.
            field.Owner.Fields.Move(field.Owner.Fields.IndexOf(field), position)
        End If
    End Sub

    ''' <summary>
    ''' 項目の今の列情報を <see cref="GetFieldInfoString"/> でつないだ文字列にします。
    ''' </summary>
    Friend Shared Function GetFieldInfoStrings(fields As FieldCollection) As String
        ' Each entry already ends in ';', so plain concatenation yields a string that
        ' SetFieldsFromInfoStrings can split.
        Return String.Concat(fields.Select(AddressOf GetFieldInfoString))
    End Function

    ''' <summary>
    ''' GetFieldInfoStrings の文字列のとおりに列を戻します。文字列にない項目、項目にない名前はそのままです。
    ''' </summary>
    Friend Shared Sub SetFieldsFromInfoStrings(fields As FieldCollection, info As String)
        ' An empty or missing string leaves all fields untouched.
        If String.IsNullOrEmpty(info) Then Return
        ' The trailing ';' yields an empty last entry; it splits into one part and fails the
        ' length check. Entries are applied in saved order, so "A|Visible|100|1;B|Collapsed|80|0;"
        ' moves A to index 1 and then B to index 0.
        For Each values In info.Split(";"c).Select(Function(entry) entry.Split("|"c))
            If values.Length >= 4 AndAlso fields.IndexOf(values(0)) <> -1 Then SetField(fields(values(0)), values)
        Next
    End Sub

    ''' <summary>
    ''' 構成の T のセクションを返します。構成がないか、セクションがなければ Nothing です。
    ''' </summary>
    Public Shared Function GetSection(Of T As FieldsSection)(config As System.Configuration.Configuration) As T
        If config Is Nothing Then Return Nothing
        ' The section is keyed by the type's simple name, the same key SaveFieldsFromConfigSection
        ' adds; a section of another type under that name gives Nothing.
        Return TryCast(config.GetSection(GetType(T).Name), T)
    End Function

    ''' <summary>
    ''' GetDefaultFieldsInfo の文字列のとおりに項目の表示・非表示を戻します。文字列にない項目はそのままです。
    ''' </summary>
    Public Shared Sub SetFieldsFromDefaultString(fields As FieldCollection, info As String)
        If String.IsNullOrEmpty(info) Then Return
        For Each pair In info.Split(";"c)
            Dim parts = pair.Split("="c)
            ' A pair without exactly one '=' is skipped, as is a name that no field has.
            If parts.Length <> 2 Then Continue For
            Dim field = fields.FirstOrDefault(Function(f) f.Name = parts(0))
            Dim visibility As Visibility
            If field IsNot Nothing AndAlso [Enum].TryParse(parts(1), visibility) Then
                field.Visibility = visibility
            End If
        Next
    End Sub

    ''' <summary>
    ''' アプリケーションの構成ファイルに保存した T のセクションの列情報を項目に当てます。保存がなければ何もしません。
    ''' </summary>
    Public Shared Sub SetFieldsFromConfigSection(Of T As {FieldsSection, New})(fields As FieldCollection)
        ' The configuration is opened fresh on every call, so values saved since start-up are
        ' read.
        Dim section = GetSection(Of T)(OpenConfiguration())
        If section IsNot Nothing Then
            SetFieldsFromInfoStrings(fields, section.Fields)
        End If
    End Sub

    ''' <summary>
    ''' 項目の列情報をアプリケーションの構成ファイルの T のセクションに保存します。セクションがなければ加えます。
    ''' </summary>
    Public Shared Sub SaveFieldsFromConfigSection(Of T As {FieldsSection, New})(fields As FieldCollection)
        Dim config = OpenConfiguration()
        Dim section = GetSection(Of T)(config)
        If section Is Nothing Then
            ' Requires the New constraint. The section is registered under the type name so that
            ' GetSection finds it on the next read.
            section = New T()
            config.Sections.Add(GetType(T).Name, section)
        End If
        section.Fields = GetFieldInfoStrings(fields)
        ' Modified mode writes only what changed, and the section added above counts as a change.
        config.Save(ConfigurationSaveMode.Modified)
    End Sub

    ''' <summary>
    ''' 画面が ConfigurationExpress.GetConfiguration で読み書きする、実行中のアプリケーションの構成ファイルを開きます。
    ''' </summary>
    Private Shared Function OpenConfiguration() As System.Configuration.Configuration
        ' ConfigurationUserLevel.None opens the executable's own config file, not a per-user file.
        Return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
    End Function

End Class
