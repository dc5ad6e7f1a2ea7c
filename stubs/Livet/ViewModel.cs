// Stand-in for Livet's ViewModel: only the members this program calls.
using System;
using Livet.Messaging;

namespace Livet
{
	/// <summary>
	/// Base of view models: a messenger to talk to the view, and disposables that go with the
	/// view model.
	/// </summary>
	public class ViewModel : NotificationObject, IDisposable
	{
		private readonly InteractionMessenger _messenger = new InteractionMessenger();
		private readonly LivetCompositeDisposable _compositeDisposable = new LivetCompositeDisposable();
		private bool _disposed;

		/// <summary>
		/// Sends messages to the view's message triggers.
		/// </summary>
		public InteractionMessenger Messenger
		{
			get { return _messenger; }
		}

		/// <summary>
		/// Disposed with the view model.
		/// </summary>
		public LivetCompositeDisposable CompositeDisposable
		{
			get { return _compositeDisposable; }
		}

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Disposes CompositeDisposable once, when disposing is true.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
			if (_disposed) {
				return;
			}
			if (disposing) {
				_compositeDisposable.Dispose();
			}
			_disposed = true;
		}
	}
}
