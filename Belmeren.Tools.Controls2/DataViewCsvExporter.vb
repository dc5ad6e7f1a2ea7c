''' <summary>
''' DataView の行 (フィルター・並べ替えの結果) を CSV ファイルに書き出します。見出しは列名です。
''' </summary>
Public Class DataViewCsvExporter
    Inherits CsvExporter

    Private ReadOnly _view As DataView

    Public Sub New(ByVal view As DataView)
        If view Is Nothing Then
            Throw New ArgumentNullException(NameOf(view))
        End If
        _view = view
    End Sub

    Protected Overrides Function GetHeaders() As IEnumerable(Of String)
        ' Uses every table column in table order. ItemArray below uses the same order, so values
        ' line up under their headers.
        Return _view.Table.Columns.Cast(Of DataColumn)().Select(Function(column) column.ColumnName).ToList()
    End Function

    Protected Overrides Function GetRows() As IEnumerable(Of IEnumerable(Of Object))
        ' Enumerating the view gives only its filtered rows, in sort order. ToList takes a
        ' snapshot when Execute calls this.
        Return _view.Cast(Of DataRowView)().Select(Function(row) DirectCast(row.Row.ItemArray, IEnumerable(Of Object))).ToList()
    End Function

End Class
