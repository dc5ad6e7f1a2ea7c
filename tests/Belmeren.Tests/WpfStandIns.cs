using System;
using System.Reflection;
using System.Reflection.Emit;

namespace Belmeren.Tests
{
    /// <summary>
    /// Gives WPF's assemblies, which Mono lacks, as stand-ins holding only what the view models and
    /// models name on the paths the tests run: Window (which IOperatable names), the base classes of
    /// the data grid a view model keeps (Control down to Visual), the message box enums of a
    /// confirmation, a message box whose Show answers None without showing anything (named in error
    /// branches the tests do not take), the value converter interface (of the time converter a CSV
    /// import uses) and the biller's seal image (BitmapImage and what Biller.SetSeal calls of it).
    /// Call Install from a test class's constructor, before any such type is touched.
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
            return assembly;
        }

        private static AssemblyBuilder BuildFramework()
        {
            var assembly = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName("PresentationFramework"), AssemblyBuilderAccess.Run);
            var module = assembly.DefineDynamicModule("PresentationFramework");
            var uiElement = Type.GetType("System.Windows.UIElement, PresentationCore", true);
            module.DefineType("System.Windows.Window", TypeAttributes.Public | TypeAttributes.Class).CreateType();
            var element = DefineClass(module, "System.Windows.FrameworkElement", uiElement);
            DefineClass(module, "System.Windows.Controls.Control", element);
            var button = DefineEnum(module, "MessageBoxButton", "OK", 0, "OKCancel", 1, "YesNoCancel", 3, "YesNo", 4);
            var image = DefineEnum(module, "MessageBoxImage", "None", 0, "Question", 32, "Exclamation", 48, "Information", 64);
            var result = DefineEnum(module, "MessageBoxResult", "None", 0, "OK", 1, "Cancel", 2, "Yes", 6, "No", 7);
            DefineEnum(module, "MessageBoxOptions", "None", 0);
            var box = module.DefineType("System.Windows.MessageBox", TypeAttributes.Public | TypeAttributes.Sealed | TypeAttributes.Abstract);
            foreach (var parameters in new[] { new[] { typeof(string), typeof(string) }, new[] { typeof(string), typeof(string), button, image } })
            {
                var il = box.DefineMethod("Show", MethodAttributes.Public | MethodAttributes.Static, result, parameters).GetILGenerator();
                il.Emit(OpCodes.Ldc_I4_0);
                il.Emit(OpCodes.Ret);
            }
            box.CreateType();
            var converter = module.DefineType("System.Windows.Data.IValueConverter", TypeAttributes.Public | TypeAttributes.Interface | TypeAttributes.Abstract);
            foreach (var name in new[] { "Convert", "ConvertBack" })
            {
                converter.DefineMethod(name, MethodAttributes.Public | MethodAttributes.Abstract | MethodAttributes.Virtual | MethodAttributes.HideBySig | MethodAttributes.NewSlot,
                    typeof(object), new[] { typeof(object), typeof(Type), typeof(object), typeof(System.Globalization.CultureInfo) });
            }
            converter.CreateType();
            return assembly;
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
