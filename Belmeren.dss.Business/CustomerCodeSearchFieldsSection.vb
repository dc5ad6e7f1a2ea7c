' Holds five customer code search switches in two forms: a configuration section and an in-memory
' settings object. The section's properties read and write the base element's keyed store through
' Me(key). Each key is the same string as that property's ConfigurationProperty name, so renaming
' a key means changing the attribute and both accessors together. The setting class keeps the same
' five names in private fields, with starting values that match the section's declared defaults.
Imports Belmeren.Tools.Controls2
Imports System.Configuration

''' <remarks>移動</remarks>
Public NotInheritable Class CustomerCodeSearchFieldsSection
    Inherits FieldsSection
    ''' <summary>
    '''請求書検索を含む
    ''' </summary>
    <ConfigurationProperty("IsBilled", DefaultValue:=True)> _
    Public Property IsBilled() As Boolean
        <DebuggerNonUserCode()> _
        Get
            ' When the stored entry is Nothing, the getter returns False, which differs from the
            ' True declared as the default in the attribute above.
            If Me("IsBilled") Is Nothing Then
                Return False
            End If
            ' The indexer returns Object, so the Boolean result depends on implicit conversion,
            ' and a stored value that cannot convert to Boolean raises an exception here.
            Return Me("IsBilled")
        End Get
        Set(ByVal value As Boolean)
            ' Writes to the same key the getter reads, so the key must stay spelled as in the
            ' attribute.
            Me("IsBilled") = value
        End Set
    End Property
    ''' <summary>
    '''コードセクションを含む
    ''' </summary>
    <ConfigurationProperty("IsCode", DefaultValue:=False)> _
    Public Property IsCode() As Boolean
        <DebuggerNonUserCode()> _
        Get
            ' Nothing maps to False, which here matches the declared default.
            If Me("IsCode") Is Nothing Then
                Return False
            End If
            Return Me("IsCode")
        End Get
        Set(ByVal value As Boolean)
            Me("IsCode") = value
        End Set
    End Property
    ''' <summary>
    '''カナセクションを含む
    ''' </summary>
    <ConfigurationProperty("IsKana", DefaultValue:=False)> _
    Public Property IsKana() As Boolean
        <DebuggerNonUserCode()> _
        Get
            If Me("IsKana") Is Nothing Then
                Return False
            End If
            Return Me("IsKana")
        End Get
        Set(ByVal value As Boolean)
            Me("IsKana") = value
        End Set
    End Property
    ''' <summary>
    '''名前セクションを含む
    ''' </summary>
    <ConfigurationProperty("IsName", DefaultValue:=False)> _
    Public Property IsName() As Boolean
        <DebuggerNonUserCode()> _
        Get
            If Me("IsName") Is Nothing Then
                Return False
            End If
            Return Me("IsName")
        End Get
        Set(ByVal value As Boolean)
            Me("IsName") = value
        End Set
    End Property
    ''' <summary>
    '''電話番号セクションを含む
    ''' </summary>
    <ConfigurationProperty("IsTelephone", DefaultValue:=False)> _
    Public Property IsTelephone() As Boolean
        <DebuggerNonUserCode()> _
        Get
            ' This is the same Nothing-to-False fallback; IsCode, IsKana, IsName and IsTelephone
            ' all declare False, so only IsBilled's fallback differs from its default.
            If Me("IsTelephone") Is Nothing Then
                Return False
            End If
            Return Me("IsTelephone")
        End Get
        Set(ByVal value As Boolean)
            Me("IsTelephone") = value
        End Set
    End Property
End Class
''' <remarks>移動</remarks>
Public NotInheritable Class CustomerCodeSearchFieldsSetting
    Inherits fieldssetting
    ''' <summary>
    ''' Starts True to match the section's IsBilled default, while the other four fields start False
    ''' like their section defaults.
    ''' </summary>
    Private _IsBilled As Boolean = True
    Private _IsCode As Boolean
    Private _IsKana As Boolean
    Private _IsName As Boolean
    Private _IsTelephone As Boolean
    ''' <summary>
    '''請求書検索を含む
    ''' </summary>
    Public Property IsBilled() As Boolean
        <DebuggerNonUserCode()> _
        Get
            Return _IsBilled
        End Get
        Set(ByVal value As Boolean)
            ' The change check adds no side effect, so setting an equal value leaves the field as
            ' it was and the result is the same as a plain assignment.
            If _IsBilled <> value Then
                _IsBilled = value
            End If
        End Set
    End Property
    ''' <summary>
    '''コードセクションを含む
    ''' </summary>
    Public Property IsCode() As Boolean
        <DebuggerNonUserCode()> _
        Get
            Return _IsCode
        End Get
        Set(ByVal value As Boolean)
            If _IsCode <> value Then
                _IsCode = value
            End If
        End Set
    End Property
    ''' <summary>
    '''カナセクションを含む
    ''' </summary>
    Public Property IsKana() As Boolean
        <DebuggerNonUserCode()> _
        Get
            Return _IsKana
        End Get
        Set(ByVal value As Boolean)
            If _IsKana <> value Then
                _IsKana = value
            End If
        End Set
    End Property
    ''' <summary>
    '''名前セクションを含む
    ''' </summary>
    Public Property IsName() As Boolean
        <DebuggerNonUserCode()> _
        Get
            Return _IsName
        End Get
        Set(ByVal value As Boolean)
            If _IsName <> value Then
                _IsName = value
            End If
        End Set
    End Property
    ''' <summary>
    '''電話番号セクションを含む
    ''' </summary>
    Public Property IsTelephone() As Boolean
        <DebuggerNonUserCode()> _
        Get
            Return _IsTelephone
        End Get
        Set(ByVal value As Boolean)
            If _IsTelephone <> value Then
                _IsTelephone = value
            End If
        End Set
    End Property
End Class
