using System;
using System.Reflection;
using System.Reflection.Emit;
using Belmeren.Database;
using Belmeren.dss.Forms2;
using MySql.Data.MySqlClient;

namespace Belmeren.Tests.Delivery
{
    /// <summary>
    /// Seeds orders, drivers and vehicles for the delivery tests, and lets the delivery classes load
    /// under Mono: their fields and error paths name WPF types (a slip's pattern brush, message boxes),
    /// and Mono has no WPF, so PresentationCore and PresentationFramework are given as empty types
    /// whose members throw if ever run (the tests never reach them).
    /// </summary>
    internal static class DeliveryTesting
    {
        private static AssemblyBuilder s_core;
        private static AssemblyBuilder s_framework;

        static DeliveryTesting()
        {
            AppDomain.CurrentDomain.AssemblyResolve += ResolveWpf;
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString)) SystemInfo.Reset(db);
        }

        private static OperatorInfo s_operator;

        /// <summary>Call first in each test class's constructor.</summary>
        public static void Prepare()
        {
        }

        /// <summary>The first sign-in's operator (division 0001, admin).</summary>
        public static OperatorInfo SignedIn
        {
            get
            {
                if (s_operator == null)
                {
                    var manager = new Belmeren.Mivetia.LoginManager { Division = "0001", UserId = "admin", Password = "admin" };
                    if (!manager.Authenticate()) throw new InvalidOperationException(manager.ErrorMessage);
                    s_operator = manager.OperatorInfo;
                }
                return s_operator;
            }
        }

        /// <summary>A short unique text for names and codes.</summary>
        public static string Unique(int length = 6)
        {
            return Guid.NewGuid().ToString("N").Substring(0, length);
        }

        public static object Scalar(string sql, params object[] values)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = Command(sql, values))
                return db.ExecuteScalar(command);
        }

        public static int Execute(string sql, params object[] values)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var command = Command(sql, values))
                return db.ExecuteNonQuery(command);
        }

        /// <summary>Parameters @p0, @p1, … take the values in order.</summary>
        private static MySqlCommand Command(string sql, object[] values)
        {
            var command = new MySqlCommand(sql);
            for (var i = 0; i < values.Length; i++) command.Parameters.AddWithValue("@p" + i, values[i]);
            return command;
        }

        /// <summary>
        /// A delivery pattern with its basic price row, and returns its id.
        /// </summary>
        public static int NewPattern(string name)
        {
            var id = Convert.ToInt32(Scalar("select coalesce(max(pattern_id), 100) + 1 from m_ryoukin_kihon"));
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, price) values (@p0, 1, @p1, 5000)", id, name);
            return id;
        }

        /// <summary>
        /// A driver (m_rider) with the given code who is at work (d_rider), and returns its id.
        /// </summary>
        public static int NewDriver(string code, string name, string vehicleNo = "")
        {
            Execute("insert into m_rider (rider_code, rider_mei, tel, fax, cellular_tel, vehicle_no, use_mail, sakujo_flg, taishoku_flg) " +
                    "values (@p0, @p1, '03-1234-5678', '03-1234-5679', '090-1111-2222', @p2, 0, 0, 0)", code, name, vehicleNo);
            var id = Convert.ToInt32(Scalar("select max(id) from m_rider where rider_code = @p0", code));
            Execute("insert into d_rider (rider_id, rider_kintai_id, rider_state_id, rider_state_begin_date, rider_state_begin_time) " +
                    "values (@p0, 1, 1, curdate(), curtime())", id);
            return id;
        }

        /// <summary>
        /// An order of the type and status, picked up today at 09:00 and delivered today at 17:00, and
        /// returns its id.
        /// </summary>
        public static int NewOrder(int status, int slipType = 100, int patternId = 0, int teikibinId = 0)
        {
            var code = "SP" + Unique(8);
            Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, pattern_id, teikibin_id, shiharai_houhou_id, " +
                    "touroku_date, update_date, custom_option) values (@p0, @p1, @p2, @p3, @p4, 1, now(), '2024-01-02 03:04:05', '{}')",
                    code, status, slipType, patternId, teikibinId);
            var id = Convert.ToInt32(Scalar("select id from d_denpyou where denpyou_code = @p0", code));
            AddStop(id, -1, "依頼商事", "千代田区丸の内1-1", null);
            AddStop(id, 0, "荷受商店", "港区芝1-1", DateTime.Today.AddHours(9));
            AddStop(id, 19, "荷届倉庫", "品川区東品川2-2", DateTime.Today.AddHours(17));
            return id;
        }

        /// <summary>A stop (d_denpyou_kokyaku) of an order in Tokyo (prefecture 13).</summary>
        public static void AddStop(int orderId, int orderNo, string name, string address, DateTime? schedule, int stopType = 0)
        {
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei, juusho1_id, juusho2, juusho3, tel, tantousha_mei, yotei_date, tachiyori_kubun_id) " +
                    "values (@p0, @p1, @p2, @p3, 13, @p4, '', '03-0000-0000', '担当', @p5, @p6)",
                    orderId, 1000 + orderNo, orderNo, name, address, (object)schedule ?? DBNull.Value, stopType);
        }

        /// <summary>The update date the seeded orders are loaded with.</summary>
        public static readonly DateTime SeededUpdateDate = new DateTime(2024, 1, 2, 3, 4, 5);

        private static Assembly ResolveWpf(object sender, ResolveEventArgs e)
        {
            switch (new AssemblyName(e.Name).Name)
            {
                case "PresentationCore":
                    return s_core ?? (s_core = BuildCore());
                case "PresentationFramework":
                    return s_framework ?? (s_framework = BuildFramework());
            }
            return null;
        }

        private static AssemblyBuilder BuildCore()
        {
            var assembly = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationCore"), AssemblyBuilderAccess.Run);
            var module = assembly.DefineDynamicModule("PresentationCore");
            var color = module.DefineType("System.Windows.Media.Color", TypeAttributes.Public | TypeAttributes.Sealed | TypeAttributes.SequentialLayout, typeof(ValueType)).CreateType();
            var brush = module.DefineType("System.Windows.Media.Brush", TypeAttributes.Public | TypeAttributes.Class);
            Throwing(brush.DefineMethod("Freeze", MethodAttributes.Public, typeof(void), Type.EmptyTypes));
            var brushType = brush.CreateType();
            var solid = module.DefineType("System.Windows.Media.SolidColorBrush", TypeAttributes.Public | TypeAttributes.Class, brushType);
            Throwing(solid.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, new[] { color }));
            solid.CreateType();
            var converter = module.DefineType("System.Windows.Media.ColorConverter", TypeAttributes.Public | TypeAttributes.Class);
            Throwing(converter.DefineMethod("ConvertFromString", MethodAttributes.Public | MethodAttributes.Static, typeof(object), new[] { typeof(string) }));
            converter.CreateType();
            var visibility = module.DefineEnum("System.Windows.Visibility", TypeAttributes.Public, typeof(int));
            visibility.DefineLiteral("Visible", 0);
            visibility.DefineLiteral("Hidden", 1);
            visibility.DefineLiteral("Collapsed", 2);
            visibility.CreateType();
            return assembly;
        }

        private static AssemblyBuilder BuildFramework()
        {
            var assembly = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationFramework"), AssemblyBuilderAccess.Run);
            var module = assembly.DefineDynamicModule("PresentationFramework");
            module.DefineType("System.Windows.Window", TypeAttributes.Public | TypeAttributes.Class).CreateType();
            var enums = new System.Collections.Generic.Dictionary<string, Type>();
            foreach (var name in new[] { "MessageBoxResult", "MessageBoxButton", "MessageBoxImage", "MessageBoxOptions" })
                enums[name] = module.DefineEnum("System.Windows." + name, TypeAttributes.Public, typeof(int)).CreateType();
            var box = module.DefineType("System.Windows.MessageBox", TypeAttributes.Public | TypeAttributes.Class);
            Throwing(box.DefineMethod("Show", MethodAttributes.Public | MethodAttributes.Static, enums["MessageBoxResult"],
                new[] { typeof(string), typeof(string), enums["MessageBoxButton"], enums["MessageBoxImage"], enums["MessageBoxResult"], enums["MessageBoxOptions"] }));
            box.CreateType();
            return assembly;
        }

        private static void Throwing(MethodBuilder method)
        {
            Throw(method.GetILGenerator());
        }

        private static void Throwing(ConstructorBuilder constructor)
        {
            Throw(constructor.GetILGenerator());
        }

        private static void Throw(ILGenerator il)
        {
            il.Emit(OpCodes.Newobj, typeof(NotSupportedException).GetConstructor(Type.EmptyTypes));
            il.Emit(OpCodes.Throw);
        }
    }
}
