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
		/// The view model of the window to open.
		/// </summary>
		public ViewModel TransitionViewModel { get; set; }
	}
}
