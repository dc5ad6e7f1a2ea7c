''' <summary>
''' コンテナ内の ExRadioButton から選択中の値を読み書きし、選択の変更を通知します (ExPanel / ExGroupBox 用)。
''' </summary>
Friend NotInheritable Class CheckedValueGroup

    ''' <summary>
    ''' The container whose ExRadioButtons form this group.
    ''' </summary>
    Private ReadOnly _owner As Control
    ''' <summary>
    ''' Called once per newly checked button (see OnButtonCheckedChanged); may be Nothing.
    ''' </summary>
    Private ReadOnly _changed As Action
    ''' <summary>
    ''' Last value passed to the Value setter. The getter returns it only while no button is
    ''' checked.
    ''' </summary>
    Private _value As Object

    Public Sub New(ByVal owner As Control, ByVal changed As Action)
        _owner = owner
        _changed = changed
        ' Only controls added or removed after construction pass through Hook. Hook also walks
        ' each added control's children, so buttons deeper in plain containers get hooked as well.
        AddHandler _owner.ControlAdded, AddressOf OnControlAdded
        AddHandler _owner.ControlRemoved, AddressOf OnControlRemoved
    End Sub

    ''' <summary>
    ''' 選択中の ExRadioButton の CheckedValue です。選択がないときは最後に設定された値を返します。
    ''' </summary>
    Public Property Value As Object
        Get
            ' The search includes buttons in nested plain containers. The first checked button
            ' found wins.
            Dim checkedButton = RadioButtons(_owner).FirstOrDefault(Function(b) b.Checked)
            If checkedButton IsNot Nothing Then
                Return checkedButton.CheckedValue
            End If
            Return _value
        End Get
        Set(ByVal value As Object)
            _value = value
            For Each button In RadioButtons(_owner)
                ' Every button whose CheckedValue matches is checked. If none matches, no button
                ' changes, and the getter keeps returning the value of whichever button is still
                ' checked rather than the value just set.
                If ValueEquals(button.CheckedValue, value) Then
                    button.Checked = True
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' 数値は型によらず値で比べます (Short の 2 と列挙値の 2 は等しい)。
    ''' </summary>
    Friend Shared Function ValueEquals(ByVal left As Object, ByVal right As Object) As Boolean
        ' Two Nothings are equal; Nothing and a value are not.
        If left Is Nothing OrElse right Is Nothing Then
            Return left Is Nothing AndAlso right Is Nothing
        End If
        If IsNumber(left) AndAlso IsNumber(right) Then
            ' Example: Short 2 and an enum member with value 2 both convert to 2D and compare
            ' equal. A Single or Double outside Decimal's range makes Convert.ToDecimal throw
            ' OverflowException.
            Return Convert.ToDecimal(left) = Convert.ToDecimal(right)
        End If
        ' Falls back to comparing text. Example: the string "2" is not a number, so Equals against
        ' Integer 2 is False, but both ToString to "2" and match.
        Return left.Equals(right) OrElse String.Equals(left.ToString(), right.ToString())
    End Function

    Private Shared Function IsNumber(ByVal value As Object) As Boolean
        ' Enums count as numbers, so they compare by their underlying value.
        If TypeOf value Is [Enum] Then
            Return True
        End If
        Select Case Type.GetTypeCode(value.GetType())
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Shared Iterator Function RadioButtons(ByVal parent As Control) As IEnumerable(Of ExRadioButton)
        For Each child As Control In parent.Controls
            Dim button = TryCast(child, ExRadioButton)
            If button IsNot Nothing Then
                Yield button
            ElseIf child.HasChildren AndAlso Not TypeOf child Is ExPanel AndAlso Not TypeOf child Is ExGroupBox Then
                ' Buttons laid out in a plain container (a table layout, say) still belong to this
                ' group; a nested ExPanel or ExGroupBox is a group of its own.
                For Each nested In RadioButtons(child)
                    Yield nested
                Next
            End If
        Next
    End Function

    Private Sub OnControlAdded(ByVal sender As Object, ByVal e As ControlEventArgs)
        Hook(e.Control, True)
    End Sub

    Private Sub OnControlRemoved(ByVal sender As Object, ByVal e As ControlEventArgs)
        Hook(e.Control, False)
    End Sub

    ''' <summary>
    ''' Follows the same path as RadioButtons. Buttons get the CheckedChanged handler. Plain
    ''' containers get their own added/removed handlers and are walked, so later additions deep
    ''' inside are tracked too. Nested ExPanel and ExGroupBox are skipped. Removal undoes the same
    ''' handlers over the same path.
    ''' </summary>
    Private Sub Hook(ByVal control As Control, ByVal attach As Boolean)
        Dim button = TryCast(control, ExRadioButton)
        If button IsNot Nothing Then
            If attach Then
                AddHandler button.CheckedChanged, AddressOf OnButtonCheckedChanged
            Else
                RemoveHandler button.CheckedChanged, AddressOf OnButtonCheckedChanged
            End If
        ElseIf Not TypeOf control Is ExPanel AndAlso Not TypeOf control Is ExGroupBox Then
            If attach Then
                AddHandler control.ControlAdded, AddressOf OnControlAdded
                AddHandler control.ControlRemoved, AddressOf OnControlRemoved
            Else
                RemoveHandler control.ControlAdded, AddressOf OnControlAdded
                RemoveHandler control.ControlRemoved, AddressOf OnControlRemoved
            End If
            For Each child As Control In control.Controls
                Hook(child, attach)
            Next
        End If
    End Sub

    Private Sub OnButtonCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Only the button that becomes checked reports, so one change raises one event. Settings made
        ' while the designer builds the form (before the group has a window) raise nothing.
        If DirectCast(sender, ExRadioButton).Checked AndAlso _owner.IsHandleCreated Then
            _changed?.Invoke()
        End If
    End Sub

End Class
