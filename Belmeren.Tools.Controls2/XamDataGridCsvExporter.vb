Imports Infragistics.Windows.DataPresenter

''' <summary>
''' XamDataGrid などの DataPresenter に表示中のデータ (フィルターで外れていない行、表示中の列) を
''' CSV ファイルに書き出します。見出しは列 (Field) の名前です。
''' </summary>
Public Class XamDataGridCsvExporter
    Inherits CsvExporter

    Private ReadOnly _presenter As DataPresenterBase

    Public Sub New(ByVal presenter As DataPresenterBase)
        ' The presenter is required because every header and row is read from it.
        If presenter Is Nothing Then
            Throw New ArgumentNullException(NameOf(presenter))
        End If
        _presenter = presenter
    End Sub

    Private Function VisibleFields() As List(Of Field)
        ' Only the first field layout is used, so records of other layouts are exported with its
        ' columns.
        Dim layout = _presenter.FieldLayouts.FirstOrDefault()
        If layout Is Nothing Then
            Return New List(Of Field)()
        End If
        ' Only Visible fields count, which excludes both Collapsed and Hidden fields.
        Return layout.Fields.Where(Function(field) field.Visibility = System.Windows.Visibility.Visible).ToList()
    End Function

    Protected Overrides Function GetHeaders() As IEnumerable(Of String)
        ' Uses the same VisibleFields order as GetRows, so each header lines up with its values.
        Return VisibleFields().Select(Function(field) field.Name).ToList()
    End Function

    Protected Overrides Function GetRows() As IEnumerable(Of IEnumerable(Of Object))
        Dim fields = VisibleFields()
        Dim rows As New List(Of IEnumerable(Of Object))
        ' Only top-level data records are taken; group-by records and other non-data records are
        ' skipped by OfType.
        For Each record In _presenter.Records.OfType(Of DataRecord)()
            ' An unset (Nothing) filter state counts as not filtered out.
            If record.IsFilteredOut.GetValueOrDefault(False) Then
                Continue For
            End If
            Dim cells = record.Cells.ToList()
            ' Cells are matched to fields by reference; a field with no cell in the record gives
            ' Nothing for that column.
            rows.Add(fields.Select(Function(field) cells.Where(Function(c) c.Field Is field).Select(Function(c) c.Value).FirstOrDefault()).ToList())
        Next
        Return rows
    End Function

End Class
