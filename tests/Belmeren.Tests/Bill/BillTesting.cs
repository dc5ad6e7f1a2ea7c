using System;
using System.Collections.Generic;
using System.Reflection;
using System.Reflection.Emit;
using System.Windows.Threading;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using Livet;
using Livet.Messaging;
using MySql.Data.MySqlClient;

namespace Belmeren.Tests.Bill
{
    /// <summary>
    /// What the bill part's tests share (the sales tests use its WPF stand-ins and operator too):
    /// WPF's assemblies as empty stand-ins (the view models name WPF's message box enums and the
    /// biller's seal image), the settings, a signed-in operator,
    /// customers with bills, and answers to the view models' questions.
    /// </summary>
    internal static class BillTesting
    {
        private static readonly Random s_random = new Random();
        private static Assembly s_presentationFramework;
        private static Assembly s_presentationCore;
        private static OperatorInfo s_operator;

        /// <summary>
        /// Call from a test class's constructor, before any view model type is touched. Returns the
        /// signed-in operator (division 0001, admin).
        /// </summary>
        public static OperatorInfo Prepare()
        {
            if (s_operator != null)
            {
                return s_operator;
            }
            AppDomain.CurrentDomain.AssemblyResolve += ResolveWpf;
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                SystemInfo.Reset(db);
            }
            var manager = new Belmeren.Mivetia.LoginManager { Division = "0001", UserId = "admin", Password = "admin" };
            if (!manager.Authenticate())
            {
                throw new InvalidOperationException(manager.ErrorMessage);
            }
            s_operator = manager.OperatorInfo;
            return s_operator;
        }

        /// <summary>
        /// Answers the view model's questions with yes or no and keeps the texts of every message
        /// box it asks to show, questions and notices alike. The returned receiver must be kept alive.
        /// </summary>
        public static Action<InteractionMessage> Answer(ViewModel viewModel, bool yes, List<string> shown)
        {
            Action<InteractionMessage> receiver = message =>
            {
                var confirmation = message as ConfirmationMessage;
                if (confirmation != null)
                {
                    shown.Add(confirmation.Text);
                    confirmation.Response = yes;
                }
                var information = message as InformationMessage;
                if (information != null)
                {
                    shown.Add(information.Text);
                }
            };
            Messaging.Listen(viewModel.Messenger, receiver);
            return receiver;
        }

        /// <summary>
        /// A billing customer (請求先) in Tokyo, its own account; returns its code.
        /// </summary>
        public static string NewAccount(string name)
        {
            var code = "B" + NewNumber().ToString("D8");
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, shiten_mei, busho_mei, shime_bi, shiharai_bi, shiharai_site, shiharai_houhou_id, furikomi_id) " +
                    "values (@p0, @p1, 'テスト', 13, '千代田区丸の内1-1', '本店', '経理部', 20, 30, 1, 2, 0)", code, name);
            Execute("update m_kokyaku set account_id = id where kokyaku_code = @p0", code);
            Execute("insert into m_kokyaku_kubun (kokyaku_code, kokyaku_kubun_id) values (@p0, 5)", code);
            return code;
        }

        /// <summary>
        /// A bill of the customer for the month ending on endDate, with its charge and what is still
        /// to be paid; returns its id. Its code is "S" and the id.
        /// </summary>
        public static int NewBill(string accountCode, DateTime endDate, decimal charge, decimal balance)
        {
            Execute("insert into d_seikyuu (account_code, begin_date, end_date, submit_date, pay_plan_date, sakujo_flg) values (@p0, @p1, @p2, @p2, @p3, 0)",
                accountCode, endDate.AddMonths(-1).AddDays(1), endDate, endDate.AddMonths(1));
            var id = Convert.ToInt32(Read("select max(id) from d_seikyuu where account_code = @p0", accountCode));
            Execute("update d_seikyuu set seikyuu_code = concat('S', id) where id = @p0", id);
            Execute("insert into d_seikyuu_detail (id, previous_balance, previous_receipt, previous_adjustment, carry_over, present_charge, tax, present_balance, balance) " +
                    "values (@p0, 0, 0, 0, 0, @p1, 0, @p1, @p2)", id, charge, balance);
            return id;
        }

        /// <summary>What is still to be paid on the bill.</summary>
        public static decimal BillBalance(int billId)
        {
            return Convert.ToDecimal(Read("select balance from d_seikyuu_detail where id = @p0", billId));
        }

        public static void Execute(string sql, params object[] values)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = Command(sql, values))
            {
                db.ExecuteNonQuery(command);
            }
        }

        public static object Read(string sql, params object[] values)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = Command(sql, values))
            {
                return db.ExecuteScalar(command);
            }
        }

        public static System.Data.DataTable Rows(string sql, params object[] values)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = Command(sql, values))
            {
                return db.GetDataTable(command);
            }
        }

        private static MySqlCommand Command(string sql, object[] values)
        {
            var command = new MySqlCommand(sql);
            for (var i = 0; i < values.Length; i++)
            {
                command.Parameters.AddWithValue("@p" + i, values[i]);
            }
            return command;
        }

        private static int NewNumber()
        {
            lock (s_random)
            {
                return s_random.Next(1, 99999999);
            }
        }

        /// <summary>
        /// Gives WPF's assemblies as empty stand-ins, so that the classes and methods that name the
        /// message box enums or the seal image (BitmapImage, and what Biller.SetSeal calls of it)
        /// load under Mono, and the system and operator windows' view models can ask and wait;
        /// and Application.Current.Dispatcher, which the sales reports read.
        /// </summary>
        private static Assembly ResolveWpf(object sender, ResolveEventArgs e)
        {
            switch (new AssemblyName(e.Name).Name)
            {
                case "PresentationFramework":
                    if (s_presentationFramework == null)
                    {
                        var builder = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationFramework"), AssemblyBuilderAccess.Run);
                        var module = builder.DefineDynamicModule("PresentationFramework");
                        var window = module.DefineType("System.Windows.Window", TypeAttributes.Public | TypeAttributes.Class);
                        window.DefineMethod("set_Topmost", MethodAttributes.Public, typeof(void), new[] { typeof(bool) }).GetILGenerator().Emit(OpCodes.Ret);
                        var windowType = window.CreateType();
                        var enums = new Dictionary<string, Type>();
                        foreach (var name in new[] { "MessageBoxResult", "MessageBoxButton", "MessageBoxImage", "MessageBoxOptions" })
                        {
                            enums[name] = module.DefineEnum("System.Windows." + name, TypeAttributes.Public, typeof(int)).CreateType();
                        }
                        // The system settings ask and tell through WPF's message box: a question is
                        // answered Yes (6), a notice OK (1).
                        var box = module.DefineType("System.Windows.MessageBox", TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Abstract | TypeAttributes.Sealed);
                        foreach (var show in new[] { (new[] { windowType, typeof(string), typeof(string), enums["MessageBoxButton"], enums["MessageBoxImage"], enums["MessageBoxResult"] }, 6), (new[] { windowType, typeof(string), typeof(string) }, 1), (new[] { typeof(string), typeof(string), enums["MessageBoxButton"], enums["MessageBoxImage"] }, 1) })
                        {
                            var il = box.DefineMethod("Show", MethodAttributes.Public | MethodAttributes.Static, enums["MessageBoxResult"], show.Item1).GetILGenerator();
                            il.Emit(OpCodes.Ldc_I4, show.Item2);
                            il.Emit(OpCodes.Ret);
                        }
                        box.CreateType();
                        DefineApplication(module);
                        s_presentationFramework = builder;
                    }
                    return s_presentationFramework;
                case "PresentationCore":
                    if (s_presentationCore == null)
                    {
                        var builder = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationCore"), AssemblyBuilderAccess.Run);
                        var module = builder.DefineDynamicModule("PresentationCore");
                        var cacheOption = module.DefineEnum("System.Windows.Media.Imaging.BitmapCacheOption", TypeAttributes.Public, typeof(int)).CreateType();
                        var image = module.DefineType("System.Windows.Media.Imaging.BitmapImage", TypeAttributes.Public | TypeAttributes.Class);
                        image.DefineDefaultConstructor(MethodAttributes.Public);
                        foreach (var method in new[] { ("BeginInit", Type.EmptyTypes), ("EndInit", Type.EmptyTypes), ("set_StreamSource", new[] { typeof(System.IO.Stream) }), ("set_CacheOption", new[] { cacheOption }) })
                        {
                            image.DefineMethod(method.Item1, MethodAttributes.Public, typeof(void), method.Item2).GetILGenerator().Emit(OpCodes.Ret);
                        }
                        image.CreateType();
                        // The operator edit view model shows a wait cursor while it works.
                        var cursor = module.DefineType("System.Windows.Input.Cursor", TypeAttributes.Public | TypeAttributes.Class).CreateType();
                        var cursors = module.DefineType("System.Windows.Input.Cursors", TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Abstract | TypeAttributes.Sealed);
                        var wait = cursors.DefineMethod("get_Wait", MethodAttributes.Public | MethodAttributes.Static, cursor, Type.EmptyTypes).GetILGenerator();
                        wait.Emit(OpCodes.Ldnull);
                        wait.Emit(OpCodes.Ret);
                        cursors.CreateType();
                        var mouse = module.DefineType("System.Windows.Input.Mouse", TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Abstract | TypeAttributes.Sealed);
                        mouse.DefineMethod("set_OverrideCursor", MethodAttributes.Public | MethodAttributes.Static, typeof(void), new[] { cursor }).GetILGenerator().Emit(OpCodes.Ret);
                        mouse.CreateType();
                        s_presentationCore = builder;
                    }
                    return s_presentationCore;
            }
            return null;
        }

        /// <summary>
        /// Application, whose Current is made anew on each call with the calling thread's dispatcher
        /// (WindowsBase, which Mono has): the sales reports take their culture from its thread.
        /// </summary>
        private static void DefineApplication(ModuleBuilder module)
        {
            var application = module.DefineType("System.Windows.Application", TypeAttributes.Public | TypeAttributes.Class, typeof(DispatcherObject));
            // DispatcherObject.Dispatcher only looks the thread's dispatcher up, so the constructor makes it.
            var constructor = application.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, Type.EmptyTypes);
            var il = constructor.GetILGenerator();
            il.Emit(OpCodes.Ldarg_0);
            il.Emit(OpCodes.Call, typeof(DispatcherObject).GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic, null, Type.EmptyTypes, null));
            il.Emit(OpCodes.Call, typeof(Dispatcher).GetProperty("CurrentDispatcher").GetGetMethod());
            il.Emit(OpCodes.Pop);
            il.Emit(OpCodes.Ret);
            var getCurrent = application.DefineMethod("get_Current",
                MethodAttributes.Public | MethodAttributes.Static | MethodAttributes.SpecialName | MethodAttributes.HideBySig, application, Type.EmptyTypes);
            il = getCurrent.GetILGenerator();
            il.Emit(OpCodes.Newobj, constructor);
            il.Emit(OpCodes.Ret);
            application.DefineProperty("Current", PropertyAttributes.None, application, null).SetGetMethod(getCurrent);
            application.CreateType();
        }
    }
}
