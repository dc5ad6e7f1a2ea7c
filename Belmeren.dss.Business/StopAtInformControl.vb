' Shows stop-at rows in a grid bound to a DataTable, with a count box and a Show button. Assigning
' Table goes through SetData, which binds the table, copies the grid's row count into the box and
' raises CountChanged. The Show button raises ButtonShowClicked. EventLock suppresses both events
' but not the binding. Right-clicking a row pops up its delivery-completion details. SetEditState
' enables the button or clears the table by edit state, and GetAddresses joins the two address
' columns of live rows.
Imports System.Text
Imports Belmeren.Tools.Controls2
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

Public NotInheritable Class StopAtInformControl
    Inherits System.Windows.Forms.UserControl

#Region " EventDclaration "
    ' /// <summary>ボタンShowがクリックされた時に発行されるイベント</summary>
    Public Event ButtonShowClicked(ByVal sender As Object, ByVal e As System.EventArgs)

    ' /// <summary>立寄件数が変更になった時に発行されるイベント</summary>
    Public Event CountChanged(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region

#Region " Constructors "

    ''' <summary>コンストラクタ</summary>
    Public Sub New()
        ' The paint styles are set before InitializeComponent builds the child controls, so the
        ' control draws double-buffered from the start.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.InitializeComponent()
    End Sub

#End Region

#Region " Properties "
    ' イベント無視
    ''' <summary>イベントを無視するかを表します.</summary>
    ''' <value>イベントを無視する場合は <b>True</b>を設定します.</value>
    ''' <returns>イベントを無視する場合は <b>True</b>を返します.</returns>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property EventLock() As Boolean
        Get
            Return m_isLockEvent
        End Get
        Set(ByVal Value As Boolean)
            m_isLockEvent = Value
        End Set
    End Property
    ''' <summary>
    ''' This is the backing field that OnShowClick and SetData read; True drops their events only,
    ''' and SetData still binds the table and updates the count.
    ''' </summary>
    Private m_isLockEvent As Boolean

    <System.ComponentModel.Category("動作")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    <System.ComponentModel.Description("定期便か取得・設定します。")> _
    Public Property IsRegular() As Boolean
        Get
            Return Me._IsRegular
        End Get
        Set(ByVal Value As Boolean)
            Me._IsRegular = Value
        End Set
    End Property
    Private _IsRegular As Boolean
    ''' <summary> 立寄件数を返します。 </summary>
    ''' <returns>立寄件数を返します。</returns>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property StopAtCount() As Integer
        Get
            ' This counts the table's rows, which can include rows marked Deleted, so it can
            ' differ from the grid-based count in txtCount and from the number of addresses.
            If Me.grdStopAt.DataSource Is Nothing Then
                Return 0
            Else
                ' The cast throws if the grid is bound to anything other than a DataTable.
                Return CType(Me.grdStopAt.DataSource, DataTable).Rows.Count
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Table() As DataTable
        Get
            Return CType(Me.grdStopAt.DataSource, DataTable)
        End Get
        Set(ByVal value As DataTable)
            ' In design mode the value is ignored, and SetData also ignores Nothing, so assigning
            ' Nothing keeps the current table bound.
            If Belmeren.Tools.Controls2.DesignerInfo.IsDesignMode() = False Then
                ' コントロールへの設定
                SetData(value)
            End If
        End Set
    End Property
#End Region

#Region " Methods "
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        ' Detaches the handlers wired by Handles, so the grid and button stop calling in once the
        ' handle is gone for good (not while the handle is being recreated).
        If Not Me.RecreatingHandle Then
            RemoveHandler Me.grdStopAt.CellMouseUp, New System.Windows.Forms.DataGridViewCellMouseEventHandler(AddressOf Me.OnCellMouseUp)
            RemoveHandler Me.btnShow.Click, AddressOf Me.OnShowClick
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub

    ''' <summary>グリッドのCellMouseUpイベントハンドラ</summary>
    Private Sub OnCellMouseUp(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles grdStopAt.CellMouseUp
        If Me.grdStopAt.Rows.Count = 0 Then
            Return
        End If
        ' A RowIndex of -1 means the column header was clicked, which has no row to describe.
        If e.RowIndex = -1 Then
            Return
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim row As DataGridViewRow = Me.grdStopAt.Rows(e.RowIndex)
            ' The row is added to the selection, and the popup appears at the current screen mouse
            ' position.
            row.Selected = True
            Dim kanryou_date As Object = row.Cells("kanryou_date").Value
            If IsNotNull(kanryou_date) Then
                Dim sb As New StringBuilder()
                ' The date format applies only when the value is a formattable date; otherwise its
                ' plain text is shown.
                sb.AppendLine(String.Format("配送完了日時 ：{0:yyyy/MM/dd HH:mm}", kanryou_date))
                sb.AppendLine(String.Format("受取人名　　　 ： {0}", row.Cells("receiver").Value))
                sb.AppendLine(String.Format("性別　　　　　　 ： {0}", row.Cells("sex").Value))
                sb.Append(String.Format("サイン　　　　　 ： {0}", row.Cells("sign_").Value))
                Help.ShowPopup(Me, sb.ToString(), MousePosition)
            Else
                Help.ShowPopup(Me, "この立寄先への配送は、まだ完了していません。", MousePosition)
            End If
        End If
    End Sub

    ''' <summary>ボタンShowのクリックイベントハンドラ</summary>
    Private Sub OnShowClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShow.Click
        ' イベント無視判定
        If Me.m_isLockEvent = True Then
            Exit Sub
        End If
        RaiseEvent ButtonShowClicked(Me, e)
    End Sub

    Public Sub Clear()
        If Me.grdStopAt.DataSource IsNot Nothing Then
            ' Rows are removed without AcceptChanges and without raising CountChanged, and
            ' txtCount is cleared only when a table is bound.
            CType(Me.grdStopAt.DataSource, DataTable).Rows.Clear()
            Me.txtCount.Clear()
        End If
    End Sub

    Public Function GetAddresses() As IEnumerable(Of String)
        Dim addresses As New List(Of String)
        If Me.grdStopAt.DataSource Is Nothing Then
            Return addresses
        End If
        ' Deleted and detached rows are skipped because reading their fields throws; a DBNull part
        ' contributes an empty string to the joined address.
        addresses = (From row In CType(Me.grdStopAt.DataSource, DataTable).AsEnumerable() Where row.RowState <> DataRowState.Deleted AndAlso row.RowState <> DataRowState.Detached _
                Select row("juusho1").ToString & row("juusho2").ToString).ToList()
        Return addresses
    End Function

    ''' <summary>立寄件数を設定します。</summary>
    ''' <param name="source">設定するデータを保持するデータソース</param>
    ''' <remarks>データソースを設定します</remarks>
    Private Sub SetData(ByVal source As DataTable)
        If source Is Nothing Then Return
        Me.grdStopAt.DataSource = source
        ' The count is taken from the grid after binding, so it reflects the rows the grid
        ' actually shows.
        Me.txtCount.Text = Me.grdStopAt.Rows.Count.ToString()
        ' イベント無視判定
        If Me.m_isLockEvent = True Then
            Exit Sub
        End If
        RaiseEvent CountChanged(Me, System.EventArgs.Empty)
    End Sub

    Public Sub SetEditState(ByVal state As EditState)
        Try
            Me.SuspendLayout()
            ' The state None disables the button, Reference disables it only when there are no
            ' rows, and any other state leaves it enabled.
            Me.btnShow.Enabled = state <> EditState.None

            Dim source As DataTable = Nothing
            If Me.grdStopAt.DataSource IsNot Nothing Then
                source = CType(Me.grdStopAt.DataSource, DataTable)
            End If
            If state = EditState.None Then
                Me.txtCount.Text = ""
                If source IsNot Nothing Then
                    source.Rows.Clear()
                    ' AcceptChanges after the clear leaves the bound table empty with no pending
                    ' changes.
                    source.AcceptChanges()
                End If
            ElseIf state = EditState.Reference Then
                If source Is Nothing OrElse source.Rows.Count = 0 Then
                    Me.btnShow.Enabled = False
                End If
            End If
        Finally
            ' Layout resumes without forcing an immediate pass, even if clearing the table threw.
            Me.ResumeLayout(False)
        End Try
    End Sub
#End Region

#Region " TraceLink "
    ''' <summary>
    ''' Because the method is Shadows, this version runs only when called through this type; it
    ''' repaints the invalid areas of the control and then of the grid.
    ''' </summary>
    Public Shadows Sub Update()
        MyBase.Update()
        grdStopAt.UpDate()
    End Sub
#End Region
End Class
