using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Animation;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// リング状のローディングインジケータの基底クラスです。図形を置くキャンバスと、表示中に繰り返す
    /// アニメーションを持ちます。このクラスは継承できます。
    /// </summary>
    public abstract class LoadingRingBase : ContentControl
    {
        /// <summary>図形を置くキャンバス</summary>
        protected readonly Canvas _canvas = new Canvas();

        /// <summary>図形の塗り</summary>
        protected Brush _ringFill = Brushes.SteelBlue;

        /// <summary>図形の枠線</summary>
        protected Brush _ringStroke = Brushes.Transparent;

        /// <summary>ローディング中か（IsLoading の写し）</summary>
        protected bool _loading = true;

        /// <summary>アニメーション1周の秒数</summary>
        protected double _duration = 1.0;

        /// <summary>実行中のアニメーション</summary>
        protected Storyboard _animStoryboard;

        protected LoadingRingBase()
        {
            Content = _canvas;
            SizeChanged += (s, e) => Init(e.NewSize.Width, e.NewSize.Height);
        }

        /// <summary>ローディング中かを設定・取得します。false で非表示になりアニメーションが止まります。</summary>
        public bool IsLoading
        {
            get { return (bool)GetValue(IsLoadingProperty); }
            set { SetValue(IsLoadingProperty, value); }
        }

        public static readonly DependencyProperty IsLoadingProperty =
            DependencyProperty.Register("IsLoading", typeof(bool), typeof(LoadingRingBase),
                new UIPropertyMetadata(true, (o, e) => ((LoadingRingBase)o).OnIsLoadingChanged((bool)e.NewValue)));

        private void OnIsLoadingChanged(bool loading)
        {
            _loading = loading;
            _canvas.Visibility = loading ? Visibility.Visible : Visibility.Hidden;
            if (_animStoryboard == null) return;
            if (loading) _animStoryboard.Begin();
            else _animStoryboard.Stop();
        }

        /// <summary>キャンバスを指定の大きさにして図形を作り直します。</summary>
        protected void Init(double width, double height)
        {
            if (double.IsNaN(width) || double.IsNaN(height) || width <= 0 || height <= 0) return;
            _canvas.Width = width;
            _canvas.Height = height;
            AddChildren(width, height);
        }

        /// <summary>指定の大きさに収まるように図形をキャンバスに置きます。</summary>
        protected abstract void AddChildren(double width, double height);

        /// <summary>今の図形に合わせてアニメーションを作り直します。</summary>
        protected abstract void UpdateAnimation();
    }
}
