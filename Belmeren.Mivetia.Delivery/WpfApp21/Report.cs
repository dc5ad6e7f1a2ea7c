/*
 * Defines a plain report row (rider code and name, begin and end time, note and a check flag) and
 * a factory that returns a fixed in-memory list of five rows for one rider code.
 */
using Livet;
using System;
using System.Collections.Generic;

namespace WpfApp21
{
    /// <summary>
    /// Though it derives from NotificationObject, the auto-properties raise no PropertyChanged, so
    /// a bound view sees only the values present when it reads them.
    /// </summary>
    public class Report : NotificationObject
    {
        /// <summary>
        /// IsChecked is not set by Create, so every row starts as false.
        /// </summary>
        public bool IsChecked { get; set; }
        public string DriverCode { get; set; }
        public string DriverName { get; set; }
        public DateTime BeginDate { get; set; }
        public DateTime EndDate { get; set; }
        /// <summary>
        /// Note is never assigned in Create and stays null.
        /// </summary>
        public string Note { get; set; }
    }

    public static class Reports
    {
        public static IEnumerable<Report> Create()
        {
            // A new list is built on every call, so a caller may change it or its rows without
            // affecting later calls.
            return new List<Report>()
            {
                new Report
                {
                    // Each row runs from 08:00 on its begin day to 18:30 on its end day, and all
                    // five rows share the same code "0001".
                    DriverCode = "0001",
                    DriverName = "山田 太郎",
                    BeginDate = new DateTime(2022, 12, 1, 8, 0, 0),
                    EndDate = new DateTime(2022, 12, 3, 18, 30, 0)
                },
                new Report
                {
                    DriverCode = "0001",
                    DriverName = "山田 太郎",
                    BeginDate = new DateTime(2022, 12, 5, 8, 0, 0),
                    EndDate = new DateTime(2022, 12, 7, 18, 30, 0)
                },
                new Report
                {
                    DriverCode = "0001",
                    DriverName = "山田 太郎",
                    BeginDate = new DateTime(2022, 12, 9, 8, 0, 0),
                    EndDate = new DateTime(2022, 12, 11, 18, 30, 0)
                },
                new Report
                {
                    DriverCode = "0001",
                    DriverName = "山田 太郎",
                    BeginDate = new DateTime(2022, 12, 13, 8, 0, 0),
                    EndDate = new DateTime(2022, 12, 16, 18, 30, 0)
                },
                new Report
                {
                    DriverCode = "0001",
                    DriverName = "山田 太郎",
                    BeginDate = new DateTime(2022, 12, 18, 8, 0, 0),
                    EndDate = new DateTime(2022, 12, 20, 18, 30, 0)
                },

            };
        }

    }
}
