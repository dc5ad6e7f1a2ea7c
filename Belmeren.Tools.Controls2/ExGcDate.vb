Imports System.ComponentModel
Imports GrapeCity.Win.Editors

''' <summary>
''' 項目名・項目の種類・グループを持つ日付入力コントロールです。項目名は入力チェックのメッセージに使われます。
''' </summary>
Public Class ExGcDate
    Inherits GcDateTime

    Private ReadOnly _focusBackColor As FocusBackColorKeeper

    Public Sub New()
        MyBase.New()
        ' The keeper swaps the background color while this control has focus.
        _focusBackColor = New FocusBackColorKeeper(Me)
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    ''' <summary>
    ''' 項目名 (メッセージに表示する名前) を取得または設定します。
    ''' </summary>
    <DefaultValue("")>
    Public Property FieldName As String = ""

    ''' <summary>
    ''' 項目の種類を取得または設定します。
    ''' </summary>
    <DefaultValue(GetType(Common.FieldTypes), "None")>
    Public Property FieldType As Common.FieldTypes = Common.FieldTypes.None

    ''' <summary>
    ''' 項目が属するグループを取得または設定します。
    ''' </summary>
    <DefaultValue(GetType(Common.GroupTypes), "None")>
    Public Property FieldGroupType As Common.GroupTypes = Common.GroupTypes.None

    ''' <summary>
    ''' フォーカスがある間の背景色を取得または設定します。Empty のときは変えません。
    ''' </summary>
    Public Property FocusBackColor As Color
        Get
            Return _focusBackColor.FocusBackColor
        End Get
        Set(ByVal value As Color)
            _focusBackColor.FocusBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' 期間の開始日と終了日を検証します。どちらかが空か、開始日が終了日より後なら、
    ''' メッセージを出してその入力欄にフォーカスを移し、False を返します。
    ''' </summary>
    Public Shared Function CheckInputPariodDate(ByVal beginDate As ExGcDate, ByVal endDate As ExGcDate) As Boolean
        ' The begin date is checked first, so when both are empty the message and the focus go to
        ' the begin box. An empty FieldName is shown as 日付.
        For Each box In {beginDate, endDate}
            If Not box.Value.HasValue Then
                MessageBox.Show(box.FindForm(), String.Format("{0}が入力されていません。", If(box.FieldName.Length = 0, "日付", box.FieldName)), "入力エラー")
                box.Focus()
                Return False
            End If
        Next
        ' Only the date parts are compared, so equal dates pass whatever their times of day.
        If beginDate.Value.Value.Date > endDate.Value.Value.Date Then
            MessageBox.Show(beginDate.FindForm(), "期間の開始日が終了日より後になっています。", "期間設定エラー")
            beginDate.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Never Nothing, because the setter turns Nothing into an empty string.
    ''' </summary>
    Private _displayFormat As String = ""

    ''' <summary>
    ''' フォーカスがないときに日付を表示する書式 (例: "yyyy/MM/dd (ddd)") を取得または設定します。
    ''' 空のときは表示フィールド (DisplayFields) の書式で表示します。
    ''' </summary>
    <DefaultValue("")>
    Public Property DisplayFormat As String
        Get
            Return _displayFormat
        End Get
        Set(ByVal value As String)
            _displayFormat = If(value, "")
            ' A new format shows at once when the control is not focused and has a value.
            ShowDisplayText()
        End Set
    End Property

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        ' Called after the base handling, so this text replaces whatever the control showed on
        ' leaving.
        ShowDisplayText()
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
        MyBase.OnValueChanged(e)
        ' After the base call, so a value set in code while unfocused is shown in DisplayFormat,
        ' not only after the next Leave.
        ShowDisplayText()
    End Sub

    ''' <summary>
    ''' フォーカスがなく値があれば、DisplayFormat の書式で表示します。
    ''' </summary>
    Private Sub ShowDisplayText()
        ' While focused, the control keeps its own editing text. With an empty format or no value,
        ' the DisplayFields text stays.
        If _displayFormat.Length = 0 OrElse Focused OrElse Not Value.HasValue Then
            Return
        End If
        ' ja-JP is fixed, so a "ddd" part gives Japanese day names whatever the machine's culture.
        Text = Value.Value.ToString(_displayFormat, Globalization.CultureInfo.GetCultureInfo("ja-JP"))
    End Sub

End Class
