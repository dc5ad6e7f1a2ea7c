/*
 * Shows a message box above the app's windows in an app that mixes WinForms and WPF. Show picks an
 * owner in this order: an active WinForms form, then a WPF window, then no owner. When there is an
 * owner, it forces the owner topmost, activates it, shows the box, and restores the previous
 * topmost flag in a finally block. The default-button choice is passed straight through on the
 * WinForms path, turned into a default result on the WPF path, and ignored when there is no owner.
 */
using System;
using System.Linq;
using System.Windows;

namespace Belmeren.Tools.Presentation
{
    public static class TopMostMessageBox
    {
        /// <summary>
        /// 最前面表示対応の MessageBox
        /// </summary>
        public static MessageBoxResult Show(
            string message,
            string caption = "",
            MessageBoxButton button = MessageBoxButton.OK,
            MessageBoxImage icon = MessageBoxImage.None,
            System.Windows.Forms.MessageBoxDefaultButton defaultButton = System.Windows.Forms.MessageBoxDefaultButton.Button2)
        {
            // WinForms のアクティブ Form を取得
            var winForm = GetActiveWinFormsForm();

            if (winForm != null)
            {
                // 最前面表示
                var oldTopMost = winForm.TopMost;
                try
                {
                    // Setting TopMost before Activate brings the owner to the front so the owned
                    // dialog opens over it; the finally block restores the old value even if
                    // showing throws.
                    winForm.TopMost = true;
                    winForm.Activate();

                    var result = System.Windows.Forms.MessageBox.Show(
                        winForm,
                        message,
                        caption,
                        Convert(button),
                        Convert(icon),
                        Convert(defaultButton));

                    return Convert(result);
                }
                finally
                {
                    winForm.TopMost = oldTopMost;
                }
            }

            // WPF 側のオーナーを探す
            var wpfOwner = GetActiveWpfWindow();
            if (wpfOwner != null)
            {
                MessageBoxResult result;
                // WPF gives the default as a result rather than a button index. With the Button2
                // default, OKCancel defaults to Cancel and YesNo to No, while Button1 or Button3
                // give OK or Yes; for YesNoCancel, Button3 selects Cancel.
                switch (button)
                {
                    case MessageBoxButton.OK:
                        result = MessageBoxResult.OK;
                        break;
                    case MessageBoxButton.OKCancel:
                        result = defaultButton == System.Windows.Forms.MessageBoxDefaultButton.Button2 ? MessageBoxResult.Cancel : MessageBoxResult.OK;
                        break;
                    case MessageBoxButton.YesNo:
                        result = defaultButton == System.Windows.Forms.MessageBoxDefaultButton.Button2 ? MessageBoxResult.No : MessageBoxResult.Yes;
                        break;
                    case MessageBoxButton.YesNoCancel:
                        result =
                          defaultButton == System.Windows.Forms.MessageBoxDefaultButton.Button1 ? MessageBoxResult.Yes :
                          defaultButton == System.Windows.Forms.MessageBoxDefaultButton.Button2 ? MessageBoxResult.No :
                          MessageBoxResult.Cancel;
                        break;
                    default:
                        result = MessageBoxResult.None;
                        break;
                }

                return ShowWpfInternal(wpfOwner, message, caption, button, icon, result);
            }

            // どちらもアクティブでない => オーナーなし
            return MessageBox.Show(message, caption, button, icon);
        }

        // エラー表示
        public static MessageBoxResult ShowError(string message, string caption = "エラー")
        {
            // With only an OK button, the WPF path maps the default to OK whatever button index is
            // passed.
            return Show( message, caption, MessageBoxButton.OK, MessageBoxImage.Hand, System.Windows.Forms.MessageBoxDefaultButton.Button2);
        }

        // 警告表示
        public static MessageBoxResult ShowWarning(string message, string caption = "警告")
        {
            // Exclamation becomes the WinForms Exclamation icon on the WinForms path and is passed
            // unchanged to WPF.
            return Show( message, caption, MessageBoxButton.OK, MessageBoxImage.Exclamation, System.Windows.Forms.MessageBoxDefaultButton.Button2);
        }

        private static MessageBoxResult ShowWpfInternal(
            Window owner,
            string message,
            string caption,
            MessageBoxButton button,
            MessageBoxImage icon,
            MessageBoxResult result)
        {
            // The owner's own Topmost value is saved so that it survives the dialog.
            var oldTopMost = owner.Topmost;
            try
            {
                owner.Topmost = true;
                owner.Activate();

                return MessageBox.Show(owner, message, caption, button, icon, result);
            }
            finally
            {
                owner.Topmost = oldTopMost;
            }
        }

        private static Window GetActiveWpfWindow()
        {
            // Returns null only when there is no Application or it has no windows. Otherwise it
            // prefers the active window, then a loaded MainWindow, then the first entry of
            // Application.Windows.
            var app = Application.Current;
            if (app == null) return null;

            // アクティブ (FrongForm) ダイアログを優先
            var activeWindow = app.Windows.OfType<Window>().FirstOrDefault(w => w.IsActive);
            if (activeWindow != null) return activeWindow;

            // MainWindow が設定されていれば優先
            if (app.MainWindow != null && app.MainWindow.IsLoaded)
                return app.MainWindow;

            // 最初のウィンドウをフォールバック
            return app.Windows.Cast<Window>().FirstOrDefault();
        }

        private static System.Windows.Forms.Form GetActiveWinFormsForm()
        {
            // Each open form is checked for focus. When none matches, Form.ActiveForm is returned;
            // if that is null, Show goes on to the WPF lookup.
            var forms = System.Windows.Forms.Application.OpenForms;

            if (forms == null || forms.Count == 0)
            {
                return null;
            }

            // アクティブなフォームを優先
            var activeForm = forms
                .Cast<System.Windows.Forms.Form>()
                .FirstOrDefault(f => f.Focused || f.ContainsFocus || f == System.Windows.Forms.Form.ActiveForm);

            return activeForm ?? System.Windows.Forms.Form.ActiveForm;
        }

        // ---------------- 変換メソッド ----------------

        private static MessageBoxResult Convert(System.Windows.Forms.DialogResult result)
        {
            // Results other than OK, Cancel, Yes and No, such as Abort or Retry, map to None.
            switch (result)
            {
                case System.Windows.Forms.DialogResult.OK: return MessageBoxResult.OK;
                case System.Windows.Forms.DialogResult.Cancel: return MessageBoxResult.Cancel;
                case System.Windows.Forms.DialogResult.Yes: return MessageBoxResult.Yes;
                case System.Windows.Forms.DialogResult.No: return MessageBoxResult.No;
                default: return MessageBoxResult.None;
            }
        }

        private static System.Windows.Forms.MessageBoxButtons Convert(MessageBoxButton button)
        {
            // Unknown button values fall back to a single OK button.
            switch (button)
            {
                case MessageBoxButton.OK: return System.Windows.Forms.MessageBoxButtons.OK;
                case MessageBoxButton.OKCancel: return System.Windows.Forms.MessageBoxButtons.OKCancel;
                case MessageBoxButton.YesNo: return System.Windows.Forms.MessageBoxButtons.YesNo;
                case MessageBoxButton.YesNoCancel: return System.Windows.Forms.MessageBoxButtons.YesNoCancel;
                default: return System.Windows.Forms.MessageBoxButtons.OK;
            }
        }

        private static System.Windows.Forms.MessageBoxIcon Convert(MessageBoxImage icon)
        {
            // WPF's Error and Stop share Hand's value, Warning shares Exclamation's and
            // Information shares Asterisk's, so those aliases map too; any other value shows no
            // icon.
            switch (icon)
            {
                case MessageBoxImage.Hand: return System.Windows.Forms.MessageBoxIcon.Hand;
                case MessageBoxImage.Exclamation: return System.Windows.Forms.MessageBoxIcon.Exclamation;
                case MessageBoxImage.Asterisk: return System.Windows.Forms.MessageBoxIcon.Asterisk;
                case MessageBoxImage.Question: return System.Windows.Forms.MessageBoxIcon.Question;
                default: return System.Windows.Forms.MessageBoxIcon.None;
            }
        }

        private static System.Windows.Forms.MessageBoxDefaultButton Convert(
            System.Windows.Forms.MessageBoxDefaultButton defaultButton)
        {
            // Returns the argument unchanged, as an overload beside the other converters.
            return defaultButton;
        }
    }
}
