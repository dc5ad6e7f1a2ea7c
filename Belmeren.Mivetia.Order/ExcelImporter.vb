' Base class for importers that turn an Excel workbook into a list of orders. Import either asks
' the user for a file or takes a path, loads it with the Infragistics Workbook, and passes the
' empty result list to SetList, which each subclass fills. File-in-use errors become a message box
' and an empty list. Cell and date helpers are shared with subclasses.
Imports System.Windows
Imports Infragistics.Documents.Excel
Imports Microsoft.Win32
Imports Livet
Imports Belmeren.dss.Forms2
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Windows

''' <summary>
''' EXCELインポータークラスの基本クラス
''' </summary>
''' <remarks></remarks>
Public MustInherit Class ExcelImporter(Of TOrder As NotificationObject)

    ''' <summary>
    ''' Not used here; subclasses read it while building orders, so callers set it before Import.
    ''' </summary>
    Public Property OperatorInfo As OperatorInfo

    ''' <summary>
    ''' インポートしたアイテムをリストにセットする
    ''' </summary>
    ''' <param name="orders"></param>
    ''' <param name="book"></param>
    ''' <remarks></remarks>
    Protected MustOverride Sub SetList(orders As ICollection(Of TOrder), book As Workbook, viewModel As BaseViewModel)

    ''' <summary>
    ''' セルから文字列に変換
    ''' </summary>
    ''' <param name="record"></param>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function GetCellString(record As WorksheetCellCollection, index As Integer) As String
        ' A blank cell becomes "", so callers never get Nothing.
        If record(index).Value Is Nothing Then
            Return ""
        Else
            Return record(index).Value.ToString()
        End If
    End Function

    ''' <summary>
    ''' 日付を日付型に変換する
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function GetDate(obj As Object) As Date
        ' Text or values that VB recognizes as dates come first. Other numbers are treated as
        ' Excel OLE Automation serials, where the fraction is the time of day, so 0.5 gives noon.
        ' Anything else falls through and returns the default Date.
        If IsDate(obj) Then
            Return CDate(obj)
        ElseIf IsNumeric(obj) Then
            'Excel上切らるOAdateひゅ基本値
            Return Date.FromOADate(CType(obj, Double))
        End If
    End Function

    ''' <summary>
    ''' ファイルを読み込みリストを生成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Import(viewModel As BaseViewModel) As List(Of TOrder)
        ' If the dialog is cancelled, this empty list is returned and nothing is loaded.
        Dim results = New List(Of TOrder)()
        Dim ofd = New OpenFileDialog() With
            {
             .Title = "EXCELファイルの選択",
             .Filter = "EXCEL97-2003ファイル(.xls)|*.xls|EXCEL 2007ファイル(.xlsx)|*.xlsx",
             .Multiselect = False
            }
        ' ShowDialog returns a nullable Boolean, and only an explicit True proceeds.
        If ofd.ShowDialog() = True Then
            results = Import(ofd.FileName, viewModel)
        End If

        Return results
    End Function

    ''' <summary>
    ''' Overridable, so a subclass can change how a file path becomes orders.
    ''' </summary>
    Public Overridable Function Import(fileName As String, viewModel As BaseViewModel) As List(Of TOrder)
        Dim results = New List(Of TOrder)()
        ' Only IOException is caught here; any other error from loading or from SetList reaches
        ' the caller.
        Try
            'Workbook.Load は、書式情報を取得したい時に使う
            Dim book As Workbook = Workbook.Load(fileName)

            ' SetList only runs when a workbook was loaded.
            If book IsNot Nothing Then
                SetList(results, book, viewModel)
            End If
        Catch ex As IO.IOException
            MessageBox.Show("指定されたファイルは別のアプリケーションが使用中のため開けません。", "ファイルの選択", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        ' After an IOException the list is still empty, so the caller sees the same result as a
        ' cancelled dialog.
        Return results
    End Function
End Class
