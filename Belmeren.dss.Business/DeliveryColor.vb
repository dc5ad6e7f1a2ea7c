''' <summary>
''' Supplies a fixed palette of System.Drawing colors through shared read-only properties, read
''' directly as in DeliveryColor.Deliver. The private constructor means the class is never
''' instantiated. Color is a structure, so each getter hands back a value, and no state is held
''' between reads.
''' </summary>
Public NotInheritable Class DeliveryColor
    ''' <summary>
    ''' Being Private, this constructor can only run from inside the class, and it does nothing
    ''' beyond Object's constructor.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' DebuggerHidden on each getter keeps the debugger from stepping into these one-line
    ''' accessors.
    ''' </summary>
    Public Shared ReadOnly Property Arrange() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            Return System.Drawing.Color.PaleTurquoise
        End Get
    End Property

    Public Shared ReadOnly Property Business() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            Return System.Drawing.Color.NavajoWhite
        End Get
    End Property

    Public Shared ReadOnly Property BusinessRider() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            Return System.Drawing.Color.DarkOrange
        End Get
    End Property

    ''' <summary>
    ''' DefaultBackColor and DefaultForeColor pair white with black, giving a neutral background and
    ''' text color that the other entries sit beside.
    ''' </summary>
    Public Shared ReadOnly Property DefaultBackColor() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            Return System.Drawing.Color.White
        End Get
    End Property

    Public Shared ReadOnly Property DefaultForeColor() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            Return System.Drawing.Color.Black
        End Get
    End Property

    Public Shared ReadOnly Property Deliver() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            ' The three-argument FromArgb sets red, green and blue and leaves alpha at 255, so the
            ' color is fully opaque, like the named colors.
            Return System.Drawing.Color.FromArgb(192, 255, 192)
        End Get
    End Property

    Public Shared ReadOnly Property Finish() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            Return System.Drawing.Color.Snow
        End Get
    End Property

    Public Shared ReadOnly Property NotYet() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            ' Same three-argument form: fully opaque, with red 255, green 208 and blue 240.
            Return System.Drawing.Color.FromArgb(255, 208, 240)
        End Get
    End Property

    Public Shared ReadOnly Property Receipt() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            Return System.Drawing.Color.LemonChiffon
        End Get
    End Property

    Public Shared ReadOnly Property WarningText() As System.Drawing.Color
        <DebuggerHidden()>
        Get
            Return System.Drawing.Color.Crimson
        End Get
    End Property
End Class
