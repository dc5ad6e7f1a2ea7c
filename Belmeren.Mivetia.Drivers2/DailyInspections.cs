/*
 * Builds lists of daily inspection items and converts their checked states to and from a JSON
 * string. The parameterless Create reads item keys and comments from the m_daily_inspection table,
 * with every item unchecked. ToJson saves the states as an array holding one object that maps each
 * key to "on" or "off". Create(string) reads that form back, giving items with Key and IsChecked
 * set but no Comment.
 */
using GrapeCity.ActiveReports.Rdl.Tools;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using Belmeren.Database;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Drivers2
{
    public static class DailyInspections
    {
        public static IEnumerable<DailyInspection> Create()
        {
            var inspections = new ObservableCollection<DailyInspection>();
            // Sorting by order_no sets the order of the returned items; without it, row order
            // would depend on the database.
            using var cmd = new MySql.Data.MySqlClient.MySqlCommand("select comment, `key` from m_daily_inspection order by order_no;");
            using var facade = MySqlFacade.Create(ConnectionInfo.ConnectionString);
            using var dt = facade.GetDataTable(cmd);
            foreach(DataRow row in dt.Rows)
            {
                var inspection = new DailyInspection
                {
                    Comment = row["comment"].ToString(),
                    IsChecked = false,
                    Key = row["key"].ToString()
                };
                inspections.Add(inspection);
            }

            return inspections;
        }

        /// <summary>
        /// Null, empty, "[]" or "[{}]" all give an empty collection, so state that was never saved
        /// loads as no items rather than failing.
        /// </summary>
        public static IEnumerable<DailyInspection> Create(string ds)
        {
            var inspections = new ObservableCollection<DailyInspection>();
            if (string.IsNullOrEmpty(ds))
            {
                return inspections;
            }

            var jarray = JArray.Parse(ds);
            if (!jarray.Any())
            {
                return inspections;
            }
            // Only the first array element is read; any later objects are ignored.
            var kvs = jarray[0].ToObject<Dictionary<string, string>>();
            if (!kvs.Any())
            {
                return inspections;
            }

            // Matching ignores case: "ON" or "on" is checked, while "off", "yes" or "" are not.
            var vt = kvs.Select(kv => new DailyInspection { Key = kv.Key, IsChecked = kv.Value.Equals("on", StringComparison.OrdinalIgnoreCase) }).ToList();
            inspections.AddRange(vt);
            return inspections;
        }

        public static string ToJson(IEnumerable<DailyInspection> inspections)
        {
            // Returns "[]" for null or empty input, which Create(string) turns back into an empty
            // collection.
            if(inspections == null || !inspections.Any())
            {
                return "[]";
            }

            // ToDictionary throws if two items share a Key, so keys must be unique. Example: A
            // checked, B unchecked gives [{"A":"on","B":"off"}].
            var kvs = inspections.ToDictionary(i => i.Key, i => i.IsChecked ? "on" : "off");
            var jarray = new JArray
            {
                JObject.FromObject(kvs)
            };
            return jarray.ToString(Newtonsoft.Json.Formatting.None);
        }
    }
}
