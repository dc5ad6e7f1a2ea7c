using System;
using System.Reflection;
using System.Reflection.Emit;
using System.Threading;
using System.Windows.Threading;

namespace Belmeren.Tests.Sales
{
    /// <summary>
    /// Gives WPF's PresentationFramework, which Mono lacks, as a small assembly made at run time, so
    /// that the sales view models and reports load under Mono: the message box enums their messages
    /// name, and Application, whose Current.Dispatcher (from WindowsBase, which Mono has) is the calling
    /// thread's: the reports take their culture from it.
    /// </summary>
    internal static class WpfStandIn
    {
        private static readonly object _lock = new object();
        private static int _installed;
        private static Assembly _framework;

        /// <summary>Call before any sales type is touched.</summary>
        public static void Install()
        {
            if (Interlocked.Exchange(ref _installed, 1) == 0)
            {
                AppDomain.CurrentDomain.AssemblyResolve += Resolve;
            }
        }

        private static Assembly Resolve(object sender, ResolveEventArgs e)
        {
            if (new AssemblyName(e.Name).Name != "PresentationFramework") return null;
            lock (_lock)
            {
                return _framework ?? (_framework = Build());
            }
        }

        private static Assembly Build()
        {
            var builder = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationFramework"), AssemblyBuilderAccess.Run);
            var module = builder.DefineDynamicModule("PresentationFramework");
            foreach (var name in new[] { "MessageBoxResult", "MessageBoxButton", "MessageBoxImage", "MessageBoxOptions" })
            {
                module.DefineEnum("System.Windows." + name, TypeAttributes.Public, typeof(int)).CreateType();
            }

            // public class Application : DispatcherObject { public static Application Current => new Application(); }
            var application = module.DefineType("System.Windows.Application", TypeAttributes.Public | TypeAttributes.Class, typeof(DispatcherObject));
            // The constructor makes the thread's dispatcher, which DispatcherObject.Dispatcher only looks up.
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
            return builder;
        }
    }
}
