Imports System.Configuration
Imports System.Windows
Imports Infragistics.Windows.DataPresenter

''' <summary>
''' 一覧画面の表示項目を保存する構成セクションの基本クラスです。項目は派生クラスが ConfigurationProperty で宣言します。
''' </summary>
''' <remarks>
''' 列情報は列ごとに「名前|表示状態|行|列;」を連ねた文字列です (例: "Code|Visible|0|0;Name|Collapsed|0|1;")。
''' </remarks>
Public MustInherit Class FieldsSection
    Inherits ConfigurationSection

    ''' <summary>
    ''' 列情報 (表示状態と並び) を取得・設定します。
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
    ''' 列の今の表示状態と並びを列情報の文字列で返します。画面の初期状態を覚えておき、<see cref="SetFieldsFromDefaultString"/> で戻すのに使います。
    ''' </summary>
    Public Shared Function GetDefaultFieldsInfo(fields As FieldCollection) As String
        Dim infos As New Text.StringBuilder()
        For column As Integer = 0 To fields.Count - 1
            infos.AppendFormat("{0}|{1}|{2}|{3};", fields(column).Name, fields(column).Visibility, 0, column)
        Next
        Return infos.ToString()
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
    ''' 構成の型名のセクションを返します。構成がないか、セクションが宣言されていなければ Nothing です。
    ''' </summary>
    Public Shared Function GetSection(Of T As FieldsSection)(config As Configuration) As T
        Return FindSection(Of T)(config)
    End Function

    ''' <summary>
    ''' 列情報の文字列を列に当てます: 表示状態と、列の位置 (範囲外は末尾)。列にない名前と、値の足りない項目は飛ばします。空の文字列は何もしません。
    ''' </summary>
    Public Shared Sub SetFieldsFromDefaultString(fields As FieldCollection, fieldInfos As String)
        If String.IsNullOrEmpty(fieldInfos) Then Return
        For Each entry As String In fieldInfos.Split(";"c)
            Dim info As String() = entry.Split("|"c)
            If info.Length < 4 Then Continue For
            Dim field As Field = fields.FirstOrDefault(Function(f) f.Name = info(0))
            If field Is Nothing Then Continue For
            Dim visibility As Visibility
            If [Enum].TryParse(info(1), visibility) Then field.Visibility = visibility
            Dim column As Integer
            If Integer.TryParse(info(3), column) Then
                Dim oldIndex As Integer = fields.IndexOf(field)
                Dim newIndex As Integer = Math.Max(0, Math.Min(column, fields.Count - 1))
                If oldIndex <> newIndex Then fields.Move(oldIndex, newIndex)
            End If
        Next
    End Sub

    ''' <summary>
    ''' アプリケーション構成ファイルの型名のセクションに保存された列情報を列に当てます。セクションがなければ何もしません。
    ''' </summary>
    Public Shared Sub SetFieldsFromConfigSection(Of T As FieldsSection)(fields As FieldCollection)
        Dim section As T = FindSection(Of T)(OpenConfiguration())
        If section Is Nothing Then Return
        SetFieldsFromDefaultString(fields, section.FieldInfos)
    End Sub

    ''' <summary>
    ''' 列の表示状態と並びをアプリケーション構成ファイルの型名のセクションに保存します。セクションがなければ何もしません。
    ''' </summary>
    Public Shared Sub SaveFieldsFromConfigSection(Of T As FieldsSection)(fields As FieldCollection)
        Dim config As Configuration = OpenConfiguration()
        Dim section As T = FindSection(Of T)(config)
        If section Is Nothing Then Return
        section.FieldInfos = GetDefaultFieldsInfo(fields)
        config.Save(ConfigurationSaveMode.Modified)
    End Sub

    Private Shared Function FindSection(Of T As FieldsSection)(config As Configuration) As T
        If config Is Nothing Then Return Nothing
        Return TryCast(config.GetSection(GetType(T).Name), T)
    End Function

    Private Shared Function OpenConfiguration() As Configuration
        Try
            Return ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        Catch ex As ConfigurationErrorsException
            Return Nothing
        End Try
    End Function

End Class
