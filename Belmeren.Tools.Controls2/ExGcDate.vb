Imports System.ComponentModel
Imports GrapeCity.Win.Editors

''' <summary>
''' 項目名・項目の種類・グループを持つ日付入力コントロールです。項目名は入力チェックのメッセージに使われます。
''' </summary>
Public Class ExGcDate
    Inherits GcDateTime

    Public Sub New()
        MyBase.New()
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
            ShowDisplayText()
        End Set
    End Property

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        ShowDisplayText()
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
        MyBase.OnValueChanged(e)
        ShowDisplayText()
    End Sub

    ''' <summary>
    ''' フォーカスがなく値があれば、DisplayFormat の書式で表示します。
    ''' </summary>
    Private Sub ShowDisplayText()
        If _displayFormat.Length = 0 OrElse Focused OrElse Not Value.HasValue Then
            Return
        End If
        Text = Value.Value.ToString(_displayFormat, Globalization.CultureInfo.GetCultureInfo("ja-JP"))
    End Sub

End Class
