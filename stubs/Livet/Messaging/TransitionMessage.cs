// Stand-in for Livet's TransitionMessage: only the members this program calls.
namespace Livet.Messaging
{
	/// <summary>
	/// Asks the view to open another window for the given view model.
	/// </summary>
	public class TransitionMessage : InteractionMessage
	{
		public TransitionMessage(ViewModel transitionViewModel, string messageKey) : base(messageKey)
		{
			TransitionViewModel = transitionViewModel;
		}

		/// <summary>
		/// Asks for a window of the given type, shown in the given mode.
		/// </summary>
		public TransitionMessage(System.Type windowType, ViewModel transitionViewModel, TransitionMode mode, string messageKey) : this(transitionViewModel, messageKey)
		{
			WindowType = windowType;
			Mode = mode;
		}

		/// <summary>
		/// The type of the window to open; when null, the action's WindowType is used.
		/// </summary>
		public System.Type WindowType { get; set; }

		/// <summary>
		/// How the window is shown; UnKnown leaves it to the action.
		/// </summary>
		public TransitionMode Mode { get; set; }

		/// <summary>
		/// The view model of the window to open.
		/// </summary>
		public ViewModel TransitionViewModel { get; set; }
	}
}
