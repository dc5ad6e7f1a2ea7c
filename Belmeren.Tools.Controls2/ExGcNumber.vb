Imports System.ComponentModel
Imports GrapeCity.Win.Editors

''' <summary>
''' 項目名・項目の種類・グループを持つ数値入力コントロールです。項目名は入力チェックのメッセージに使われます。
''' </summary>
Public Class ExGcNumber
    Inherits GcNumber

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

    ''' <summary>
    ''' 入力エラーのときに表示する文字列を取得または設定します。
    ''' </summary>
    <DefaultValue(CType(Nothing, String))>
    Public Property ErrorString As String

    ''' <summary>
    ''' 描画設定の記録を取得します。
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property AbsolutePaint As New AbsolutePaintSettings()

End Class
