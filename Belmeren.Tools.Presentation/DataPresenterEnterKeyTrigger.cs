/*
 * Runs the trigger's actions, with the grid as the parameter, whenever the Return key is released
 * over the attached DataPresenter. The KeyUp subscription is removed on Unloaded and restored on
 * Loaded, while the Loaded and Unloaded subscriptions last until the behavior detaches.
 */
using System.Windows;
using System.Windows.Input;
using Infragistics.Windows.DataPresenter;
using Microsoft.Xaml.Behaviors;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// DataPresenter にアタッチして Enter キー押下時にアクションを実行する振る舞い。
    /// </summary>
    public sealed class DataPresenterEnterKeyTrigger : TriggerBase<DataPresenterBase>
    {
        // イベントハンドラ登録を行うアタッチ処理
        protected override void OnAttached()
        {
            base.OnAttached();
            AssociatedObject.KeyUp += AssociatedObject_KeyUp;
            AssociatedObject.Unloaded += AssociatedObject_Unloaded;
            AssociatedObject.Loaded += AssociatedObject_Loaded;
        }

        // イベントハンドラ解除を行うデタッチ処理
        protected override void OnDetaching()
        {
            base.OnDetaching();
            AssociatedObject.KeyUp -= AssociatedObject_KeyUp;
            AssociatedObject.Unloaded -= AssociatedObject_Unloaded;
            AssociatedObject.Loaded -= AssociatedObject_Loaded;
        }

        // KeyUp ハンドラ:Enter を検知してトリガーアクションを実行
        private void AssociatedObject_KeyUp(object sender, KeyEventArgs e)
        {
            // Key.Return and Key.Enter are the same enum value, so either name matches the Enter
            // key.
            if (e.Key != Key.Return) return;
            if (AssociatedObject is DataPresenterBase target) {
                InvokeActions(target);
            }
        }

        // DataPresenter が Unload された際はキーハンドラを解除
        private void AssociatedObject_Unloaded(object sender, RoutedEventArgs e)
        {
            // Unloading removes the key handler; it is registered again when the grid is loaded again.
            AssociatedObject.KeyUp -= AssociatedObject_KeyUp;
        }

        // DataPresenter が再度 Load された際はキーハンドラを再登録
        private void AssociatedObject_Loaded(object sender, RoutedEventArgs e)
        {
            // Removing first keeps the handler to one subscription, since the first Loaded after
            // OnAttached finds it already added.
            AssociatedObject.KeyUp -= AssociatedObject_KeyUp;
            AssociatedObject.KeyUp += AssociatedObject_KeyUp;
        }
    }
}
