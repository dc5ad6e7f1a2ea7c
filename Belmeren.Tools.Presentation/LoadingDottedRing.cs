/*
 * Builds the dotted loading ring by placing Count circles evenly around a circle fitted to the
 * given size, then hands them to the shared opacity animation in LoadingSegments.
 */
using System;
using System.Windows.Controls;
using System.Windows.Shapes;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// ドットの点滅で表示するローディングインジケータです。このクラスは継承できません。
    /// </summary>
    public sealed class LoadingDottedRing : LoadingSegments
    {
        /// <inheritdoc/>
        protected override void AddChildren(double width, double height)
        {
            _canvas.Children.Clear();

            double angle = 0.0;
            double angleIncrement = 2 * Math.PI / _count;
            // Dividing the shorter side by count+2 sets the dot size: with 16 dots in a 180×180
            // area each dot has radius 10 and the centres sit on a circle of radius 80, so the
            // dots touch the bounds but stay inside them.
            double shapeRadius = Math.Min(width, height) / (_count + 2);
            double indicatorRadius = Math.Min(width, height) / 2 - shapeRadius;
            double centerX = width / 2.0;
            double centerY = height / 2.0;

            for (int i = 0; i < _count; i++)
            {
                var x = centerX + (indicatorRadius * Math.Cos(angle));
                var y = centerY + (indicatorRadius * Math.Sin(angle));

                var circle = new Ellipse()
                {
                    Width = shapeRadius * 2,
                    Height = shapeRadius * 2,
                    Fill = _ringFill,
                    Stroke = _ringStroke
                };
                Canvas.SetLeft(circle, x - shapeRadius);
                Canvas.SetTop(circle, y - shapeRadius);

                _canvas.Children.Add(circle);
                angle += angleIncrement;
            }

            // The storyboard targets each shape object, so it has to be rebuilt after the children
            // are replaced.
            UpdateAnimation();
        }
    }
}
