/*
 * Measures its child with no space and reports a zero desired size, so it takes no room in the
 * parent's layout.
 */
using System.Windows;
using System.Windows.Controls;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// 大きさを持たないようにした Decoraotr です。このクラスは継承できません。
    /// </summary>
    public sealed class NoSizeDecorator : Decorator
    {
        /// <inheritdoc/>
        protected override Size MeasureOverride(Size constraint)
        {
            Child?.Measure(new Size(0, 0));
            return new Size(0.0, 0.0);
        }
    }
}
