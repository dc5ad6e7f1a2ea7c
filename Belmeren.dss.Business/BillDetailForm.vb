' Partial declaration of a billing form that raises property-change notifications, releases its
' designer component container on disposal, and holds its state: a history flag, a biller, a
' parent MultiRow grid, the statement and submitter objects, and registration, first/last and
' page-caption values.
Imports System.ComponentModel

''' <summary>
''' 請求明細書
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class BillDetailForm
    Inherits BaseBillingForm
    Implements INotifyPropertyChanged

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose, not during finalization, and only
        ' if one was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class disposes last, in both cases.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Private Const CustomerCodeIs As String = "お客様コード No. "

    Private ReadOnly _isHistory As Boolean

    Private _biller As Biller

    ''' <summary>
    ''' 料金体系タブの切り替えに反応するためMultiRow
    ''' </summary>
    Private ReadOnly _parentGrid As Belmeren.Tools.Controls2.ExGcMultiRow

    Private ReadOnly _statement As BillStatement
    Private ReadOnly _submit As BillSubmitter

    Private _CanRegist As Boolean
    Private _IsFirst As Boolean
    Private _IsLast As Boolean
    Private _PageCaption As String

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

End Class
