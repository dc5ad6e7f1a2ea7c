/*
 * Registers imported spot orders and delivery items in the database. The importer-based Execute
 * reads the data, with or without a given file name, and hands the result to the SpotOrder
 * overload. The sequential overloads give each element its own connection and RepeatableRead
 * transaction and commit it alone, so earlier successes remain when a later element fails. A
 * MySqlException rolls back that element and shows an error box, and the loop goes on; any other
 * exception rolls back and propagates, ending the loop. ExecuteParallel registers orders
 * concurrently and opens no connection or transaction itself.
 */
using Belmeren.dss.Forms2;
using System;
using System.Collections.Generic;
using System.Linq;
using Belmeren.Database;
using Belmeren.Mivetia.Order;
using Belmeren.Mivetia.Telterio;
using System.Windows;
using Belmeren.Tools.Utilities;
using MySql.Data.MySqlClient;

namespace Belmeren.Mivetia.Telterio
{
    /// <summary>
    /// 伝票アイテムを生成・登録する
    /// </summary>
    public sealed class OrderItemGenerator
    {
        public static IEnumerable<SpotOrder> Execute(OperatorInfo info, ExcelImporter<SpotOrder> importer, OrderGenerateViewModel viewModel, string fileName = null)
        {
            IEnumerable<SpotOrder> items;

            // An empty string is handled the same as null.
            if (string.IsNullOrEmpty(fileName))
            {
                items = importer.Import(viewModel);
            }
            else
            {
                items = importer.Import(fileName, viewModel);
            }

            // items is typed IEnumerable<SpotOrder>, so this call resolves to the SpotOrder
            // overload, not the MelbefenDeliveryItem one.
            items = Execute(info, items);

            return items;
        }

        /// <summary>
        /// 配送アイテムを1件ずつデータベースに登録する
        /// </summary>
        /// <param name="info">操作者情報</param>
        /// <param name="items">登録するアイテム</param>
        /// <returns>渡されたアイテム</returns>
        public static IEnumerable<MelbefenDeliveryItem> Execute(OperatorInfo info, IEnumerable<MelbefenDeliveryItem> items)
        {
            // Null or empty input is returned as is without opening any connection.
            if (items != null && items.Any())
            {
                foreach (var ci in items)
                {
                    using (var dba = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    {
                        // One transaction per item, so a failure rolls back only that item.
                        dba.BeginTransaction(System.Data.IsolationLevel.RepeatableRead);

                        try
                        {
                            ci.Regist(dba, info.OperatorId);
                            dba.Commit();
                        }
                        catch (MySqlException mEx)
                        {
                            dba.Rollback();
                            // After the box is dismissed, the foreach continues with the next
                            // item.
                            MessageBox.Show(
                                $"問題が発生したため伝票の登録に失敗しました。登録を中断します。{Environment.NewLine}時間をおいてから再度実行してください。{mEx.Message}",
                                CommonModule.GetCurrentMethodName(System.Reflection.MethodBase.GetCurrentMethod()),
                                System.Windows.MessageBoxButton.OK,
                                System.Windows.MessageBoxImage.Error);
                        }
                        catch
                        {
                            // Other errors roll back and rethrow, so the remaining items are not
                            // attempted and earlier ones stay committed.
                            dba.Rollback();
                            throw;
                        }
                    }
                }
            }

            // The same sequence is returned whatever the outcome of each registration.
            return items;
        }

        /// <summary>
        /// 伝票を1件ずつデータベースに登録する
        /// </summary>
        /// <param name="info">操作者情報</param>
        /// <param name="orders">登録する伝票</param>
        /// <returns>渡された伝票</returns>
        public static IEnumerable<SpotOrder> Execute(OperatorInfo info, IEnumerable<SpotOrder> orders)
        {
            // Null or empty input is returned as is without opening any connection.
            if (orders != null && orders.Any())
            {
                foreach (var order in orders)
                {
                    using (var dba = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                    {
                        dba.BeginTransaction(System.Data.IsolationLevel.RepeatableRead);

                        try
                        {
                            // The SystemInfo flag is passed through to RegisterSpot unchanged for
                            // every order.
                            order.RegisterSpot(dba, info.OperatorId, SystemInfo.IsRegistOrderSameTimeDeliverer);
                            dba.Commit();
                        }
                        catch (MySqlException mEx)
                        {
                            dba.Rollback();
                            // After the box is dismissed, the foreach continues with the next
                            // order.
                            MessageBox.Show(
                                $"問題が発生したため伝票の登録に失敗しました。登録を中断します。{Environment.NewLine}時間をおいてから再度実行してください。{mEx.Message}", 
                                CommonModule.GetCurrentMethodName(System.Reflection.MethodBase.GetCurrentMethod()),
                                System.Windows.MessageBoxButton.OK, 
                                System.Windows.MessageBoxImage.Error);
                        }
                        catch
                        {
                            // Other errors roll back and rethrow, ending the loop with earlier
                            // orders already committed.
                            dba.Rollback();
                            throw;
                        }
                    }
                }
            }

            return orders;
        }

        /// <summary>
        /// Executes the parallel.
        /// </summary>
        /// <param name="info">操作者情報</param>
        /// <param name="ordes">The ordes.</param>
        public static IEnumerable<SpotOrder> ExecuteParallel(OperatorInfo info, IEnumerable<SpotOrder> ordes)
        {
            // Orders run concurrently in no fixed order through the RegisterSpot overload that
            // takes no connection; a null sequence makes Parallel.ForEach throw
            // ArgumentNullException, and item exceptions stop new iterations and surface together
            // as an AggregateException.
            System.Threading.Tasks.Parallel.ForEach(ordes, o =>
            {
                o.RegisterSpot(info.OperatorId);
            });

            // Returned as given once every order has run.
            return ordes;
        }
    }
}
