/*
 * Abstract base for loading indicators made of several shapes. It holds the Count dependency
 * property and re-initialises when Count changes. It also builds a storyboard that steps each
 * shape's opacity, so a bright segment appears to travel around the ring. Derived classes add
 * shapes to _canvas and then call UpdateAnimation.
 */
using System;
using System.Windows;
using System.Windows.Media.Animation;
using System.Windows.Shapes;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// セグメント（分割）した図形でローディングインジケータ機能を提供する抽象クラスです。このクラスは継承できます。
    /// </summary>
    public abstract class LoadingSegments : LoadingRingBase
    {
        /// <summary>
        /// 表示するセグメント数を設定・取得します。
        /// </summary>
        public int Count
        {
            get { return (int)GetValue(_countProperty); }
            set { SetValue(_countProperty, value); }
        }

        /// <summary>
        /// Mirrors the property for the drawing code and starts from the registered default of 16.
        /// </summary>
        protected int _count = (int)_countProperty.DefaultMetadata.DefaultValue;
        private static readonly DependencyProperty _countProperty =
            DependencyProperty.Register("Count", typeof(int), typeof(LoadingSegments),
                new UIPropertyMetadata(16, (o, e) =>
                {
                    var i = o as LoadingSegments;
                    if (i != null) i.OnCountChanged((int)e.OldValue, (int)e.NewValue);
                }));

        protected void OnCountChanged(int oldValue, int newValue)
        {
            if (oldValue == newValue) return;
            _count = newValue;
            // A changed count re-runs Init with the canvas's stored Width and Height.
            Init(_canvas.Width, _canvas.Height);
        }


        /// <inheritdoc/>
        protected override void UpdateAnimation()
        {
            if (_loading && _animStoryboard != null)
                _animStoryboard.Stop();

            double[] values = new double[_count];
            // Opacities fall linearly from 1 and never reach 0: with 16 segments the factor is
            // 1/15.5, so the values run 1, about 0.935, and so on down to about 0.032.
            double factor = 1.0 / (values.Length - 0.5);
            for (int i = 0; i < values.Length; ++i)
            {
                values[i] = 1.0 - Math.Pow(factor * i, 1.0);
            }

            int valuesIndex = 0;
            _animStoryboard = new Storyboard();

            foreach (var child in _canvas.Children)
            {
                if (!(child is Shape)) continue;
                var shape = (Shape)child;
                shape.Opacity = values[valuesIndex % values.Length];

                var animation = new DoubleAnimationUsingKeyFrames()
                {
                    Duration = new Duration(TimeSpan.FromSeconds(_duration)),
                };
                for (int i = 0; i < values.Length; ++i)
                {
                    // At keyframe i, shape k shows values[(i - k) mod count], so full opacity sits
                    // on shape i and the fading tail trails behind it. The keyframes are spread
                    // evenly over _duration seconds.
                    animation.KeyFrames
                        .Add(new DiscreteDoubleKeyFrame(
                            values[(i + (_count - valuesIndex)) % values.Length],
                            KeyTime.FromPercent(i * 1.0 / values.Length)));
                }

                Storyboard.SetTarget(animation, shape);
                Storyboard.SetTargetProperty(animation, new PropertyPath("Opacity"));
                _animStoryboard.Children.Add(animation);
                valuesIndex++;
            }

            _animStoryboard.AutoReverse = false;
            _animStoryboard.RepeatBehavior = RepeatBehavior.Forever;
            if (_loading)
                _animStoryboard.Begin();
        }
    }
}
