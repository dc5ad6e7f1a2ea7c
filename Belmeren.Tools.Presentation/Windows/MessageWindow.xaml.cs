/*
 * Implements a modal message box as a WPF window with a main message, a note, a caption, an
 * optional system icon and one of four button layouts. The static Show overloads fill in defaults
 * and end in the six-argument overload, which sets the properties, calls SetButton and SetImage to
 * lay out the controls, then blocks in ShowDialog and returns Result. Each button handler stores
 * its own result and closes the window; if the window is closed any other way, Result keeps the
 * value SetButton preset for the layout.
 */
using System;
using System.Drawing;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using System.Windows.Media.Imaging;

namespace Belmeren.Tools.Presentation.Windows
{
    /// <summary>
    /// メッセージウィンドウクラス
    /// </summary>
    public partial class MessageWindow : Window
    {
        //-------------------------------------------------------------
        // インスタンスメソッド
        //-------------------------------------------------------------

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public MessageWindow()
        {
            // InitializeComponent creates the named controls that MessageBoxText, Note and the Set
            // methods use, so it must run before any of them.
            InitializeComponent();

            // These defaults hold until Show overwrites them; a window built without Show gets no
            // button layout or icon, since SetButton and SetImage are called only from Show.
            Button = MessageBoxButton.OK;
            DefaultResult = MessageBoxResult.None;
            Image = MessageBoxImage.None;
            Result = MessageBoxResult.None;

            // Keeps the dialog above windows that are not topmost.
            Topmost = true;
        }

        /// <summary>
        /// OnSourceInitializedイベント
        /// </summary>
        /// <param name="e"></param>
        protected override void OnSourceInitialized(EventArgs e)
        {
            base.OnSourceInitialized(e);
            // Called here because OnSourceInitialized runs after the native window handle has been
            // created.
            WindowHelper.HideSysMenuIcon( this );
        }


        //-------------------------------------------------------------
        // インスタンスプロパティ
        //-------------------------------------------------------------

        /// <summary>
        /// Buttonプロパティ
        /// </summary>
        public MessageBoxButton Button { get; set; }

        /// <summary>
        /// Captionプロパティ
        /// </summary>
        public string Caption
        {
            get
            {
                // Caption is just another name for the window Title; the empty caption passed by
                // the shorter Show overloads leaves the window untitled.
                return Title;
            }
            set
            {
                if (this.Title != value)
                {
                    Title = value;
                }
            }
        }

        /// <summary>
        /// DefaultResultプロパティ
        /// </summary>
        public MessageBoxResult DefaultResult { get; set; }

        /// <summary>
        /// Imageプロパティ
        /// </summary>
        public MessageBoxImage Image { get; set; }

        /// <summary>
        /// MessageBoXTextプロパティ
        /// </summary>
        public string MessageBoxText
        {
            get
            {
                return labelMessageBoxText.Content.ToString();
            }
            set
            {
                labelMessageBoxText.Content = value;
            }
        }

        /// <summary>
        /// Noteプロパティ
        /// </summary>
        public string Note
        {
            get
            {
                return textNote.Text;
            }
            set
            {
                if (textNote.Text != value)
                {
                    textNote.Text = value;
                }
            }
        }

        /// <summary>
        /// Resultプロパティ
        /// </summary>
        public MessageBoxResult Result { get; set; }


        //-------------------------------------------------------------
        // インスタンスイベントナンドラ
        //-------------------------------------------------------------

        /// <summary>
        /// buttonCancel_Clickイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void buttonCancel_Click(object sender, RoutedEventArgs e)
        {
            // Each click handler records its result before Close, so ShowDialog returns with
            // Result already set.
            Result = MessageBoxResult.Cancel;
            Close();
        }

        /// <summary>
        /// buttonNo_Clickイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void buttonNo_Click(object sender, RoutedEventArgs e)
        {
            Result = MessageBoxResult.No;
            Close();
        }

        /// <summary>
        /// buttonOK_Clickイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void buttonOK_Click(object sender, RoutedEventArgs e)
        {
            Result = MessageBoxResult.OK;
            Close();
        }

        /// <summary>
        /// buttonYes_Clickイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void buttonYes_Click(object sender, RoutedEventArgs e)
        {
            Result = MessageBoxResult.Yes;
            Close();
        }


        //-------------------------------------------------------------
        // インスタンスメソッド
        //-------------------------------------------------------------

        /// <summary>
        /// SetButtonメソッド
        /// </summary>
        private void SetButton()
        {
            // Only the four layouts handled here change the controls; any other value leaves the
            // buttons as they are and Result at None.
            switch (Button)
            {
                case MessageBoxButton.OK: SetButtonOk(); break;
                case MessageBoxButton.OKCancel: SetButtonOkCancel(); break;
                case MessageBoxButton.YesNo: SetButtonYesNo(); break;
                case MessageBoxButton.YesNoCancel: SetButtonYesNoCancel(); break;
            }
        }

        /// <summary>
        /// SetButtonOkメソッド
        /// </summary>
        private void SetButtonOk()
        {
            buttonOK.Visibility = Visibility.Visible;
            // Hidden, unlike Collapsed, keeps each button's grid cell reserved, so the visible
            // buttons do not shift.
            buttonYes.Visibility = Visibility.Hidden;
            buttonNo.Visibility = Visibility.Hidden;
            buttonCancel.Visibility = Visibility.Hidden;

            Grid.SetColumn(buttonOK, 5);

            // The preset result is what ShowDialog hands back if the window is closed without a
            // click; with only OK shown, every outcome is OK.
            Result = MessageBoxResult.OK;
            // OK is made the default button whatever DefaultResult is, so Enter always presses it.
            buttonOK.IsDefault = true;
        }

        /// <summary>
        /// SetButtonOkCancelメソッド
        /// </summary>
        private void SetButtonOkCancel()
        {
            buttonOK.Visibility = Visibility.Visible;
            buttonYes.Visibility = Visibility.Hidden;
            buttonNo.Visibility = Visibility.Hidden;
            buttonCancel.Visibility = Visibility.Visible;

            Grid.SetColumn(buttonOK, 3);

            // Closing without a click counts as Cancel.
            Result = MessageBoxResult.Cancel;
            // A DefaultResult matching a shown button makes Enter press it; any other value, for
            // example None, leaves no default button.
            switch (DefaultResult)
            {
                case MessageBoxResult.OK: buttonOK.IsDefault = true; break;
                case MessageBoxResult.Cancel: buttonCancel.IsDefault = true; break;
            }
        }

        /// <summary>
        /// SetButtonYesNoメソッド
        /// </summary>
        private void SetButtonYesNo()
        {
            buttonOK.Visibility = Visibility.Hidden;
            buttonYes.Visibility = Visibility.Visible;
            buttonNo.Visibility = Visibility.Visible;
            buttonCancel.Visibility = Visibility.Hidden;

            // Closing without a click counts as No, since this layout has no Cancel.
            Result = MessageBoxResult.No;
            switch (DefaultResult)
            {
                case MessageBoxResult.Yes: buttonYes.IsDefault = true; break;
                case MessageBoxResult.No: buttonNo.IsDefault = true; break;
            }
        }

        /// <summary>
        /// SetButtonYesNoCancelメソッド
        /// </summary>
        private void SetButtonYesNoCancel()
        {
            buttonOK.Visibility = Visibility.Hidden;
            buttonYes.Visibility = Visibility.Visible;
            buttonNo.Visibility = Visibility.Visible;
            buttonCancel.Visibility = Visibility.Visible;

            // Yes and No are moved into columns 1 and 3; the YesNo layout leaves their columns as
            // they are.
            Grid.SetColumn(buttonYes, 1);
            Grid.SetColumn(buttonNo, 3);

            // Closing without a click counts as Cancel; DefaultResult may pick any of the three
            // shown buttons.
            Result = MessageBoxResult.Cancel;
            switch (DefaultResult)
            {
                case MessageBoxResult.Yes: buttonYes.IsDefault = true; break;
                case MessageBoxResult.No: buttonNo.IsDefault = true; break;
                case MessageBoxResult.Cancel: buttonCancel.IsDefault = true; break;
            }
        }

        /// <summary>
        /// SetImageメソッド
        /// </summary>
        private void SetImage()
        {
            // With no icon, the message label spans columns 0 and 1, so the text takes over the
            // icon's space; imageIcon keeps whatever source it had.
            if (Image == MessageBoxImage.None)
            {
                Grid.SetColumn(labelMessageBoxText, 0);
                Grid.SetColumnSpan(labelMessageBoxText, 2);
            }
            else
            {
                System.Drawing.Icon icon;
                // MessageBoxImage has aliases, so Information reaches the Asterisk case, Error and
                // Stop reach the Hand case, and Warning reaches the Exclamation case; only a value
                // outside the defined ones falls to the default.
                switch (Image)
                {
                    case MessageBoxImage.Asterisk: icon = SystemIcons.Information; break;
                    case MessageBoxImage.Hand: icon = SystemIcons.Error; break;
                    case MessageBoxImage.None: icon = SystemIcons.Information; break;
                    case MessageBoxImage.Question: icon = SystemIcons.Question; break;
                    case MessageBoxImage.Exclamation: icon = SystemIcons.Warning; break;
                    default: icon = SystemIcons.WinLogo; break;
                }

                // The Win32 icon handle is turned into a WPF BitmapSource; Int32Rect.Empty
                // converts the whole icon rather than part of it.
                BitmapSource img = Imaging.CreateBitmapSourceFromHIcon(
                    icon.Handle,
                    Int32Rect.Empty,
                    BitmapSizeOptions.FromEmptyOptions());

                imageIcon.Source = img;
            }
        }


        //-------------------------------------------------------------
        // クラスメソッド
        //-------------------------------------------------------------

        /// <summary>
        /// Showメソッド
        /// </summary>
        /// <param name="messageBoXText"></param>
        /// <param name="note"></param>
        /// <returns></returns>
        public static MessageBoxResult Show(string messageBoXText, string note)
        {
            // Example: Show("Saved", "") gives one OK button that is also the default, no icon and
            // an empty caption, and returns OK whether the user clicks OK or closes the window.
            MessageBoxResult result = Show(messageBoXText, note, "", MessageBoxButton.OK, MessageBoxImage.None, MessageBoxResult.None);
            return result;
        }

        /// <summary>
        /// Showメソッド
        /// </summary>
        /// <param name="messageBoXText"></param>
        /// <param name="note"></param>
        /// <param name="caption"></param>
        /// <returns></returns>
        public static MessageBoxResult Show(string messageBoXText, string note, string caption)
        {
            MessageBoxResult result = Show(messageBoXText, note, caption, MessageBoxButton.OK, MessageBoxImage.None, MessageBoxResult.None);
            return result;
        }

        /// <summary>
        /// Showメソッド
        /// </summary>
        /// <param name="messageBoXText"></param>
        /// <param name="note"></param>
        /// <param name="caption"></param>
        /// <param name="button"></param>
        /// <returns></returns>
        public static MessageBoxResult Show(string messageBoXText, string note, string caption, MessageBoxButton button)
        {
            // Passing OKCancel here, with DefaultResult None, leaves no default button and returns
            // Cancel if the window is closed without a click.
            MessageBoxResult result = Show(messageBoXText, note, caption, button, MessageBoxImage.None, MessageBoxResult.None);
            return result;
        }

        /// <summary>
        /// Showメソッド
        /// </summary>
        /// <param name="messageBoXText"></param>
        /// <param name="note"></param>
        /// <param name="caption"></param>
        /// <param name="button"></param>
        /// <param name="image"></param>
        /// <returns></returns>
        public static MessageBoxResult Show(string messageBoXText, string note, string caption, MessageBoxButton button, MessageBoxImage image)
        {
            // An image is given but no default result, so only the OK layout gets a default
            // button.
            MessageBoxResult result = Show(messageBoXText, note, caption, button, image, MessageBoxResult.None);
            return result;
        }

        /// <summary>
        /// Showメソッド
        /// </summary>
        /// <param name="messageBoXText"></param>
        /// <param name="note"></param>
        /// <param name="caption"></param>
        /// <param name="button"></param>
        /// <param name="image"></param>
        /// <param name="defaultResult"></param>
        /// <returns></returns>
        public static MessageBoxResult Show(string messageBoXText, string note, string caption, MessageBoxButton button, MessageBoxImage image, MessageBoxResult defaultResult)
        {
            MessageBoxResult result = MessageBoxResult.None;
            // The initializer writes the text into the controls at once through the
            // MessageBoxText, Note and Caption wrappers.
            MessageWindow window = new MessageWindow { MessageBoxText = messageBoXText, Note = note, Caption = caption, Button = button, Image = image, DefaultResult = defaultResult };

            // SetButton and SetImage must follow the initializer, since they read Button,
            // DefaultResult and Image, and must come before ShowDialog, which blocks until the
            // window closes.
            window.SetButton();
            window.SetImage();

            window.ShowDialog();
            // Result is read after ShowDialog returns; it holds either the clicked button's value
            // or the layout's preset.
            result = window.Result;
            
            return result;
        }
    }
}
