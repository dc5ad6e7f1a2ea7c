Imports System.Configuration
Imports System.Windows
Imports Infragistics.Windows.DataPresenter

''' <summary>
''' 一覧画面の表示項目 (項目ごとの表示・非表示) を保存する構成セクションの基本クラスです。
''' 派生クラスごとに、その型の名前のセクションとして利用者の構成ファイルに保存します。
''' </summary>
Public MustInherit Class FieldsSection
    Inherits ConfigurationSection

    ''' <summary>
    ''' 表示項目 ("項目名=Visible;項目名=Collapsed;..." の形)
    ''' </summary>
    <ConfigurationProperty("fields", DefaultValue:="")>
    Public Property Fields As String
        Get
            Return CStr(Me("fields"))
        End Get
        Set(value As String)
            Me("fields") = value
        End Set
    End Property

    ''' <summary>
    ''' 列情報 (列ごとに「名前|表示状態|行|列;」を連ねた文字列) を取得・設定します。
    ''' </summary>
    <ConfigurationProperty("FieldInfos", DefaultValue:="")>
    Public Property FieldInfos As String
        Get
            Return CStr(Me("FieldInfos"))
        End Get
        Set(value As String)
            Me("FieldInfos") = value
        End Set
    End Property

    ''' <summary>
    ''' 構成の型名のセクションを返します。構成がないか、セクションが宣言されていなければ Nothing です。
    ''' </summary>
    Public Shared Function GetSection(Of T As FieldsSection)(config As System.Configuration.Configuration) As T
        If config Is Nothing Then Return Nothing
        Return TryCast(config.GetSection(GetType(T).Name), T)
    End Function

    ''' <summary>
    ''' 1 列の列情報「名前|表示状態|行|列;」を返します。
    ''' </summary>
    Public Shared Function GetFieldInfoString(field As Field) As String
        Dim column As Integer = If(field.Owner Is Nothing, 0, field.Owner.Fields.IndexOf(field))
        Return String.Format("{0}|{1}|{2}|{3};", field.Name, field.Visibility, 0, column)
    End Function

    ''' <summary>
    ''' 1 列の列情報 (名前, 表示状態, 行, 列) を列に当てます: 表示状態と、列の位置 (範囲外は末尾)。
    ''' </summary>
    Public Shared Sub SetField(field As Field, info As String())
        Dim visibility As Visibility
        If [Enum].TryParse(info(1), visibility) Then field.Visibility = visibility
        Dim column As Integer
        If field.Owner IsNot Nothing AndAlso Integer.TryParse(info(3), column) Then
            Dim fields As FieldCollection = field.Owner.Fields
            Dim oldIndex As Integer = fields.IndexOf(field)
            Dim newIndex As Integer = Math.Max(0, Math.Min(column, fields.Count - 1))
            If oldIndex <> newIndex Then fields.Move(oldIndex, newIndex)
        End If
    End Sub

    ''' <summary>
    ''' 項目の今の表示・非表示を "項目名=Visible;項目名=Collapsed;..." の文字列にします。
    ''' </summary>
    Public Shared Function GetDefaultFieldsInfo(fields As FieldCollection) As String
        Return String.Join(";", fields.Select(Function(f) f.Name & "=" & f.Visibility.ToString()))
    End Function

    ''' <summary>
    ''' GetDefaultFieldsInfo の文字列のとおりに項目の表示・非表示を戻します。文字列にない項目はそのままです。
    ''' </summary>
    Public Shared Sub SetFieldsFromDefaultString(fields As FieldCollection, info As String)
        If String.IsNullOrEmpty(info) Then Return
        For Each pair In info.Split(";"c)
            Dim parts = pair.Split("="c)
            If parts.Length <> 2 Then Continue For
            Dim field = fields.FirstOrDefault(Function(f) f.Name = parts(0))
            Dim visibility As Visibility
            If field IsNot Nothing AndAlso [Enum].TryParse(parts(1), visibility) Then
                field.Visibility = visibility
            End If
        Next
    End Sub

    ''' <summary>
    ''' 利用者の構成ファイルに保存した T のセクションの表示項目を項目に当てます。保存がなければ何もしません。
    ''' </summary>
    Public Shared Sub SetFieldsFromConfigSection(Of T As {FieldsSection, New})(fields As FieldCollection)
        Dim config = OpenConfiguration()
        Dim section = TryCast(config.GetSection(GetType(T).Name), T)
        If section IsNot Nothing Then
            SetFieldsFromDefaultString(fields, section.Fields)
        End If
    End Sub

    ''' <summary>
    ''' 項目の表示・非表示を利用者の構成ファイルの T のセクションに保存します。
    ''' </summary>
    Public Shared Sub SaveFieldsFromConfigSection(Of T As {FieldsSection, New})(fields As FieldCollection)
        Dim config = OpenConfiguration()
        Dim name = GetType(T).Name
        Dim section = TryCast(config.GetSection(name), T)
        If section Is Nothing Then
            section = New T()
            section.SectionInformation.AllowExeDefinition = ConfigurationAllowExeDefinition.MachineToLocalUser
            config.Sections.Add(name, section)
        End If
        section.Fields = GetDefaultFieldsInfo(fields)
        config.Save(ConfigurationSaveMode.Modified)
    End Sub

    Private Shared Function OpenConfiguration() As System.Configuration.Configuration
        Return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
    End Function

End Class
