Imports System.Collections
Imports System.ComponentModel
Imports GrapeCity.Win.MultiRow

''' <summary>
''' この業務システムの画面で使う複数行グリッドです。データソースの中身を消去できます。
''' </summary>
Public Class ExGcMultiRow
    Inherits GcMultiRow

    ''' <summary>
    ''' The field name, field type, group, error string, validator flag and paint settings are
    ''' auto-properties with inline initial values, so this constructor only needs to run the base
    ''' initialization.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The designer uses this overload; adding the grid to the container means the container
    ''' disposes it, and a Nothing container is simply not registered.
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    ''' <summary>行が選ばれている (現在のセルがある) かどうか</summary>
    Public Function IsRowSelected() As Boolean
        Return CurrentRow IsNot Nothing
    End Function

    ''' <summary>選ばれている行が先頭の行かどうか</summary>
    Public Function IsFirstRowSelected() As Boolean
        ' The IsRowSelected guard runs first, so with no current row this returns False instead of
        ' comparing an index.
        Return IsRowSelected() AndAlso CurrentCellPosition.RowIndex = 0
    End Function

    ''' <summary>選ばれている行が最後の行かどうか</summary>
    Public Function IsLastRowSelected() As Boolean
        ' With RowCount 5 the last index is 4; an empty grid has no current row, so the guard
        ' returns False.
        Return IsRowSelected() AndAlso CurrentCellPosition.RowIndex = RowCount - 1
    End Function

    ''' <summary>次の行を選びます。最後の行ではそのままです。</summary>
    Public Sub NextRowSelected()
        MoveRow(1)
    End Sub

    ''' <summary>前の行を選びます。先頭の行ではそのままです。</summary>
    Public Sub PreviousRowSelected()
        MoveRow(-1)
    End Sub

    ''' <summary>
    ''' Shared by NextRowSelected and PreviousRowSelected; moves by offset rows but keeps the same
    ''' cell index. For example, at RowIndex 4 with RowCount 5 and offset +1, the target row is 5,
    ''' which is not below 5, so the selection stays put.
    ''' </summary>
    Private Sub MoveRow(ByVal offset As Integer)
        Dim position = CurrentCellPosition
        Dim row = position.RowIndex + offset
        ' A negative RowIndex means there is no current cell; without this check, offset +1 from
        ' -1 would jump to row 0.
        If position.RowIndex < 0 OrElse row < 0 OrElse row >= RowCount Then
            Return
        End If
        CurrentCellPosition = New CellPosition(row, position.CellIndex)
    End Sub

    ''' <summary>
    ''' データソースはそのままで、その中身 (表の行、リストの要素) を消去します。
    ''' 中身を消せないデータソースは外します。
    ''' </summary>
    Public Sub ClearDataSourceContents()
        ' False means the source could not be emptied, so it is detached. A Nothing source returns
        ' True, and the reassignment below then just sets Nothing again.
        If Not ClearContents(DataSource) Then
            DataSource = Nothing
        Else
            ' Rebinding makes the grid drop rows of a source that raises no change events.
            DataSource = DataSource
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the source was emptied or there is no source. Returns False for anything
    ''' it cannot empty, and the caller then detaches that source.
    ''' </summary>
    Private Function ClearContents(ByVal source As Object) As Boolean
        If source Is Nothing Then
            Return True
        End If
        Dim bindingSource = TryCast(source, BindingSource)
        If bindingSource IsNot Nothing Then
            ' A BindingSource is unwrapped and its inner source is cleared recursively; if it
            ' wraps nothing, the result is False and the grid drops the binding.
            If bindingSource.DataSource Is Nothing OrElse Not ClearContents(bindingSource.DataSource) Then
                Return False
            End If
            Return True
        End If
        Dim table = TryCast(source, DataTable)
        If table IsNot Nothing Then
            table.Clear()
            Return True
        End If
        Dim view = TryCast(source, DataView)
        ' Clearing through a DataView empties the whole underlying table, including rows that the
        ' view's filter hides.
        If view IsNot Nothing AndAlso view.Table IsNot Nothing Then
            view.Table.Clear()
            Return True
        End If
        Dim dataSet = TryCast(source, DataSet)
        If dataSet IsNot Nothing Then
            ' DataSet.Clear removes the rows of every table in the set but keeps the schema.
            dataSet.Clear()
            Return True
        End If
        Dim list = TryCast(source, IList)
        ' Read-only and fixed-size lists, such as arrays, would throw on Clear, so they fall
        ' through to False.
        If list IsNot Nothing AndAlso Not list.IsReadOnly AndAlso Not list.IsFixedSize Then
            list.Clear()
            Return True
        End If
        Return False
    End Function

End Class
