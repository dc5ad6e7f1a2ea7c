' Adds editing behaviour to a master maintenance form. It wires the clear, register, close and
' delete buttons to KeyF04, KeyF05, KeyF12 and Click_DeleteButton. Registering and deleting are
' skipped in refer mode. Saving chooses update when target key values exist and insert otherwise;
' each path runs CheckInput, stores CheckRecord's result in m_count, then calls the matching Exec
' method. SetUpdateInfo fills four stamp boxes from a data row, and ClearUpdateInfo empties them
' when the form loads.
Imports System.Windows.Forms.Keys
Imports Belmeren.dss.Forms2


Partial Public Class BaseMasterEditForm
    Inherits BaseMasterForm

#Region "CONSTRUCTOR"
    Public Sub New()
        InitializeComponent()
        'デバックのためインスタンス化
        Me.ShowInTaskbar = True
    End Sub
#End Region


    Protected Overridable Sub Click_DeleteButton(sender As Object, e As EventArgs)
        ' Delete is ignored in refer mode, and runs only after CheckInput for Delete passes.
        If Me.EditModeType <> eEditModeType.Refer Then
            If CheckInput(DataAccessType.Delete) = True Then
                Me.m_count = CheckRecord(DataAccessType.Delete)
                Me.ExecDelete()
            End If
        End If
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Me.ClearUpdateInfo()
    End Sub

    Protected Overrides Sub ClearUpdateInfo()
        MyBase.ClearUpdateInfo()
        Me.ctxtRegDate.Clear()
        Me.ctxtRegOpe.Clear()
        Me.ctxtUpdDate.Clear()
        Me.ctxtUpdOpe.Clear()
    End Sub
    Protected Overrides Sub KeyF04(sender As Object, e As EventArgs)
        ' Clearing reaches the base only when EditModeType is 0; in any other mode F4 does
        ' nothing.
        If Me.EditModeType = 0 Then
            MyBase.KeyF04(sender, e)
        End If
    End Sub
    Protected Overrides Sub KeyF05()
        If Me.EditModeType = eEditModeType.Refer Then Return
        ' A non-empty key set means an existing record is being edited, so it is updated; an empty
        ' set means a new record is inserted.
        If Me.TargetKeyValues.Any Then
            '修正時は既存レコードのチェック
            If Me.CheckInput(DataAccessType.Update) = True Then
                Me.m_count = CheckRecord(DataAccessType.Update)
                Me.ExecUpdate()
            End If
        Else
            '新規時は重複チェック
            If Me.CheckInput(DataAccessType.Insert) = True Then
                Me.m_count = CheckRecord(DataAccessType.Insert)
                Me.ExecInsert()
            End If
        End If
    End Sub

    ''' <summary>
    ''' ボタンに対するイベントハンドラを設定します
    ''' </summary>
    Protected Overrides Sub SetHandler()
        AddHandler cbtnClear.Click, AddressOf KeyF04
        AddHandler cbtnRegist.Click, AddressOf KeyF05
        AddHandler cbtnClose.Click, AddressOf KeyF12
        AddHandler cbtnDelete.Click, AddressOf Click_DeleteButton
    End Sub

    Protected Overrides Sub SetUpdateInfo(row As System.Data.DataRow)
        ' Each stamp column is checked for DBNull so a missing value clears its box instead of
        ' being formatted; dates are shown to the minute, year first.
        If IsDBNull(row("regist_date")) Then
            Me.ctxtRegDate.Clear()
        Else
            Me.ctxtRegDate.Text = Microsoft.VisualBasic.Strings.Format(row("regist_date"), "yyyy/MM/dd HH:mm")
        End If

        If IsDBNull(row("regist_op_name")) Then
            Me.ctxtRegOpe.Clear()
        Else
            Me.ctxtRegOpe.Text = row("regist_op_name").ToString
        End If

        If IsDBNull(row("update_date")) Then
            Me.ctxtUpdDate.Clear()
        Else
            Me.ctxtUpdDate.Text = Microsoft.VisualBasic.Strings.Format(row("update_date"), "yyyy/MM/dd HH:mm")
        End If

        If IsDBNull(row("update_op_name")) Then
            Me.ctxtUpdOpe.Clear()
        Else
            Me.ctxtUpdOpe.Text = row("update_op_name").ToString
        End If
    End Sub

End Class
