/*
 * Represents a charter delivery: it adds begin and end dates and a client address to the base
 * Delivery, and hands allocation to DeliverManager.DeliverCharter. Each setter raises a change
 * notification only when the value actually differs.
 */
using System;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;

namespace Belmeren.Mivetia.Delivery
{
    public sealed class CharterDelivery : Delivery
    {
        #region プロパティ

        /// <summary>開始</summary>
        private DateTime _BeginDate;
        /// <summary>開始</summary>
        public DateTime BeginDate
        {
            get { return _BeginDate; }
            set
            {
                // An equal value returns early, so assigning the current date again raises no
                // BeginDate notification.
                if (_BeginDate == value)
                    return;
                _BeginDate = value;
                RaisePropertyChanged("BeginDate");
            }
        }

        /// <summary>依頼先</summary>
        private string _ClientAddress;
        /// <summary>依頼先</summary>
        public string ClientAddress
        {
            get { return _ClientAddress; }
            set
            {
                // object.Equals treats two nulls as equal and a null on one side as different, so
                // null assignments need no separate check.
                if (object.Equals(_ClientAddress, value))
                    return;
                _ClientAddress = value;
                RaisePropertyChanged("ClientAddress");
            }
        }

        /// <summary>終了</summary>
        private DateTime _EndDate;
        /// <summary>終了</summary>
        public DateTime EndDate
        {
            get { return _EndDate; }
            set
            {
                if (_EndDate == value)
                    return;
                _EndDate = value;
                RaisePropertyChanged("EndDate");
            }
        }

        #endregion


        public override bool Alocate(OperatorInfo info)
        {
            bool result = false;

            // Without driver input the method returns false and DeliverManager is never created.
            if (string.IsNullOrEmpty(DriverInput))
                return result;

            // The order id, status, driver input and update date come from the base Delivery; the
            // method returns exactly what DeliverCharter reports.
            DeliverManager manager = new DeliverManager(info, OrderId, Status, DriverInput, UpdateDate);
            result = manager.DeliverCharter();

            return result;
        }
    }
}
