' Declares the state of a delivery form partial class derived from BaseDeliveryForm: grid operator
' objects, their binding sources, a data set, sort lists, display settings and edit flags.
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Controls2
Imports Belmeren.dss.Common
Imports GrapeCity.Win.MultiRow
Imports Belmeren.Tools.Live
Imports System.Runtime.InteropServices
Imports Belmeren.Tools.Forms
Imports Belmeren.dss.Reports
Imports Belmeren.dss.Service

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class DeliveryForm
    Inherits BaseDeliveryForm

    'Windows フォーム デザイナが必要としています。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents itemReqTransport As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' WithEvents lets methods of this class handle these objects' events through Handles clauses,
    ''' and assigning a new instance to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents _OperateGridCharter As OperateGridDeliverCharter
    Friend WithEvents _OperateGridDriver As OperateGridDriver
    Friend WithEvents _OperateGridSpot As OperateGridDeliverSpot

    Private _bindingSourceCharter As BindingSource
    Private _bindingSourceDriver As BindingSource
    Private _bindingSourceSpot As BindingSource

    Private m_displayMode As eDisplayMode
    Private m_ds As DataSet

    Private _IsInit As Boolean

    Private _PreviousUpdate As Date

    ''' <summary>
    ''' ReadOnly fixes only the list reference, which can be set just here or in a constructor;
    ''' items inside the lists can still be added or removed.
    ''' </summary>
    Private ReadOnly _SortItemsCharter As List(Of SortItem)
    Private ReadOnly _SortItemsSpot As List(Of SortItem)

    Private _Font As Font

    Private _Position As Point

    Private _Positions As Positions
    Private _Forms As List(Of OrderEditForm)

    Private Const TableGridSpot As String = "grid_spot"
    Private Const TableGridChater As String = "grid_charter"
    Private Const TableGridRider As String = "grid_rider"

    Private _IsInEdit As Boolean

    Private _TrafficInfoWindow As TrafficInfoWindow

End Class
