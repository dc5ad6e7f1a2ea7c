using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Reflection.Emit;
using System.Windows.Threading;

namespace Belmeren.Tests
{
    /// <summary>
    /// Gives WPF's assemblies, which Mono lacks, as stand-ins holding only what the view models and
    /// models name on the paths the tests run: Window (which IOperatable names; Topmost settable),
    /// the base classes of the data grid a view model keeps (Control down to Visual), the message
    /// box enums and a message box whose Show answers a question Yes and a notice OK without showing
    /// anything, the value converter interface (of the time converter a CSV import uses), the
    /// biller's seal image (BitmapImage and what Biller.SetSeal calls of it), the wait cursor
    /// (Mouse.OverrideCursor, Cursors.Wait), colours and brushes (see DefineBrushes, SystemColors)
    /// and Application.Current with the calling thread's dispatcher. Call Install from a test class's constructor, before any such type is touched.
    /// </summary>
    internal static class WpfStandIns
    {
        private static readonly object _lock = new object();
        private static bool _installed;
        private static AssemblyBuilder _core;
        private static AssemblyBuilder _framework;

        public static void Install()
        {
            lock (_lock)
            {
                if (_installed) return;
                _installed = true;
                AppDomain.CurrentDomain.AssemblyResolve += Resolve;
            }
        }

        private static Assembly Resolve(object sender, ResolveEventArgs e)
        {
            lock (_lock)
            {
                switch (new AssemblyName(e.Name).Name)
                {
                    case "PresentationCore":
                        return _core ?? (_core = BuildCore());
                    case "PresentationFramework":
                        return _framework ?? (_framework = BuildFramework());
                }
                return null;
            }
        }

        private static AssemblyBuilder BuildCore()
        {
            var assembly = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationCore"), AssemblyBuilderAccess.Run);
            var module = assembly.DefineDynamicModule("PresentationCore");
            var visual = DefineClass(module, "System.Windows.Media.Visual", typeof(System.Windows.DependencyObject));
            DefineClass(module, "System.Windows.UIElement", visual);

            var cacheOption = module.DefineEnum("System.Windows.Media.Imaging.BitmapCacheOption", TypeAttributes.Public, typeof(int)).CreateType();
            var image = module.DefineType("System.Windows.Media.Imaging.BitmapImage", TypeAttributes.Public | TypeAttributes.Class);
            image.DefineDefaultConstructor(MethodAttributes.Public);
            foreach (var method in new[] { ("BeginInit", Type.EmptyTypes), ("EndInit", Type.EmptyTypes), ("set_StreamSource", new[] { typeof(System.IO.Stream) }), ("set_CacheOption", new[] { cacheOption }) })
            {
                image.DefineMethod(method.Item1, MethodAttributes.Public, typeof(void), method.Item2).GetILGenerator().Emit(OpCodes.Ret);
            }
            image.CreateType();

            // View models show a wait cursor while they work.
            var cursor = module.DefineType("System.Windows.Input.Cursor", TypeAttributes.Public | TypeAttributes.Class).CreateType();
            var cursors = module.DefineType("System.Windows.Input.Cursors", TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Abstract | TypeAttributes.Sealed);
            var wait = cursors.DefineMethod("get_Wait", MethodAttributes.Public | MethodAttributes.Static, cursor, Type.EmptyTypes).GetILGenerator();
            wait.Emit(OpCodes.Ldnull);
            wait.Emit(OpCodes.Ret);
            cursors.CreateType();
            var mouse = module.DefineType("System.Windows.Input.Mouse", TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Abstract | TypeAttributes.Sealed);
            mouse.DefineMethod("set_OverrideCursor", MethodAttributes.Public | MethodAttributes.Static, typeof(void), new[] { cursor }).GetILGenerator().Emit(OpCodes.Ret);
            mouse.CreateType();
            DefineBrushes(module);
            return assembly;
        }

        private static AssemblyBuilder BuildFramework()
        {
            var assembly = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationFramework"), AssemblyBuilderAccess.Run);
            var module = assembly.DefineDynamicModule("PresentationFramework");
            var window = module.DefineType("System.Windows.Window", TypeAttributes.Public | TypeAttributes.Class);
            window.DefineMethod("set_Topmost", MethodAttributes.Public, typeof(void), new[] { typeof(bool) }).GetILGenerator().Emit(OpCodes.Ret);
            var windowType = window.CreateType();
            var uiElement = Type.GetType("System.Windows.UIElement, PresentationCore", true);
            var element = DefineClass(module, "System.Windows.FrameworkElement", uiElement);
            DefineClass(module, "System.Windows.Controls.Control", element);
            DefineSystemColors(module);

            var button = DefineEnum(module, "MessageBoxButton", "OK", 0, "OKCancel", 1, "YesNoCancel", 3, "YesNo", 4);
            var image = DefineEnum(module, "MessageBoxImage", "None", 0, "Question", 32, "Exclamation", 48, "Information", 64);
            var result = DefineEnum(module, "MessageBoxResult", "None", 0, "OK", 1, "Cancel", 2, "Yes", 6, "No", 7);
            var options = DefineEnum(module, "MessageBoxOptions", "None", 0);
            // A question is answered Yes (6), a notice OK (1).
            var box = module.DefineType("System.Windows.MessageBox", TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Abstract | TypeAttributes.Sealed);
            foreach (var show in new[] {
                (new[] { windowType, typeof(string), typeof(string), button, image, result }, 6),
                (new[] { windowType, typeof(string), typeof(string) }, 1),
                (new[] { typeof(string), typeof(string), button, image }, 1),
                // The regular calendar asks whether to overwrite the slips of the days with the five-argument form.
                (new[] { typeof(string), typeof(string), button, image, result }, 6),
                // The delivery slips tell of a failed car number save with the six-argument form.
                (new[] { typeof(string), typeof(string), button, image, result, options }, 1),
                (new[] { typeof(string), typeof(string) }, 1) })
            {
                var il = box.DefineMethod("Show", MethodAttributes.Public | MethodAttributes.Static, result, show.Item1).GetILGenerator();
                il.Emit(OpCodes.Ldc_I4, show.Item2);
                il.Emit(OpCodes.Ret);
            }
            box.CreateType();

            var converter = module.DefineType("System.Windows.Data.IValueConverter", TypeAttributes.Public | TypeAttributes.Interface | TypeAttributes.Abstract);
            foreach (var name in new[] { "Convert", "ConvertBack" })
            {
                converter.DefineMethod(name, MethodAttributes.Public | MethodAttributes.Abstract | MethodAttributes.Virtual | MethodAttributes.HideBySig | MethodAttributes.NewSlot,
                    typeof(object), new[] { typeof(object), typeof(Type), typeof(object), typeof(CultureInfo) });
            }
            converter.CreateType();
            DefineApplication(module);
            return assembly;
        }

        /// <summary>
        /// What a delivery slip names for its pattern colour (a brush made from a colour name) and
        /// an order row for its visibility: types only, their members throw if ever run (the
        /// pattern colour is off in the settings); and the colours and solid brushes the customer
        /// selector's view model starts with (Colors, Color.FromRgb, a SolidColorBrush of a colour).
        /// </summary>
        private static void DefineBrushes(ModuleBuilder module)
        {
            var colorBuilder = module.DefineType("System.Windows.Media.Color", TypeAttributes.Public | TypeAttributes.Sealed | TypeAttributes.SequentialLayout, typeof(ValueType));
            ReturnDefault(colorBuilder.DefineMethod("FromRgb", MethodAttributes.Public | MethodAttributes.Static | MethodAttributes.HideBySig, colorBuilder, new[] { typeof(byte), typeof(byte), typeof(byte) }).GetILGenerator(), colorBuilder);
            var color = colorBuilder.CreateType();
            var colors = module.DefineType("System.Windows.Media.Colors", TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Sealed | TypeAttributes.Abstract);
            foreach (var name in new[] { "Firebrick", "PeachPuff" })
            {
                var getter = colors.DefineMethod("get_" + name, MethodAttributes.Public | MethodAttributes.Static | MethodAttributes.SpecialName | MethodAttributes.HideBySig, color, Type.EmptyTypes);
                ReturnDefault(getter.GetILGenerator(), color);
                colors.DefineProperty(name, PropertyAttributes.None, color, Type.EmptyTypes).SetGetMethod(getter);
            }
            colors.CreateType();
            var brush = module.DefineType("System.Windows.Media.Brush", TypeAttributes.Public | TypeAttributes.Class);
            Throw(brush.DefineMethod("Freeze", MethodAttributes.Public, typeof(void), Type.EmptyTypes).GetILGenerator());
            var brushType = brush.CreateType();
            var solid = module.DefineType("System.Windows.Media.SolidColorBrush", TypeAttributes.Public | TypeAttributes.Class, brushType);
            var solidConstructor = solid.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, new[] { color }).GetILGenerator();
            solidConstructor.Emit(OpCodes.Ldarg_0);
            solidConstructor.Emit(OpCodes.Call, brushType.GetConstructor(Type.EmptyTypes));
            solidConstructor.Emit(OpCodes.Ret);
            solid.CreateType();
            var converter = module.DefineType("System.Windows.Media.ColorConverter", TypeAttributes.Public | TypeAttributes.Class);
            Throw(converter.DefineMethod("ConvertFromString", MethodAttributes.Public | MethodAttributes.Static, typeof(object), new[] { typeof(string) }).GetILGenerator());
            converter.CreateType();
            var visibility = module.DefineEnum("System.Windows.Visibility", TypeAttributes.Public, typeof(int));
            visibility.DefineLiteral("Visible", 0);
            visibility.DefineLiteral("Hidden", 1);
            visibility.DefineLiteral("Collapsed", 2);
            visibility.CreateType();
        }

        /// <summary>
        /// SystemColors' WindowTextBrush, a new brush each time (the customer selector's view model
        /// starts its text colours with it).
        /// </summary>
        private static void DefineSystemColors(ModuleBuilder module)
        {
            var color = Type.GetType("System.Windows.Media.Color, PresentationCore", true);
            var solid = Type.GetType("System.Windows.Media.SolidColorBrush, PresentationCore", true);
            var systemColors = module.DefineType("System.Windows.SystemColors", TypeAttributes.Public | TypeAttributes.Class | TypeAttributes.Sealed | TypeAttributes.Abstract);
            var getter = systemColors.DefineMethod("get_WindowTextBrush", MethodAttributes.Public | MethodAttributes.Static | MethodAttributes.SpecialName | MethodAttributes.HideBySig, solid, Type.EmptyTypes);
            var il = getter.GetILGenerator();
            var value = il.DeclareLocal(color);
            il.Emit(OpCodes.Ldloca_S, value);
            il.Emit(OpCodes.Initobj, color);
            il.Emit(OpCodes.Ldloc, value);
            il.Emit(OpCodes.Newobj, solid.GetConstructor(new[] { color }));
            il.Emit(OpCodes.Ret);
            systemColors.DefineProperty("WindowTextBrush", PropertyAttributes.None, solid, Type.EmptyTypes).SetGetMethod(getter);
            systemColors.CreateType();
        }

        /// <summary>Returns the default value of a value type.</summary>
        private static void ReturnDefault(ILGenerator il, Type type)
        {
            var value = il.DeclareLocal(type);
            il.Emit(OpCodes.Ldloca_S, value);
            il.Emit(OpCodes.Initobj, type);
            il.Emit(OpCodes.Ldloc, value);
            il.Emit(OpCodes.Ret);
        }

        private static void Throw(ILGenerator il)
        {
            il.Emit(OpCodes.Newobj, typeof(NotSupportedException).GetConstructor(Type.EmptyTypes));
            il.Emit(OpCodes.Throw);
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

        private static Type DefineClass(ModuleBuilder module, string name, Type parent)
        {
            var type = module.DefineType(name, TypeAttributes.Public | TypeAttributes.Class, parent);
            type.DefineDefaultConstructor(MethodAttributes.Public);
            return type.CreateType();
        }

        private static Type DefineEnum(ModuleBuilder module, string name, params object[] literals)
        {
            var type = module.DefineEnum("System.Windows." + name, TypeAttributes.Public, typeof(int));
            for (var i = 0; i < literals.Length; i += 2) type.DefineLiteral((string)literals[i], literals[i + 1]);
            return type.CreateType();
        }
    }
}
