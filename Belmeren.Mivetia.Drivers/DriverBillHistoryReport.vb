Imports GrapeCity.ActiveReports
Imports Belmeren.dss.Forms2

Public NotInheritable Class DriverBillHistoryReport
    Inherits SectionReport

    ''' <summary>
    ''' データ行数
    ''' </summary>
    ''' <remarks></remarks>
    Private m_detailCount As Integer
    ''' <summary>
    ''' 一覧表に表示するデータソース
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly m_dt As DataTable
    ''' <summary>
    ''' 対象期間
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly m_period As String

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Sub New(ByVal period As String, ByVal dt As DataTable)
        InitializeComponent()
        m_period = period
        m_dt = dt
    End Sub

#Region "データバインディング定義"
    ''' <summary>
    ''' 一覧に反映する値
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Bill As DriverBill
        Get
            Return Me._Bill
        End Get
        Set(ByVal value As DriverBill)
            If (Not Object.Equals(Me._Bill, value)) Then
                Me._Bill = value
            End If
        End Set
    End Property
    Private _Bill As DriverBill

    ''' <summary>
    ''' 一覧に反映している値(明細)
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Details As IEnumerable(Of DriverBillDetail)
        Get
            Return Me._Details
        End Get
        Set(ByVal value As IEnumerable(Of DriverBillDetail))
            If (Not Object.Equals(Me._Details, value)) Then
                Me._Details = value
            End If
        End Set
    End Property
    Private _Details As IEnumerable(Of DriverBillDetail)
#End Region

#Region "座標の設定"
    ''' <summary>
    ''' 各座標の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BillStatementReport_DataInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        Me.lblPeriodValue.Text = m_period
        ' Rows come from the table of bills given to the constructor.
        Me.DataSource = m_dt
        ' Each caption is the configured name plus 合計, replacing the designer's two-line captions.
        Me.lblExtraCharge1.Text = SystemInfo.DriverBillExtraCharge1 & "合計"
        Me.lblExtraCharge2.Text = SystemInfo.DriverBillExtraCharge2 & "合計"
        Me.lblExtraCharge3.Text = SystemInfo.DriverBillExtraCharge3 & "合計"
        Me.lblExtraCharge4.Text = SystemInfo.DriverBillExtraCharge4 & "合計"
        Me.lblAllowance1.Text = SystemInfo.DriverBillAllowance1 & "合計"
        Me.lblAllowance2.Text = SystemInfo.DriverBillAllowance2 & "合計"
    End Sub

    ''' <summary>
    ''' 背景色の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' Rows 0, 2, 4… stay clear and rows 1, 3, 5… get AliceBlue. The count goes up after the
        ' check, so the first row is plain.
        If (m_detailCount Mod 2) = 0 Then
            Me.Detail.BackColor = Color.Transparent
        Else
            Me.Detail.BackColor = Color.AliceBlue
        End If
        m_detailCount += 1
    End Sub

    ''' <summary>
    ''' 最終行の後に合計行を表示する。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SumFooter_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SumFooter.Format
        ' The totals line is shown only after the last detail row, when the Detail.Format count
        ' reaches the table's row count. With no rows, both are 0, so the totals line still shows.
        If m_dt.Rows.Count = m_detailCount Then
            Me.SumFooter.BackColor = Color.FloralWhite
            ' 0.236 matches the designer height of SumFooter.
            Me.SumFooter.Height = 0.236F
            Me.SumFooter.Visible = True
            Me.LineFooter.Visible = True
        Else
            ' A zero height removes the gap left by the hidden footer.
            Me.SumFooter.Height = 0.0F
            Me.SumFooter.Visible = False
            Me.LineFooter.Visible = False
        End If
    End Sub
#End Region

End Class
