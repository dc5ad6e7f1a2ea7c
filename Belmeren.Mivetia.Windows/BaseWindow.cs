using System;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Infragistics.Windows.DataPresenter;
using Livet;
using Livet.Behaviors.Messaging;
using Livet.Messaging.Windows;
using Microsoft.Xaml.Behaviors;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Windows
{
    /// <summary>
    /// 業務画面 (WPF) の基本クラスです。ナビゲータから IOperatable として開かれます。
    /// ビューモデル (DataContext) がメッセージキー "Close" の WindowActionMessage を送ると閉じます。
    /// </summary>
    public class BaseWindow : Window, IOperatable
    {
        /// <summary>
        /// まとめて解除するイベントリスナー
        /// </summary>
        protected LivetCompositeDisposable _compositeDisposable = new LivetCompositeDisposable();

        /// <summary>
        /// 一覧の列の初期表示状態 (列情報の文字列)。列設定の初期化で戻す先です。
        /// </summary>
        protected string _defaultFieldsInfo;

        private readonly InteractionMessageTrigger _closeTrigger;
        protected OperatorInfo _operatorInfo;
        private bool _isClosed;
        private bool _disposed;

        public BaseWindow()
        {
            _closeTrigger = new InteractionMessageTrigger { MessageKey = "Close" };
            _closeTrigger.Actions.Add(new CloseWindowAction(this));
            Interaction.GetTriggers(this).Add(_closeTrigger);
            DataContextChanged += OnBaseDataContextChanged;
        }

        /// <summary>
        /// オペレータ情報を取得または設定します。DataContext が BaseViewModel ならそのオペレータ情報です。
        /// </summary>
        public virtual OperatorInfo OperatorInfo
        {
            get
            {
                var viewModel = DataContext as BaseViewModel;
                return viewModel != null ? viewModel.OperatorInfo : _operatorInfo;
            }
            set
            {
                _operatorInfo = value;
                var viewModel = DataContext as BaseViewModel;
                if (viewModel != null)
                {
                    viewModel.OperatorInfo = value;
                }
            }
        }

        /// <summary>
        /// 閉じたあとで親画面 (ナビゲータ) も閉じるかを取得または設定します。
        /// </summary>
        public virtual bool CloseParent { get; set; }

        /// <summary>
        /// 縦スクロールバーを常に表示する一覧を取得または設定します。
        /// </summary>
        public DataPresenterBase MainGrid
        {
            get { return _mainGrid; }
            set
            {
                _mainGrid = value;
                AddResetMenu();
            }
        }

        private DataPresenterBase _mainGrid;

        /// <summary>
        /// 破棄済みか (Dispose が呼ばれたか) を取得します。
        /// </summary>
        public bool IsDisposed
        {
            get { return _disposed; }
        }

        /// <summary>
        /// 画面をモーダルで表示します。
        /// </summary>
        public virtual void ShowWindow(Window parent)
        {
            ShowDialog();
        }

        /// <summary>
        /// 画面のイベントリスナーを _compositeDisposable に登録します。派生クラスが実装します。
        /// </summary>
        protected virtual void AddListeners()
        {
        }

        /// <summary>
        /// 一覧 (MainGrid) の列の設定を既定に戻します。列の設定を保存する画面が上書きし、一覧の右クリックの
        /// 「列の初期化」がこれを呼びます。caption は確かめる問いの題です。
        /// </summary>
        public virtual void Reset(string caption)
        {
        }

        /// <summary>列の設定を戻せる画面 (Reset を上書きした画面) の一覧に「列の初期化」を置きます。</summary>
        private void AddResetMenu()
        {
            var reset = GetType().GetMethod(nameof(Reset), new[] { typeof(string) });
            if (_mainGrid == null || _mainGrid.ContextMenu != null || reset.DeclaringType == typeof(BaseWindow))
            {
                return;
            }
            var item = new MenuItem { Header = "列の初期化" };
            item.Click += (sender, e) => Reset(Title);
            _mainGrid.ContextMenu = new ContextMenu();
            _mainGrid.ContextMenu.Items.Add(item);
        }

        /// <summary>
        /// MainGrid (未設定ならビューモデルの DataPresenter) の縦スクロールバーを常に表示します。
        /// 一覧がまだ描かれていなければ何もしません。
        /// </summary>
        protected void SetVerticalScrollBarVisibility()
        {
            var viewer = FindScrollViewer(MainGrid ?? (DataContext as BaseViewModel)?.DataPresenter);
            if (viewer != null)
            {
                viewer.VerticalScrollBarVisibility = ScrollBarVisibility.Visible;
            }
        }

        private static ScrollViewer FindScrollViewer(DependencyObject parent)
        {
            if (parent == null)
            {
                return null;
            }
            for (var i = 0; i < VisualTreeHelper.GetChildrenCount(parent); i++)
            {
                var child = VisualTreeHelper.GetChild(parent, i);
                var viewer = child as ScrollViewer ?? FindScrollViewer(child);
                if (viewer != null)
                {
                    return viewer;
                }
            }
            return null;
        }

        private void OnBaseDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            var viewModel = e.NewValue as ViewModel;
            _closeTrigger.Messenger = viewModel?.Messenger;
            // Operator info given before the view model existed is handed on to it.
            var baseViewModel = e.NewValue as BaseViewModel;
            if (baseViewModel != null && _operatorInfo != null && baseViewModel.OperatorInfo == null)
            {
                baseViewModel.OperatorInfo = _operatorInfo;
            }
        }

        protected override void OnClosed(EventArgs e)
        {
            _isClosed = true;
            base.OnClosed(e);
        }

        /// <summary>
        /// 画面を閉じ、イベントリスナーとビューモデルを解放します。
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            // A window whose Dispose(bool) leaves the base's out still lets its view model go, once.
            if (!_disposed)
            {
                _disposed = true;
                (DataContext as IDisposable)?.Dispose();
            }
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (_disposed)
            {
                return;
            }
            _disposed = true;
            if (!_isClosed)
            {
                Close();
            }
            if (disposing)
            {
                _compositeDisposable.Dispose();
                (DataContext as IDisposable)?.Dispose();
            }
        }

        /// <summary>
        /// "Close" メッセージで画面を閉じます。XAML に同じキーのトリガーがあればそちらに任せます。
        /// </summary>
        private sealed class CloseWindowAction : TriggerAction<FrameworkElement>
        {
            private readonly BaseWindow _window;

            public CloseWindowAction(BaseWindow window)
            {
                _window = window;
            }

            protected override void Invoke(object parameter)
            {
                var message = parameter as WindowActionMessage;
                if (message == null || message.Action != WindowAction.Close || _window._isClosed)
                {
                    return;
                }
                var handledInXaml = Interaction.GetTriggers(_window)
                    .OfType<InteractionMessageTrigger>()
                    .Any(t => t != _window._closeTrigger && t.MessageKey == message.MessageKey);
                if (!handledInXaml)
                {
                    _window.Close();
                }
            }

            protected override Freezable CreateInstanceCore()
            {
                return new CloseWindowAction(_window);
            }
        }
    }
}
