using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using Belmeren.dss.Forms2;
using Belmeren.Tests.Bill;
using Livet.Messaging;
using Livet.Messaging.Windows;

namespace Belmeren.Tests.Vehicles2
{
    /// <summary>
    /// What the vehicle part's tests share: the signed-in operator (the bill tests' one, with WPF's
    /// stand-ins), vehicles, types, options and groups made under a code prefix of the test and
    /// removed again, and answers to the "don't show again" message boxes the screens ask.
    /// </summary>
    internal sealed class VehicleTesting : IDisposable
    {
        private static readonly Random s_random = new Random();

        public VehicleTesting()
        {
            Operator = BillTesting.Prepare();
            lock (s_random)
            {
                Prefix = "VT" + s_random.Next(10000, 99999);
            }
        }

        /// <summary>
        /// The message keys of the window closes the view model asks for, in order. The receiver listening for them
        /// must be kept alive.
        /// </summary>
        public static List<string> Closes(Livet.ViewModel viewModel, out Action<InteractionMessage> receiver)
        {
            var closes = new List<string>();
            receiver = message =>
            {
                var action = message as WindowActionMessage;
                if (action != null && action.Action == WindowAction.Close) closes.Add(action.MessageKey);
            };
            Messaging.Listen(viewModel.Messenger, receiver);
            return closes;
        }

        /// <summary>The signed-in operator (division 0001, admin).</summary>
        public OperatorInfo Operator { get; private set; }

        /// <summary>Starts every vehicle code, type name, option summary and group name made here.</summary>
        public string Prefix { get; private set; }

        /// <summary>A vehicle type named the prefix and name; returns its id.</summary>
        public int NewType(string name, int orderNo = 0)
        {
            BillTesting.Execute("insert into m_vehicle_type (name, order_no) values (@p0, @p1)", Prefix + name, orderNo);
            return Convert.ToInt32(BillTesting.Read("select max(id) from m_vehicle_type where name = @p0", Prefix + name));
        }

        /// <summary>A vehicle option whose summary is the prefix and summary; returns its id.</summary>
        public int NewOption(string summary, int orderNo = 0)
        {
            BillTesting.Execute("insert into m_vehicle_option (summary, order_no) values (@p0, @p1)", Prefix + summary, orderNo);
            return Convert.ToInt32(BillTesting.Read("select max(id) from m_vehicle_option where summary = @p0", Prefix + summary));
        }

        /// <summary>A vehicle group named the prefix and name; returns its id.</summary>
        public int NewGroup(string name, int orderNo = 0)
        {
            BillTesting.Execute("insert into m_vehicle_group (name, order_no) values (@p0, @p1)", Prefix + name, orderNo);
            return Convert.ToInt32(BillTesting.Read("select max(id) from m_vehicle_group where name = @p0", Prefix + name));
        }

        /// <summary>
        /// A vehicle whose code is the prefix and code, registered Nerima 300 sa and the given
        /// number; returns its id.
        /// </summary>
        public int NewVehicle(string code, string name, int typeId, string specifiedNumber = "12-34")
        {
            BillTesting.Execute("insert into m_vehicle (code, name, vehicle_type_id, group_id, maker, model_number, number_home, number_category, number_word, specified_number, " +
                                "first_registration, inspection_date, purchase_date, lease_begin_date, lease_end_date, insurance_begin_date, insurance_end_date, fuel, odometer) " +
                                "values (@p0, @p1, @p2, 0, 'いすゞ', 'TKG-NPR85', '練馬', '300', 'さ', @p3, '2020-04-01 00:00:00', '2026-04-01', '2020-03-15', '2020-04-01', '2025-03-31', '2026-01-01', '2026-12-31', '55.5', 42000)",
                                Prefix + code, name, typeId, specifiedNumber);
            return Convert.ToInt32(BillTesting.Read("select max(id) from m_vehicle where code = @p0", Prefix + code));
        }

        /// <summary>Fits the vehicle with the option (or records it as not fitted).</summary>
        public void Fit(int vehicleId, int optionId, bool apply = true)
        {
            BillTesting.Execute("insert into m_vehicle_items_option (vehicle_id, option_id, apply) values (@p0, @p1, @p2)", vehicleId, optionId, apply);
        }

        /// <summary>A stay of the vehicle at a garage.</summary>
        public void NewHistory(int vehicleId, DateTime enter, DateTime leave, string place, decimal price)
        {
            BillTesting.Execute("insert into m_vehicle_history (vehicle_id, enter_date, leave_date, place, price, odometer, note) values (@p0, @p1, @p2, @p3, @p4, 40000, '')",
                vehicleId, enter, leave, place, price);
        }

        /// <summary>
        /// Runs the action while each message box it opens (NativeMethods.SHMessageBoxCheck's
        /// dialog) is answered by the button whose text starts with the next answer ("はい",
        /// "いいえ", "OK"; the last one repeats). A save dialog (Mono's) is answered by a full file
        /// path: it is typed as the file name and saved. Returns the texts of the boxes in the order
        /// they opened.
        /// </summary>
        public static List<string> Answering(Action action, params string[] answers)
        {
            var texts = new List<string>();
            var before = Application.OpenForms.Cast<Form>().ToList();
            var answered = new List<Form>();
            using (var timer = new System.Windows.Forms.Timer { Interval = 50 })
            {
                timer.Tick += (sender, e) =>
                {
                    var dialog = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && f.Visible && !before.Contains(f) && !answered.Contains(f));
                    if (dialog == null) return;
                    answered.Add(dialog);
                    var controls = Descendants(dialog).ToList();
                    texts.Add(string.Join(" ", controls.OfType<Label>().Select(label => label.Text)));
                    var answer = answers.Length == 0 ? "OK" : answers[Math.Min(texts.Count, answers.Length) - 1];
                    if (System.IO.Path.IsPathRooted(answer))
                    {
                        controls.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = answer;
                        answer = "Save";
                    }
                    controls.OfType<Button>().First(button => button.Text.StartsWith(answer, StringComparison.Ordinal)).PerformClick();
                };
                timer.Start();
                action();
            }
            return texts;
        }

        /// <summary>Waits until the condition holds (the screens' searches run on a worker thread).</summary>
        public static void WaitFor(Func<bool> condition)
        {
            var watch = Stopwatch.StartNew();
            while (!condition())
            {
                if (watch.Elapsed > TimeSpan.FromSeconds(20)) throw new TimeoutException();
                Thread.Sleep(20);
            }
        }

        private static IEnumerable<Control> Descendants(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                yield return child;
                foreach (var grandChild in Descendants(child)) yield return grandChild;
            }
        }

        /// <summary>Removes what was made under the prefix, and the histories and options of those vehicles.</summary>
        public void Dispose()
        {
            var pattern = Prefix + "%";
            BillTesting.Execute("delete from m_vehicle_history where vehicle_id in (select id from m_vehicle where code like @p0)", pattern);
            BillTesting.Execute("delete from m_vehicle_items_option where vehicle_id in (select id from m_vehicle where code like @p0)", pattern);
            BillTesting.Execute("delete from m_vehicle where code like @p0", pattern);
            BillTesting.Execute("delete from m_vehicle_type where name like @p0", pattern);
            BillTesting.Execute("delete from m_vehicle_option where summary like @p0", pattern);
            BillTesting.Execute("delete from m_vehicle_group where name like @p0", pattern);
        }
    }
}
