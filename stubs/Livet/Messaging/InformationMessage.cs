// Stand-in for Livet's InformationMessage: only the members this program calls.
using System.Windows;

namespace Livet.Messaging
{
	/// <summary>
	/// Asks the view to show a message box with the given text, caption and image.
	/// </summary>
	public class InformationMessage : InteractionMessage
	{
		public InformationMessage(string text, string caption, MessageBoxImage image, string messageKey) : base(messageKey)
		{
			Text = text;
			Caption = caption;
			Image = image;
		}

		/// <summary>
		/// A message without an image.
		/// </summary>
		public InformationMessage(string text, string caption, string messageKey) : this(text, caption, MessageBoxImage.None, messageKey)
		{
		}

		public string Text { get; set; }

		public string Caption { get; set; }

		public MessageBoxImage Image { get; set; }
	}
}
