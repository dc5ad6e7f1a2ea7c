/*
 * Code-behind for the system maintenance window. The constructor fixes the height and links the
 * SystemViewModel from the XAML DataContext back to this window, and OperatorInfo reads and writes
 * straight through to that view model. The footer-tax checkbox gets its Unchecked handler once
 * content has rendered and loses it on closing. While attached, unchecking asks for confirmation,
 * and any answer other than Yes checks the box again.
 */
using System;
using System.ComponentModel;
using System.Windows;
using Belmeren.Mivetia.Sys.ViewModels;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Sys
{
    /// <summary>
    /// SystemWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class SystemWindow : Mivetia.Windows.BaseWindow
    {
        /// <summary>
        /// Taken from DataContext in the constructor; OperatorInfo and the checkbox handler both go
        /// through it.
        /// </summary>
        SystemViewModel _viewModel;

        public SystemWindow()
        {
            this.InitializeComponent();

            // 高さを設定する
            Height = 900;

            // ViewModelを設定する
            _viewModel = this.DataContext as SystemViewModel;
            _viewModel.Window = this;
        }

        /// <summary>
        /// オペレーター情報を設定・取得する
        /// </summary>
        public override OperatorInfo OperatorInfo 
        {
            get
            {
                return _viewModel.OperatorInfo;
            }
            set
            {
                _viewModel.OperatorInfo = value;
            }
        }

        /// <summary>
        /// [表示する]の項目についてフラグを無効にしたとき
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void IsVisibleTotalTaxOnFoote_Unchecked(object sender, RoutedEventArgs e)
        {
            // When this guard or the IsDisposed guard returns early, the box stays unchecked and
            // no prompt is shown.
            if (_viewModel == null)
            {
                return;
            }

            // 破棄済みのときは処理しない
            if (IsDisposed)
            {
                return;
            }

            // Setting IsChecked back to true raises Checked, not Unchecked, so this prompt does
            // not appear a second time.
            if( MessageBox.Show( "オフにすると請求書に消費税率・税額が表示されなくなり\n適格請求書として出力できなくなりますがよろしいですか?", "システムメンテナンス", MessageBoxButton.YesNo, MessageBoxImage.Warning ) != MessageBoxResult.Yes )
            {
                // はい以外が選ばれたらチェックをオンに戻す
                checkTaxOnFooter.IsChecked = true;
            }
        }

        /// <summary>
        /// Attaching the handler only after the first render keeps the checkbox's initial bound
        /// value from raising the prompt.
        /// </summary>
        protected override void OnContentRendered(EventArgs e)
        {
            base.OnContentRendered(e);

            // イベントを登録する
            checkTaxOnFooter.Unchecked += IsVisibleTotalTaxOnFoote_Unchecked;
        }

        protected override void OnClosing(System.ComponentModel.CancelEventArgs e)
        {
            // イベントを解除する
            checkTaxOnFooter.Unchecked -= IsVisibleTotalTaxOnFoote_Unchecked;
            base.OnClosing(e);
        }
    }
}
