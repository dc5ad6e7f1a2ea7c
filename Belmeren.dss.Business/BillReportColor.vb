' Holds the six colours used to draw a bill report: border, even rows, footer background, general
' text, header background and header text. The constructor first loads fixed defaults. When
' SystemInfo.HasInstance() returns True, it then replaces every colour with the matching
' SystemInfo.Bill value. Afterwards each property can be read or changed on its own, and nothing
' else in the class reacts to a change.
Imports System.Drawing
Imports Belmeren.dss.Forms2

Public NotInheritable Class BillReportColor

#Region "Fields..."

    Private _BorderColor As Color
    Private _EvenRowColor As Color
    Private _FooterBackColor As Color
    Private _ForegroundColor As Color
    Private _HeaderBackColor As Color
    Private _HeaderForeColor As Color

#End Region 'Fields...

#Region "Constructors..."

    ''' <summary>
    ''' Defaults are written straight to the fields first, so every colour has a value even when
    ''' SystemInfo has no instance.
    ''' </summary>
    Public Sub New()

        Me._BorderColor = Color.MediumBlue
        Me._EvenRowColor = Color.AliceBlue
        Me._FooterBackColor = Color.FloralWhite
        ' The text colour default follows the Windows window-text system colour rather than a
        ' fixed colour, so it tracks the desktop theme.
        Me._ForegroundColor = SystemColors.WindowText
        Me._HeaderBackColor = Color.LightBlue
        Me._HeaderForeColor = Color.Black

        ' The values are copied once here, so later changes in SystemInfo do not reach an instance
        ' that already exists. The assignments go through the properties, whose setters only store
        ' the value.
        If SystemInfo.HasInstance() = True Then
            Me.BorderColor = SystemInfo.BillBorderColor
            Me.EvenRowColor = SystemInfo.BillEvenRowColor
            Me.FooterBackColor = SystemInfo.BillFooterBackColor
            Me.ForegroundColor = SystemInfo.BillForegroundColor
            Me.HeaderBackColor = SystemInfo.BillHeaderBackColor
            Me.HeaderForeColor = SystemInfo.BillHeaderForeColor
        End If
    End Sub

#End Region 'Constructors...

#Region "Properties..."

    Public Property BorderColor() As Color
        Get
            Return Me._BorderColor
        End Get
        Set(value As Color)
            ' Assigning an equal colour returns early, which has the same outcome as storing it,
            ' because the setter does nothing else.
            If Me._BorderColor = value Then
                Return
            End If

            Me._BorderColor = value
        End Set
    End Property


    Public Property EvenRowColor() As Color
        Get
            Return Me._EvenRowColor
        End Get
        Set(value As Color)
            If Me._EvenRowColor = value Then
                Return
            End If

            Me._EvenRowColor = value
        End Set
    End Property


    Public Property FooterBackColor() As Color
        Get
            Return Me._FooterBackColor
        End Get
        Set(value As Color)
            If Me._FooterBackColor = value Then
                Return
            End If

            Me._FooterBackColor = value
        End Set
    End Property


    Public Property ForegroundColor() As Color
        Get
            Return Me._ForegroundColor
        End Get
        Set(value As Color)
            If Me._ForegroundColor = value Then
                Return
            End If

            Me._ForegroundColor = value
        End Set
    End Property


    Public Property HeaderBackColor() As Color
        Get
            Return Me._HeaderBackColor
        End Get
        Set(value As Color)
            If Me._HeaderBackColor = value Then
                Return
            End If

            Me._HeaderBackColor = value
        End Set
    End Property


    Public Property HeaderForeColor() As Color
        Get
            Return Me._HeaderForeColor
        End Get
        Set(value As Color)
            If Me._HeaderForeColor = value Then
                Return
            End If

            Me._HeaderForeColor = value
        End Set
    End Property

#End Region 'Properties...

End Class
