/*
 * Holds the regular-delivery operations used by the master screens: soft deleting a regular,
 * reading the slips linked to it and its price, and registering a monthly close order for it.
 * Delete runs inside a repeatable-read transaction. For a monthly regular whose contract covers
 * the server's current time and that already has slips, it first shows a close window whose view
 * model gets the same facade, and if the operator does not register there the deletion stops.
 * GetRegularPrice and IsPeriodRegular read through the caller's facade, while GetRegularOrders and
 * the three-argument RegistCloseManthly open a connection of their own.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Reflection;
using System.Text;

using MySql.Data.MySqlClient;

using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;

namespace  Belmeren.Mivetia.Master
{
    /// <summary>
    /// 定期バインのビジネスロジックを静的メソッドで提供するクラスです
    /// </summary>
    public static class RegularManager {
        /// <summary>
        /// Runs the statement built by RegularSelector for this regular and reads the scalar as an
        /// integer; the result is true only when that value is above zero.
        /// </summary>
        private static bool IsExistsOrder(MySqlFacade db, Regular regular) {
            return ( ConverterModule.ToInt32( db.ExecuteScalar( RegularSelector.GetRegularExistsOrder( regular.RegularId ) ) ) > 0 );
        }

        /// <summary>
        /// 指定された定期バインを削除します。
        /// </summary>
        /// <param name="regular">削除対象の定期バイン。</param>
        /// <param name="info">操作者情報。</param>
        /// <returns>成功したかどうか。</returns>
        public static Boolean Delete( Regular regular, OperatorInfo info ) {
            Boolean result = false;

            using ( MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ) {
                try {
                    // Everything until Commit or Rollback runs in this repeatable-read
                    // transaction, including the period and slip checks, the price read and the
                    // close window.
                    db.BeginTransaction( IsolationLevel.RepeatableRead );

                    // 契約期間内で伝票が存在する月額プランの場合、締処理確認画面を出す
                    if ( IsPeriodRegular( db, regular ) && IsExistsOrder( db, regular ) && regular.IsMonthly ) {
                        // The price shown in the close window is read through this same facade, so
                        // it reflects the row as seen inside the open transaction.
                        Decimal regularPrice = GetRegularPrice( db, regular );

                        if ( !ShowRegularCloseWindow( db, regular, info, regularPrice ) ) {
                            // The operator closed the window without registering the close order,
                            // so Delete returns false before the update statement is ever built or
                            // run.
                            return result;
                        }
                    }

                    // The row is not removed: the statement sets sakujo_flg to 1 and stamps the
                    // updating operator and time, and the list queries skip rows whose sakujo_flg
                    // is not 0.
                    StringBuilder deleteCommand = new StringBuilder();
                    DbModule.SetMethodAndDatabaseName( deleteCommand, MethodInfo.GetCurrentMethod() );
                    deleteCommand.AppendLine( "update b_teikibin " );
                    deleteCommand.AppendLine( "set " );
                    deleteCommand.AppendLine( "    update_date = now(), " );
                    deleteCommand.AppendLine( "    update_operator_id = @update_operator_id, " );
                    deleteCommand.AppendLine( "    sakujo_flg = 1 " );
                    deleteCommand.AppendLine( "where id = @teikibin_id; " );

                    using ( MySqlCommand command = new MySqlCommand( deleteCommand.ToString() ) ) {
                        command.Parameters.AddWithValue( "@teikibin_id", regular.RegularId );
                        command.Parameters.AddWithValue( "@update_operator_id", info.OperatorId );

                        // Zero affected rows means no row has this id, so the transaction is
                        // rolled back and false is returned; only a matched row commits and yields
                        // true.
                        if ( db.ExecuteNonQuery( command ) == 0 ) {
                            db.Rollback();

                        } else {
                            db.Commit();

                            result = true;
                        }
                    }
                } catch ( Exception ) {
                    // Any exception rolls the transaction back and is rethrown, so the failure
                    // reaches the caller as an exception rather than as a false result.
                    db.Rollback();
                    throw;
                }
            }

            return result;
        }

        /// <summary>
        /// 定期バインに紐づいている伝票を取得します。
        /// </summary>
        /// <param name="regularId">定期バインID。</param>
        /// <param name="accountDate"> この日付より前に起票された伝票は返しません。</param>
        /// <returns>伝票IDと計上日の一覧。</returns>
        public static IEnumerable<(int, DateTime)> GetRegularOrders( int regularId, DateTime accountDate ) {
            List<(int, DateTime)> resultRegularOrderList = new List<(int, DateTime)>();

            StringBuilder sql = new StringBuilder();
            sql.AppendLine( "select dd.id, dd.account_date from d_denpyou dd " );
            // Only slips that are not soft deleted and whose account_date falls on or after the
            // day of accountDate come back; date() drops the time, so an accountDate late in the
            // day still keeps slips booked earlier that same day.
            sql.AppendLine( "	where dd.teikibin_id = @teikibin_id and dd.account_date >= date(@account_date) and sakujo_flg = 0; " );

            DataTable selectedTable = null;
            using ( MySqlCommand command = new MySqlCommand( sql.ToString() ) ) {
                command.Parameters.AddWithValue( "@teikibin_id", regularId );
                command.Parameters.AddWithValue( "@account_date", accountDate );

                // Opens its own short-lived connection, so this read is not part of any
                // transaction a caller may hold.
                using ( MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ) {
                    selectedTable = db.GetDataTable( command );
                }
            }

            foreach ( DataRow item in selectedTable?.Rows ) {
                // Columns are read by position: index 0 is dd.id and index 1 is dd.account_date,
                // following the order of the select list, so reordering that list changes the
                // mapping.
                resultRegularOrderList.Add( (item.ToInt32(0), item.ToDateTime(1)) );
            }

            if ( selectedTable != null ) {
                // Every row has already been copied into a tuple, so the table is cleared before
                // the list is returned.
                selectedTable.Reset();
            }

            return resultRegularOrderList;
        }

        /// <summary>
        /// 定期バインに設定されている金額を返します。
        /// </summary>
        /// <param name="db">データベース処理を司る MySqlFacade。</param>
        /// <param name="regular">定期バイン情報。</param>
        /// <returns>定期バインの金額。</returns>
        public static Decimal GetRegularPrice( MySqlFacade db, Regular regular ) {
            Decimal price = 0;

            StringBuilder selection = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( selection, MethodInfo.GetCurrentMethod() );
            selection.AppendLine( "select bt.price from b_teikibin bt where bt.id = @teikibin_id;" );

            Object selectedValue = null;
            // Reads through the caller's facade, so when called from Delete it sees the row inside
            // that transaction.
            using ( MySqlCommand command = new MySqlCommand( "select bt.price from b_teikibin bt where bt.id = @teikibin_id;" ) ) {
                command.Parameters.AddWithValue( "@teikibin_id", regular.RegularId );

                selectedValue = db.ExecuteScalar( command );
            }

            // When no row matches the id, the scalar is null and the price stays 0.
            if ( selectedValue.IsNotNull() ) {
                price = Convert.ToInt32( selectedValue );
            }

            return price;
        }

        /// <summary>
        /// True only when the regular's row exists and the database server's now() lies between
        /// contract_begin_date and contract_end_date, both ends included; outside that window the
        /// scalar is null and the result false.
        /// </summary>
        private static Boolean IsPeriodRegular( MySqlFacade db, Regular regular ) {
            Boolean result = false;

            StringBuilder sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( sql, MethodInfo.GetCurrentMethod() );
            sql.AppendLine( "select " );
            sql.AppendLine( "    bt.id " );
            sql.AppendLine( "from " );
            sql.AppendLine( "    b_teikibin bt " );
            sql.AppendLine( "where  " );
            sql.AppendLine( "    bt.id = @teikibin_id and bt.contract_begin_date <= now() and now() <= bt.contract_end_date; " );

            using ( MySqlCommand command = new MySqlCommand( sql.ToString() ) ) {
                command.Parameters.AddWithValue( "@teikibin_id", regular.RegularId );

                if ( db.ExecuteScalar( command ).IsNotNull() ) {
                    result = true;
                }
            }

            return result;
        }

        /// <summary>
        /// 指定された定期料金情報で月額締の受注を登録します。
        /// </summary>
        /// <param name="regular">月額締情報を持った定期バイン。</param>
        /// <param name="info">操作者情報。</param>
        /// <returns>成功したかどうか。</returns>
        public static Boolean RegistCloseManthly( Regular regular, OperatorInfo info, Decimal price ) {
            Boolean result = false;

            using ( MySqlFacade db = MySqlFacade.Create( ConnectionInfo.ConnectionString ) ) {
                // Opens a connection only for this call and hands it to the overload below, which
                // builds and registers the close order.
                result = RegistCloseManthly( db, regular, info, price );
            }

            return result;
        }

        /// <summary>
        /// 指定された定期料金情報で月額締の受注を登録します。
        /// </summary>
        /// <param name="db">MySQLファサード。</param>
        /// <param name="regular">月額締情報を持った定期バイン。</param>
        /// <param name="info">操作者情報。</param>
        /// <returns>成功したかどうか。</returns>
        public static Boolean RegistCloseManthly( MySqlFacade db, Regular regular, OperatorInfo info, Decimal price ) {
            // This overwrites the caller's Regular: the slip type and charge table are changed in
            // place and stay that way after the call. The charges take the regular's own type,
            // before the slip type becomes Close.
            regular.ChargeTable = DataTableFactory.CreateRegularCharge( regular, price );
            regular.SlipType = SlipTypes.Close;

            // The delivery and receipt schedulers both get this one finish date, derived from the
            // server date rather than from the client clock.
            DateTime endDate = ServerDate.Now().DateEnd();
            OrderRegister register = new OrderRegister( regular ) {
                DeliverScheduler = new Scheduler() {
                    FinishDate = endDate
                },
                ReceiptScheduler = new Scheduler() {
                    FinishDate = endDate
                }
            };

            // The registration result is returned as is; the charge table and slip type written
            // onto regular above stay in place even when it reports failure.
            return register.Regist( db, info.OperatorId, SlipTypes.Close );
        }

        /// <summary>
        /// Shows the close window modally: ShowDialog blocks until the window closes, and only then
        /// is IsRegist read, so the result reflects what the operator did there. The view model
        /// receives Delete's facade, and both the view model and the window are disposed when the
        /// block ends.
        /// </summary>
        private static bool ShowRegularCloseWindow( MySqlFacade db, Regular regular, OperatorInfo info, decimal price ) {
            Boolean result = false;

            using ( RegularCloseViewModel viewModel = new RegularCloseViewModel( db ) {
                OperatorInfo = info,
                Regular = regular,
                Price = price
            } )
            using ( RegularCloseWindow window = new RegularCloseWindow() {
                DataContext = viewModel
            } ) {
                window.ShowDialog();

                result = viewModel.IsRegist;
            }

            return result;
        }
    }
}
