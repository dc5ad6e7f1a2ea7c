' Edits the standby location master: Fill loads the table into the grid, a row click stores that
' row's id in TargetKeyValues, and SetData fetches the row to fill the location and order number
' boxes and the registration and update info. Input is validated only for inserts, where it must
' be non-empty and not a duplicate. CheckRecord copies the two box values into m_sColumn, and
' ExecuteInsert and ExecuteUpdate write whatever was last stored there, so they depend on
' CheckRecord having run first.
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Utilities.Message
Imports Belmeren.dss.Business.RiderStandByEditData
Imports MySql.Data.MySqlClient

Public NotInheritable Class RiderStandByEditForm
    Inherits BaseMasterSearchEditForm

    ''' <summary>
    ''' Index 0 holds the location text and index 1 the order number text, as copied in CheckRecord.
    ''' </summary>
    Private ReadOnly m_sColumn() As String = New String(1) {}           '登録データの退避用

#Region "フォームイベント"

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        DataName = "待機場所"
        Fill()

        ActiveControl = ctxtStandbyLocate

    End Sub


#End Region

#Region "マルチロウセル変更時"

    Protected Overrides Sub mRow_CellContentClick(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.CellEventArgs)
        ' The clicked row's id is recorded before the base handler runs.
        Call SetTargetKeyValue()
        MyBase.mRow_CellContentClick(sender, e)
    End Sub

#End Region

#Region "チェック処理"

    ''' <summary>
    ''' 重複チェックを行う
    ''' </summary>
    ''' <returns>True:重複無し False:重複あり</returns>
    Protected Overrides Function CheckDuplex() As Boolean

        Dim nKey As Integer
        Dim nCount As Integer

        ' With no selected row the key is 0; with row id 5 selected, 5 goes to the duplicate query
        ' along with the typed location.
        If TargetKeyValues.Any Then
            nKey = TargetKeyValues.First
        Else
            nKey = 0
        End If

        nCount = Convert.ToInt32(M_rider_standbyTableAdapter.ScalarQueryDuplex(nKey, ctxtStandbyLocate.Text))

        ' Any count above zero counts as a duplicate, so the user is warned, focus returns to the
        ' location box and the check fails.
        If nCount > 0 Then
            MessageBox.Show(Me, String.Format(MessageText.WarnDuplicated, ctxtStandbyLocate.FieldName), _
                Caption.ErrorRegister)
            ctxtStandbyLocate.Focus()
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function CheckInput(ByVal accessMode As DataAccessType) As Boolean

        ' Only inserts are checked, so updates and deletes always pass this step.
        Select Case accessMode
            Case DataAccessType.Insert
                If ctxtStandbyLocate.TextLength = 0 Then
                    MessageBox.Show(Me, String.Format(MessageText.WarnNotInputed, ctxtStandbyLocate.FieldName), _
                                    Caption.WarnInput)
                    ctxtStandbyLocate.Focus()
                    Return False
                End If

                If Not CheckDuplex() Then
                    Return False
                End If

        End Select
        Return True

    End Function

    Protected Overrides Function CheckRecord(ByVal accessMode As DataAccessType) As Integer

        Dim nKey As Integer         'キー値
        Dim nValue As Integer       'レコード数

        ' These values are taken at check time and not reread when the write runs.
        m_sColumn(0) = ctxtStandbyLocate.Text
        m_sColumn(1) = ctxtOrderNo.Text

        If TargetKeyValues.Any Then
            nKey = TargetKeyValues.First
        Else
            nKey = 0
        End If

        ' The scalar count for the key is returned unchanged as the record check result.
        nValue = Convert.ToInt32(M_rider_standbyTableAdapter.ScalarQuery(nKey))

        Return nValue

    End Function

#End Region

#Region "データセット"

    Protected Overrides Sub ClearDataFields()
        MyBase.ClearDataFields()

        ctxtStandbyLocate.Clear()
        ctxtOrderNo.Clear()
        ' Clearing the key as well leaves no row selected for later update or delete calls.
        TargetKeyValues.Clear()

        ActiveControl = ctxtStandbyLocate


    End Sub

    Protected Overrides Sub ClearUpdateInfo()
        MyBase.ClearUpdateInfo()

        ctxtRegDate.Clear()
        ctxtRegOpe.Clear()
        ctxtUpdDate.Clear()
        ctxtUpdOpe.Clear()

    End Sub

    Protected Overrides Sub ExecuteInsert(ByVal con As MySqlConnection)
        M_rider_standbyTableAdapter.Connection = con
        ' The order number text is converted by NlInteger, and the current operator is recorded as
        ' the registrant.
        M_rider_standbyTableAdapter.InsertQuery(m_sColumn(0), ExFormat.NlInteger(m_sColumn(1)), OperatorInfo.OperatorId)
    End Sub

    Protected Overrides Function ExecuteUpdate(ByVal con As MySqlConnection) As Boolean
        M_rider_standbyTableAdapter.Connection = con
        ' Expects a selected row, because the key is read from TargetKeyValues(0) without a check.
        M_rider_standbyTableAdapter.UpdateQuery(m_sColumn(0), ExFormat.NlInteger(m_sColumn(1)), OperatorInfo.OperatorId, Convert.ToInt32(TargetKeyValues(0)))
        Return True
    End Function
    Protected Overrides Sub ExecuteDelete(ByVal con As MySqlConnection)
        M_rider_standbyTableAdapter.Connection = con
        ' Delete goes through UpdateDelQuery and passes only the operator and key, not the box
        ' values.
        M_rider_standbyTableAdapter.UpdateDelQuery(OperatorInfo.OperatorId, Convert.ToInt32(TargetKeyValues(0)))
    End Sub

    Protected Overrides Sub Fill()

        M_rider_standbyTableAdapter.Fill(RiderStandByEditData.m_rider_standby)

    End Sub

    Protected Overrides Function GetData(ByRef outData() As String) As Boolean


        Dim data As RiderStandByEditData.m_rider_standbyDataTable = Nothing
        Dim hRow As RiderStandByEditData.m_rider_standbyRow


        Dim isFill As Boolean = False

        Try
            ' Reading happens only while the adapter's connection is not open; otherwise no data
            ' is read and False is returned.
            If Not M_rider_standbyTableAdapter.Connection.State = ConnectionState.Open Then
                If TargetKeyValues.Any Then
                    data = M_rider_standbyTableAdapter.GetDataBy(Convert.ToInt32(TargetKeyValues(0)))
                    ' If no row matches the key, only the update info is cleared, yet isFill still
                    ' becomes True, so SetData receives the untouched Nothing entries.
                    If data.Rows.Count > 0 Then
                        hRow = CType(data.Rows(0), RiderStandByEditData.m_rider_standbyRow)
                        outData(0) = hRow.standby_locate
                        outData(1) = hRow.order_no.ToString
                        SetUpdateInfo(hRow)
                    Else
                        ClearUpdateInfo()
                    End If
                    isFill = True
                End If
            End If
        Catch e As Exception
            ' A read failure is logged and shown, and the method returns False because isFill is
            ' set only after a successful read.
            LogMessage.Show(String.Format(MessageText.ErrorRead, "待機場所マスタ"), _
                            Caption.ErrorDatabase, e, MessageBoxButtons.OK, MessageBoxIcon.Error, _
                            MessageBoxDefaultButton.Button1)
        Finally
            ' The fetched table is disposed on success and on failure, after its values have been
            ' copied out as strings.
            If data IsNot Nothing Then
                data.Dispose()
            End If
        End Try
        Return isFill

    End Function


    ''' <summary>
    ''' 更新日時等情報のセット
    ''' </summary>
    ''' <param name="row">DataRow</param>
    Protected Overrides Sub SetUpdateInfo(ByVal row As DataRow)


        ' Each of the four columns is checked for DBNull on its own; a null clears its box, and
        ' dates are shown as year/month/day hour:minute.
        If IsDBNull(row("regist_date")) Then
            ctxtRegDate.Clear()
        Else
            ctxtRegDate.Text = Format(row("regist_date"), "yyyy/MM/dd HH:mm")
        End If

        If IsDBNull(row("regist_op_name")) Then
            ctxtRegOpe.Clear()
        Else
            ctxtRegOpe.Text = row("regist_op_name").ToString
        End If

        If IsDBNull(row("update_date")) Then
            ctxtUpdDate.Clear()
        Else
            ctxtUpdDate.Text = Format(row("update_date"), "yyyy/MM/dd HH:mm")
        End If

        If IsDBNull(row("update_op_name")) Then
            ctxtUpdOpe.Clear()
        Else
            ctxtUpdOpe.Text = row("update_op_name").ToString
        End If

    End Sub

    Protected Overrides Sub SetData()

        Dim aData(1) As String              '出力データ

        '一覧表を選択したときの処理
        If GetData(aData) Then
            ctxtStandbyLocate.Text = aData(0)
            ' A missing order number is shown as an empty box.
            If aData(1) Is Nothing Then
                ctxtOrderNo.Text = ""
            Else
                ctxtOrderNo.Text = aData(1)
            End If
        Else
            ' When no data was read, the selection and all input boxes are reset.
            TargetKeyValues.Clear()
            ClearDataFields()
        End If

    End Sub

    Protected Overrides Sub SetTargetKeyValue()
        MyBase.SetTargetKeyValue()
        ' The id cell of the current row is converted with CInt, so an empty or non-numeric cell
        ' raises an exception.
        TargetKeyValues.Add(CInt(CType(cMultiRow.CurrentRow, GrapeCity.Win.MultiRow.Section).Cells("id").Value))
    End Sub

#End Region

End Class
