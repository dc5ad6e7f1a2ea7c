' Configures which drivers a driver list includes by employment status: currently employed,
' employed or retired, and retired. The section class stores each switch in the base element's
' keyed store under the key that matches its ConfigurationProperty name. The setting class holds
' the same three switches in private fields. The three switches are independent Booleans, and
' nothing here stops more than one from being set at once.
Imports Belmeren.Tools.Controls2
Imports System.Configuration
''' <remarks>移動</remarks>
Public Class DriverListFieldsSection
    Inherits FieldsSection

    ''' <summary>
    '''在職を含む
    ''' </summary>
    <ConfigurationProperty("IsIncumbent", DefaultValue:=True)> _
    Public Property IsIncumbent() As Boolean
        <DebuggerNonUserCode()> _
        Get
            ' A Nothing entry returns False even though the declared default is True, the same
            ' pattern as IsBilled in the customer code search section.
            If Me("IsIncumbent") Is Nothing Then
                Return False
            End If
            Return Me("IsIncumbent")
        End Get
        Set(ByVal value As Boolean)
            Me("IsIncumbent") = value
        End Set
    End Property
    ''' <summary>
    '''在職/退職を含む
    ''' </summary>
    <ConfigurationProperty("IsIncumbentOrRetired", DefaultValue:=False)> _
    Public Property IsIncumbentOrRetired() As Boolean
        <DebuggerNonUserCode()> _
        Get
            If Me("IsIncumbentOrRetired") Is Nothing Then
                Return False
            End If
            Return Me("IsIncumbentOrRetired")
        End Get
        Set(ByVal value As Boolean)
            Me("IsIncumbentOrRetired") = value
        End Set
    End Property
    ''' <summary>
    '''退職を含む
    ''' </summary>
    <ConfigurationProperty("IsRetired", DefaultValue:=False)> _
    Public Property IsRetired() As Boolean
        <DebuggerNonUserCode()> _
        Get
            ' Returns False for Nothing, which matches the declared default.
            If Me("IsRetired") Is Nothing Then
                Return False
            End If
            Return Me("IsRetired")
        End Get
        Set(ByVal value As Boolean)
            Me("IsRetired") = value
        End Set
    End Property
End Class
''' <remarks>移動</remarks>
Public Class DriverListFieldsSetting
    Inherits fieldssetting
    ''' <summary>
    ''' Starts False, unlike the section's IsIncumbent default of True, so a new setting object and
    ''' a default section differ here until one is set explicitly.
    ''' </summary>
    Private _IsIncumbent As Boolean
    Private _IsIncumbentOrRetired As Boolean
    Private _IsRetired As Boolean
    ''' <summary>
    '''在職を含む
    ''' </summary>
    Public Property IsIncumbent() As Boolean
        <DebuggerNonUserCode()> _
        Get
            Return _IsIncumbent
        End Get
        Set(ByVal value As Boolean)
            ' Assigning only on change gives the same end result as a plain assignment, since the
            ' field always equals value afterwards.
            If _IsIncumbent <> value Then
                _IsIncumbent = value
            End If
        End Set
    End Property
    ''' <summary>
    '''在職/退職を含む
    ''' </summary>
    Public Property IsIncumbentOrRetired() As Boolean
        <DebuggerNonUserCode()> _
        Get
            Return _IsIncumbentOrRetired
        End Get
        Set(ByVal value As Boolean)
            If _IsIncumbentOrRetired <> value Then
                _IsIncumbentOrRetired = value
            End If
        End Set
    End Property
    ''' <summary>
    '''退職を含む
    ''' </summary>
    Public Property IsRetired() As Boolean
        <DebuggerNonUserCode()> _
        Get
            Return _IsRetired
        End Get
        Set(ByVal value As Boolean)
            If _IsRetired <> value Then
                _IsRetired = value
            End If
        End Set
    End Property
End Class
