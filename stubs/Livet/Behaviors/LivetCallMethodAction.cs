// Stand-in for Livet's LivetCallMethodAction: calls a parameterless method of a bound object.
using System;
using System.Reflection;
using System.Windows;
using Microsoft.Xaml.Behaviors;

namespace Livet.Behaviors
{
	/// <summary>
	/// Calls the public parameterless method MethodName on MethodTarget when its trigger fires.
	/// </summary>
	public class LivetCallMethodAction : TriggerAction<DependencyObject>
	{
		public static readonly DependencyProperty MethodTargetProperty =
			DependencyProperty.Register("MethodTarget", typeof(object), typeof(LivetCallMethodAction), new PropertyMetadata(null));

		public static readonly DependencyProperty MethodNameProperty =
			DependencyProperty.Register("MethodName", typeof(string), typeof(LivetCallMethodAction), new PropertyMetadata(null));

		/// <summary>
		/// The object whose method is called, usually the DataContext.
		/// </summary>
		public object MethodTarget
		{
			get { return GetValue(MethodTargetProperty); }
			set { SetValue(MethodTargetProperty, value); }
		}

		public string MethodName
		{
			get { return (string)GetValue(MethodNameProperty); }
			set { SetValue(MethodNameProperty, value); }
		}

		/// <summary>
		/// Does nothing while the target or the name is missing; a name that no public
		/// parameterless method has is an error.
		/// </summary>
		protected override void Invoke(object parameter)
		{
			var target = MethodTarget;
			var name = MethodName;
			if (target == null || string.IsNullOrEmpty(name)) {
				return;
			}
			var method = target.GetType().GetMethod(name, BindingFlags.Public | BindingFlags.Instance, null, Type.EmptyTypes, null);
			if (method == null) {
				throw new ArgumentException("No public parameterless method '" + name + "' on " + target.GetType().Name + ".");
			}
			method.Invoke(target, null);
		}
	}
}
