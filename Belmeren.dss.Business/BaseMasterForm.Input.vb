''' <summary>マスター画面の入力チェック</summary>
Partial Public Class BaseMasterForm

    ''' <summary>登録・更新・削除の前に入力を検証します (仮想)。</summary>
    ''' <param name="accessMode">行う操作</param>
    Protected Overridable Function CheckInput(ByVal accessMode As Belmeren.dss.Forms2.DataAccessType) As Boolean
        ' The default accepts every access mode, so screens that do not override it never stop the
        ' operation.
        Return True
    End Function

End Class
