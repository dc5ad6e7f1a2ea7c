#Region " クラス説明 "
'/// <summary>
'/// 付加料金検索クラス
'/// </summary>
#End Region

Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports GrapeCity.Win.Editors

''' <summary>
''' Searches additional-charge records whose price class starts with the text typed in
''' ctxtPriceClass and lists them in the multi-row grid. DBSearchString writes the pattern into
''' m_Search(0) and Fill reads it, so DBSearchString must run before Fill. The detail button is
''' re-enabled after clearing or filling only when the grid has rows, and the selected row's id is
''' handed on as the key for OptionPriceEditForm.
''' </summary>
Public NotInheritable Class OptionPriceSearchForm
	Inherits BaseMasterSearchForm

    ''' <summary>
    ''' ReadOnly fixes only the array reference, so its single element can still be reassigned.
    ''' </summary>
    Private ReadOnly m_Search(0) As String

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
		MyBase.New()

		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub

#End Region


#Region " フィールド・プロパティ "
#End Region

#Region " イベント・メソッド "

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        If Forms2.SystemInfo.HasInstance Then
            DataName = "付加料金"
            ActiveControl = ctxtPriceClass
        End If

    End Sub

    Protected Overrides Sub ClearDataFields()
        MyBase.ClearDataFields()
        ctxtPriceClass.Clear()
        PriceOtherSearchData.m_ryoukin_fuka.Clear()
        ActiveControl = ctxtPriceClass
        cbtnDetail.Enabled = (cMultiRow.RowCount > 0)
    End Sub
    Protected Overrides Sub Fill()
        ' m_Search(0) is Nothing until DBSearchString has set it.
        M_ryoukin_fukaTableAdapter.FillBy(PriceOtherSearchData.m_ryoukin_fuka, 20, 21, m_Search(0))
        cbtnDetail.Enabled = (cMultiRow.RowCount > 0)
    End Sub


    ''' <summary>
    ''' 検索文字列設定
    ''' </summary>
    Protected Overrides Sub DBSearchString()
        ' For example, "A1" becomes "A1%", while empty text gives "%".
        If Not String.IsNullOrEmpty(ctxtPriceClass.Text) Then
            m_Search(0) = ctxtPriceClass.Text & "%"
        Else
            m_Search(0) = "%"
        End If
    End Sub

    Protected Overrides Sub KeyF11()
        ' With an empty grid, F11 does nothing.
        If _multiRow.RowCount = 0 Then
            Exit Sub
        End If
        MyBase.KeyF11()
    End Sub

    ''' <summary>
    ''' 編集フォームの設定
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function SetEditForm() As Form
        Return New OptionPriceEditForm
    End Function

    Protected Overrides Sub SetTargetKeyValue()
        MyBase.SetTargetKeyValue()
        ' The id cell is converted with CInt and appended after the base keys.
        Me.TargetKeyValues.Add(CInt(Me.cMultiRow.CurrentRow.Cells("id").Value))
    End Sub

#End Region

End Class
