// Stand-in for Livet's ConfirmationMessage: only the members this program calls.
using System.Windows;

namespace Livet.Messaging
{
	/// <summary>
	/// Asks the view to put a question in a message box. Response is true for Yes or OK, false for
	/// No, and null when the question was cancelled or no view answered it.
	/// </summary>
	public class ConfirmationMessage : InteractionMessage
	{
		public ConfirmationMessage(string text, string caption, string messageKey)
			: this(text, caption, MessageBoxImage.None, MessageBoxButton.OK, MessageBoxResult.OK, messageKey)
		{
		}

		public ConfirmationMessage(string text, string caption, MessageBoxImage image, MessageBoxButton button, string messageKey)
			: this(text, caption, image, button, MessageBoxResult.None, messageKey)
		{
		}

		public ConfirmationMessage(string text, string caption, MessageBoxImage image, MessageBoxButton button,
			MessageBoxResult defaultResult, string messageKey) : base(messageKey)
		{
			Text = text;
			Caption = caption;
			Image = image;
			Button = button;
			DefaultResult = defaultResult;
		}

		public string Text { get; set; }

		public string Caption { get; set; }

		public MessageBoxImage Image { get; set; }

		public MessageBoxButton Button { get; set; }

		public MessageBoxResult DefaultResult { get; set; }

		public bool? Response { get; set; }
	}
}
