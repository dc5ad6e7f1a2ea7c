' Holds the designer-managed part of a user control: its child controls, its private state flags
' and backing fields, the two events it raises, and its disposal logic. Disposal frees the
' designer's components container only on an explicit dispose, then always hands off to the base
' class.
Imports System.ComponentModel

''' <summary>
''' 請求コントロール
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class ChargeControl
    Inherits System.Windows.Forms.UserControl
    Implements INotifyPropertyChanged

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and reassigning a field moves
    ''' those handlers to the new instance.
    ''' </summary>
    Friend WithEvents lblAdvanceOther As System.Windows.Forms.Label
    Friend WithEvents GcShortcut1 As GrapeCity.Win.Editors.GcShortcut
    Friend WithEvents btnTax As System.Windows.Forms.Button

#Region "変数"

    ''' <summary>利用者情報</summary>
    Private m_account As Account

    ''' <summary>取消制御</summary>
    Private m_cancelControl As CancelControl

    ''' <summary>取消モードであるか</summary>
    Private _IsCancelMode As Boolean

    ''' <summary>コピーによるロックフラグ</summary>
    Private _IsCopyLock As Boolean

    ''' <summary>イベントをロックするフラグ</summary>
    Private _IsLockEvent As Boolean

    ''' <summary>料金パターン</summary>
    Private m_patternId As Integer

    ''' <summary>訂正 or フォロー</summary>
    Private m_reviseMode As Boolean

#End Region

#Region "イベント"

    ''' <summary>
    ''' 値が変更された
    ''' </summary>
    Public Event ChargeChanged As ChargeChangedEventHandler

    ''' <summary>
    ''' 選択状態の変更
    ''' </summary>
    Public Event SelectedChanged As SelectedChangedEventHandler


#End Region

#Region "公開プロパティ"

    ''' <summary>
    ''' Assigning these fields directly raises no PropertyChanged notification.
    ''' </summary>
    Private _IsReadOnly As Boolean

    Private _IsSalesReadOnly As Boolean

    Private _UseHomeDelivery As Boolean

    Private _IsSelected As Boolean

    Private _OperatorInfo As Forms2.OperatorInfo

#End Region

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base Dispose runs even if disposing the components throws.
        Try
            ' When disposing is False the call comes from finalization, where other managed
            ' objects must not be touched, and components may be Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
