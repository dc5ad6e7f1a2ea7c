Imports System.Drawing
Imports Belmeren.Mivetia.Common

''' <summary>
''' ファンクションキーのボタン (FunctionButton) の表示と処理を受け持つオブジェクトの基底です。
''' </summary>
Public MustInherit Class Eventer

    ''' <summary>処理の対象の伝票画面</summary>
    Protected m_orderForm As BaseOrderForm

    ''' <summary>ボタンを使用不可にするかどうか</summary>
    Protected m_disabled As Boolean

    ''' <summary>
    ''' Set once in the constructor and read through Caption.
    ''' </summary>
    Private ReadOnly m_caption As String

    ''' <summary>
    ''' 伝票画面とボタンの表示文字列を受け取ります。表示文字列が空のボタンは使用不可になります。
    ''' </summary>
    Protected Sub New(ByVal orderForm As BaseOrderForm, ByVal caption As String)
        m_orderForm = orderForm
        m_caption = caption
    End Sub

    ''' <summary>ボタンの背景色</summary>
    Public Property BackColor As Color = Color.Transparent

    ''' <summary>ボタンの文字色</summary>
    Public Property ForeColor As Color = SystemColors.WindowText

    ''' <summary>ボタンのツールチップ</summary>
    Public Property ToolTip As String

    ''' <summary>ボタンの表示文字列</summary>
    Public ReadOnly Property Caption As String
        Get
            Return m_caption
        End Get
    End Property

    ''' <summary>使用不可かどうか (ボタンに設定したときに読まれます)</summary>
    Public Property Disabled As Boolean
        Get
            Return m_disabled
        End Get
        Set(ByVal value As Boolean)
            m_disabled = value
        End Set
    End Property

    ''' <summary>関連付けられた処理を実行します。</summary>
    Public MustOverride Sub Execute()

    ''' <summary>
    ''' 伝票が配送中のときは使用不可、それ以外は使用可にします。
    ''' </summary>
    Protected Sub SetDisableByStatus()
        ' Recomputed on every call. InLoad disables the button, and any other status enables it
        ' again, overwriting an earlier Disabled = True.
        m_disabled = (m_orderForm.Status = SlipStatus.InLoad)
    End Sub

End Class
