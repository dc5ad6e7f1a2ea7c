' Turns imported Excel rows into registered spot orders. The first Execute gets orders from an
' importer, by dialog or by path, and hands them to the second Execute. That one registers each
' order in its own MySQL transaction and returns only the committed ones. ExecuteParallel
' registers all orders at once without that per-order transaction handling.
Imports System.Windows
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

''' <summary>
''' Excel読込からオーダを生成するサービスクラス
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class OrderGenerator

    ''' <summary>
    ''' オーダリストを生成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Execute(info As OperatorInfo, importer As ExcelImporter(Of SpotOrder), viewModel As OrderGenerateViewModel, Optional fileName As String = Nothing) As IEnumerable(Of SpotOrder)
        Dim orders As IEnumerable(Of SpotOrder)
        ' A null or empty file name makes the importer show its file dialog instead.
        If String.IsNullOrEmpty(fileName) = True Then
            orders = importer.Import(viewModel)
        Else
            orders = importer.Import(fileName, viewModel)
        End If

        ' Import returns whatever rows it read; all of them go on to registration.
        orders = Execute(info, orders)

        Return orders
    End Function

    ''' <summary>
    ''' オーダを登録する
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="orders"></param>
    ''' <remarks></remarks>
    Public Shared Function Execute(info As OperatorInfo, orders As IEnumerable(Of SpotOrder)) As IEnumerable(Of SpotOrder)
        ' An empty sequence is returned as given, without opening any connection.
        If orders.Any = False Then Return orders

        Dim registered As New List(Of SpotOrder)
        For Each o In orders
            ' Each order gets its own connection and transaction, so orders committed before a
            ' failure stay registered.
            Using connection = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' Registration runs under the RepeatableRead isolation level.
                connection.BeginTransaction(System.Data.IsolationLevel.RepeatableRead)
                Try
                    'オーダの登録
                    o.RegisterSpot(connection, info.OperatorId, SystemInfo.IsRegistOrderSameTimeDeliverer)
                    ' An order is added to the result only after its commit succeeds.
                    connection.Commit()
                    registered.Add(o)
                Catch mex As MySql.Data.MySqlClient.MySqlException
                    ' After a MySQL error this order is rolled back, a message is shown, and
                    ' registration stops.
                    connection.Rollback()

                    ' The dialog title is the name of the current method.
                    MessageBox.Show($"問題が発生したため伝票の登録に失敗しました。登録を中断します。{vbCrLf}時間をおいてから再度実行してください。{mex.Message}",
                                    GetCurrentMethodName(Reflection.MethodBase.GetCurrentMethod()),
                                    MessageBoxButton.OK,
                                    MessageBoxImage.Error)
                    ' With three orders and a MySQL error on the second, the first stays committed
                    ' and is returned; the third is never tried.
                    Exit For
                Catch ex As Exception
                    ' Errors other than MySQL ones are rolled back and rethrown, so the caller
                    ' gets no list even though earlier orders are already committed.
                    connection.Rollback()
                    Throw
                End Try
            End Using
        Next

        ' Only the orders that were registered are returned.
        Return registered
    End Function

    ''' <summary>
    ''' オーダを並列で登録する
    ''' </summary>
    ''' <param name="info"></param>
    ''' <param name="ordes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ExecuteParallel(info As OperatorInfo, ordes As IEnumerable(Of SpotOrder)) As IEnumerable(Of SpotOrder)
        ' Orders are registered concurrently through a different RegisterSpot overload. A failure
        ' in any of them surfaces as an AggregateException from Parallel.ForEach. On success the
        ' input sequence is returned unchanged.
        Parallel.ForEach(ordes, Sub(o) o.RegisterSpot(info.OperatorId))

        Return ordes
    End Function
End Class
