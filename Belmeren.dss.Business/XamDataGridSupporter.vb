' Saves a grid's rows to a CSV file, taking quoting, separator and encoding from system settings,
' then tells the user whether the save worked.
Imports System.Diagnostics.CodeAnalysis
Imports System.Linq
Imports System.Windows
Imports Infragistics.Windows.DataPresenter
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2

''' <summary>XamDataGridSupporter クラス<para />
''' </summary>
   ''' <example>
''' Dim sup as New XamDataGridSupporter( grid ) <para />
''' sup.SaveCsv()
   ''' </example>
Public NotInheritable Class XamDataGridSupporter

       Public Shared Sub ExportCsv( presenter As DataPresenterBase )
           If presenter Is Nothing Then
               Throw New System.ArgumentNullException("grid")
           End If

           ' An unbound or empty grid returns silently, with no file prompt and no message.
           If presenter.DataSource IsNot Nothing AndAlso presenter.DataSource.Cast(Of Object).Any Then
               ' CType throws if the CsvQuote setting cannot convert to Boolean.
               Dim csv = New XamDataGridCsvExporter(presenter) With {.IsQuote = CType(SystemInfo.Value("CsvQuote"), Boolean)}

               ' Any value other than comma or tab leaves the exporter's own default separator.
               Select Case SystemInfo.Value("CsvSeparator")
                   Case "comma"
                       csv.Separator = CsvExporter.CsvSeparator.Comma

                   Case "tab"
                       csv.Separator = CsvExporter.CsvSeparator.Tab
               End Select

               ' When GetFileName returns False, nothing is written and no message is shown.
               If csv.GetFileName Then
                   If csv.Execute(SystemInfo.CsvEncoding) Then
                       System.Windows.MessageBox.Show("CSV 保存が完了しました。", "確認", MessageBoxButton.OK, MessageBoxImage.None, MessageBoxResult.No, System.Windows.MessageBoxOptions.DefaultDesktopOnly)
                   Else
                       System.Windows.MessageBox.Show("CSV 保存に失敗しました。", "警告", MessageBoxButton.OK, MessageBoxImage.Exclamation, MessageBoxResult.OK, System.Windows.MessageBoxOptions.DefaultDesktopOnly)
                   End If
               End If
           End If
       End Sub
End Class
