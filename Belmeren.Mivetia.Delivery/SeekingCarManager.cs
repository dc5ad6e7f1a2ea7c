/*
 * Puts an order into car-seeking state and sends the seeking mail. Execute updates the seeking-car
 * data, reads the seeking rows not yet mailed, and advances the order status, all in one
 * transaction. The mail goes out only after that transaction has committed. GetSeekingIds runs on
 * the caller's open facade, so it sees the seeking update made earlier in the same transaction.
 */
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Belmeren.Database;
using Belmeren.Mivetia.Common;

namespace Belmeren.Mivetia.Delivery
{
    public sealed class SeekingCarManager
    {
        /// <summary>
        /// Returns true only when the transaction committed and either the order was already
        /// Seeking or UpdateOrderStatus reported success. Any exception rolls everything back and
        /// returns false without rethrowing. When UpdateOrderStatus returns false, the seeking
        /// update is still committed, but no mail is sent.
        /// </summary>
        public static bool Execute(dss.Forms2.OperatorInfo info, SpotDelivery delivery, IEnumerable<int> groups, string number, string number2, decimal price, bool isTollway, decimal tollwayPrice, string note)
        {
            bool isSend = false;
            dss.Business.DeliverManager mgr = null;
            IEnumerable<int> seekingIds = null;
            using (var db = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString))
            {
                db.BeginTransaction(System.Data.IsolationLevel.RepeatableRead);
                try
                {
                    // 求車更新
                    dss.Business.DeliverManager.UpdateSeekingCar(db, delivery.OrderId, groups, number, number2, price, isTollway, tollwayPrice, note, info.OperatorId);
                    seekingIds = GetSeekingIds(db, delivery.OrderId);

                    // 送信処理
                    mgr = new dss.Business.DeliverManager(info, delivery.OrderId, SlipStatus.Seeking, 0, DateTime.Now);
                    mgr.StartAddress = delivery.ReceiptAddress;
                    mgr.EndAddress = delivery.DeliverAddress;
                    mgr.UpdateDate = delivery.UpdateDate;
                    // 現在求車中（ステータス更新しない)
                    if (delivery.Status == SlipStatus.Seeking)
                    {
                        isSend = true;
                    }
                    else if (mgr.UpdateOrderStatus(db))
                    {
                        isSend = true;
                    }

                    db.Commit();
                }
                catch (Exception)
                {
                    isSend = false;
                    db.Rollback();
                }
            }

            // Runs after the connection is disposed; exceptions from sending mail are not caught
            // here. mgr is always set when isSend is true, because isSend is assigned only after
            // mgr is constructed.
            if (isSend)
            {
                mgr?.SendSeekingMail(seekingIds);
            }

            return isSend;
        }

        /// <summary>
        /// Selects the seeking rows of the order that are neither deleted nor yet mailed
        /// (is_sendmail = 0).
        /// </summary>
        private static IEnumerable<int> GetSeekingIds(MySqlFacade db, int orderId)
        {
            var sql = new StringBuilder();
            sql.AppendLine("select id from d_denpyou_seeking_car ddsc ");
            sql.AppendLine("	where ddsc.denpyou_id = @denpyou_id and ddsc.is_deleted = 0 and ddsc.is_sendmail = 0; ");

            DataTable table;

            using (var command = new MySqlCommand(sql.ToString()))
            {
                command.Parameters.AddWithValue("@denpyou_id", orderId);
                table = db.GetDataTable(command);
            }

            // The Select is lazy: ids are produced from the already filled, detached table only
            // when the caller enumerates them, with no further database access.
            return table.AsEnumerable().Select(row => row.ToInt32("id"));
        }
    }
}
