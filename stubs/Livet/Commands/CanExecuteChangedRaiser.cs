// Stand-in for Livet's commands: raises CanExecuteChanged on the UI thread when one is known.
using System;
using System.Windows.Threading;

namespace Livet.Commands
{
	/// <summary>
	/// Raises a command's CanExecuteChanged, on DispatcherHelper.UIDispatcher when it is set and
	/// the caller is on another thread.
	/// </summary>
	internal static class CanExecuteChangedRaiser
	{
		internal static void Raise(object sender, EventHandler handler)
		{
			if (handler == null) {
				return;
			}
			Dispatcher dispatcher = DispatcherHelper.UIDispatcher;
			if (dispatcher != null && !dispatcher.CheckAccess()) {
				// Invoke(Delegate, object[]) is the overload Mono's WindowsBase also has.
				dispatcher.Invoke(handler, sender, EventArgs.Empty);
				return;
			}
			handler(sender, EventArgs.Empty);
		}
	}
}
