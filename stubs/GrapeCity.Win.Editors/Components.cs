// Stand-in for the InputMan helper components (shortcuts, IME, number validator, side button): only what this program sets.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
	/// <summary>Key shortcuts of one control: each key runs a named action on its target.</summary>
	public sealed class ShortcutCollection
	{
		private readonly Keys[] _keys;
		private readonly object[] _targets;
		private readonly string[] _actions;

		public ShortcutCollection (Keys[] keys, object[] targets, string[] actions)
		{
			_keys = keys ?? new Keys[0];
			_targets = targets ?? new object[0];
			_actions = actions ?? new string[0];
		}

		/// <summary>Runs the action bound to the key. Returns whether one ran.</summary>
		internal bool Run (Keys keyData)
		{
			for (var i = 0; i < _keys.Length; i++) {
				if (_keys[i] != keyData) continue;
				var target = i < _targets.Length ? _targets[i] as EditBase : null;
				var action = i < _actions.Length ? _actions[i] : null;
				if (target != null && action != null && target.DoShortcutAction (action)) return true;
			}
			return false;
		}
	}

	/// <summary>
	/// Gives controls key shortcuts. The actions are those of the editors: "ShortcutClear" empties the
	/// editor, "SetNow" and "ApplyRecommendedValue" set a date editor to now or to its recommended value.
	/// </summary>
	public class GcShortcut : Component
	{
		private readonly Dictionary<Control, ShortcutCollection> _shortcuts = new Dictionary<Control, ShortcutCollection> ();

		public GcShortcut ()
		{
		}

		public GcShortcut (IContainer container) : this ()
		{
			container?.Add (this);
		}

		public void SetShortcuts (Control control, ShortcutCollection shortcuts)
		{
			if (control == null) throw new ArgumentNullException (nameof (control));
			if (!_shortcuts.ContainsKey (control)) {
				control.KeyDown += OnKeyDown;
			}
			_shortcuts[control] = shortcuts;
		}

		private void OnKeyDown (object sender, KeyEventArgs e)
		{
			if (sender is Control control && _shortcuts.TryGetValue (control, out var shortcuts) && shortcuts != null) {
				if (shortcuts.Run (e.KeyData)) {
					e.Handled = true;
					e.SuppressKeyPress = true;
				}
			}
		}
	}

	/// <summary>Where the kana reading of typed text goes.</summary>
	public sealed class ReadingStringOutput
	{
		public ReadingStringOutput (Control target)
		{
			Target = target;
		}

		public Control Target { get; }
	}

	/// <summary>
	/// IME settings per control. The input scope sets the control's ImeMode. The reading output copies
	/// the kana that is typed into the source control, in the target's kana mode, to the target; the
	/// IME's reading of converted kanji is not available here.
	/// </summary>
	public class GcIme : Component
	{
		private readonly Dictionary<Control, KanaMode> _kanaModes = new Dictionary<Control, KanaMode> ();
		private readonly Dictionary<Control, ReadingStringOutput> _outputs = new Dictionary<Control, ReadingStringOutput> ();
		private readonly Dictionary<Control, string> _lastTexts = new Dictionary<Control, string> ();

		public GcIme ()
		{
		}

		public GcIme (IContainer container) : this ()
		{
			container?.Add (this);
		}

		public void SetKanaMode (Control control, KanaMode mode)
		{
			_kanaModes[control] = mode;
		}

		public void SetInputScope (Control control, InputScopeNameValue scope)
		{
			switch (scope) {
			case InputScopeNameValue.Hiragana:
				control.ImeMode = ImeMode.Hiragana;
				break;
			case InputScopeNameValue.KatakanaFullWidth:
				control.ImeMode = ImeMode.Katakana;
				break;
			}
		}

		public void SetReadingStringOutput (Control control, ReadingStringOutput output)
		{
			if (!_outputs.ContainsKey (control)) {
				control.TextChanged += OnSourceTextChanged;
			}
			_outputs[control] = output;
			_lastTexts[control] = control.Text;
		}

		private void OnSourceTextChanged (object sender, EventArgs e)
		{
			var source = (Control)sender;
			var text = source.Text ?? "";
			_lastTexts.TryGetValue (source, out var last);
			last = last ?? "";
			_lastTexts[source] = text;
			if (!_outputs.TryGetValue (source, out var output) || output?.Target == null) return;

			var target = output.Target;
			if (text.Length == 0) {
				target.Text = "";
				return;
			}
			// Only kana appended at the end is a reading that can be copied.
			if (!text.StartsWith (last, StringComparison.Ordinal)) return;
			var added = text.Substring (last.Length);
			var mode = _kanaModes.TryGetValue (target, out var m) ? m : KanaMode.Katakana;
			var reading = new System.Text.StringBuilder ();
			foreach (var c in added) {
				if (c >= '\u3041' && c <= '\u3096') {
					reading.Append (mode == KanaMode.Katakana ? (char)(c + 0x60) : c);
				} else if (c >= '\u30A1' && c <= '\u30F6') {
					reading.Append (mode == KanaMode.Hiragana ? (char)(c - 0x60) : c);
				} else if (c == 'ー' || c == ' ' || c == '\u3000') {
					reading.Append (c);
				}
			}
			if (reading.Length > 0) target.Text += reading.ToString ();
		}
	}

	/// <summary>
	/// Checks number editors when they are validated: a value outside one of its ranges is marked
	/// with an error icon until it is corrected.
	/// </summary>
	public class GcNumberValidator : Component
	{
		private readonly Dictionary<Control, ValidateItemCollection> _items = new Dictionary<Control, ValidateItemCollection> ();
		private readonly ErrorProvider _errors = new ErrorProvider ();

		public ValidateItemCollection GetValidateItems (Control control)
		{
			if (!_items.TryGetValue (control, out var items)) {
				items = new ValidateItemCollection ();
				_items.Add (control, items);
				control.Validated += OnValidated;
			}
			return items;
		}

		private void OnValidated (object sender, EventArgs e)
		{
			var control = (Control)sender;
			var number = control as GcNumber;
			var message = "";
			if (number != null && number.Value.HasValue && _items.TryGetValue (control, out var items)) {
				foreach (var range in items) {
					if (range is InvalidRange r && (number.Value.Value < r.MinValue || number.Value.Value > r.MaxValue)) {
						message = string.Format ("{0} ～ {1} の範囲で入力してください。", r.MinValue, r.MaxValue);
						break;
					}
				}
			}
			_errors.SetError (control, message);
		}

		protected override void Dispose (bool disposing)
		{
			if (disposing) _errors.Dispose ();
			base.Dispose (disposing);
		}

		/// <summary>The range a value must stay within.</summary>
		public sealed class InvalidRange
		{
			public decimal MinValue { get; set; }

			public decimal MaxValue { get; set; }
		}
	}

	/// <summary>The checks of one control.</summary>
	public sealed class ValidateItemCollection : Collection<object>
	{
		public void AddRange (object[] items)
		{
			foreach (var item in items) {
				Add (item);
			}
		}
	}

	/// <summary>A button beside an editor's text.</summary>
	public abstract class SideButtonBase : Component
	{
		/// <summary>Whether the button can be pressed. Kept; the button is not shown.</summary>
		public bool Enabled { get; set; } = true;
	}

	/// <summary>The side buttons of an editor.</summary>
	public sealed class SideButtonCollection : Collection<SideButtonBase>
	{
		public void AddRange (SideButtonBase[] buttons)
		{
			foreach (var button in buttons) {
				Add (button);
			}
		}
	}

	/// <summary>A drop-down side button. Kept; it is not shown.</summary>
	public class DropDownButton : SideButtonBase
	{
		public string Name { get; set; }

		public ButtonVisibility Visible { get; set; }
	}
}
