/*
 * Hooks a DataPresenter grid's EditModeEnding event so that, when a cell editor is left holding
 * empty or whitespace-only text, the editor is given back the cell's value from before the edit
 * and the event is marked with AcceptChanges and Handled set to true. Reads and writes go straight
 * through XamTextEditor, or otherwise through public Value and Text properties found by reflection
 * and cached per editor type in a static dictionary shared by all instances. The edit handlers are
 * dropped on Unloaded and added back on Loaded, while the Loaded subscription itself lasts until
 * the behavior detaches.
 */
using System;
using System.Collections.Concurrent;
using System.Diagnostics;
using System.Reflection;
using System.Windows;
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using Infragistics.Windows.Editors;
using Microsoft.Xaml.Behaviors;

namespace Belmeren.Tools.Presentation
{
    /// <summary>
    /// Belmeren.Tools.Presentation.DataPresenterEditModeEndingTrigger
    /// </summary>
    public sealed class DataPresenterEditModeEndingTrigger : TriggerBase<DataPresenterBase>
    {
        // 反射キャッシュ（editor 型ごとに Value/Text PropertyInfo をキャッシュ）
        private static readonly ConcurrentDictionary<Type, (PropertyInfo? ValueProp, PropertyInfo? TextProp)> s_editorPropsCache = new ConcurrentDictionary<Type, (PropertyInfo?, PropertyInfo?)>();

        protected override void OnAttached()
        {
            base.OnAttached();
            // Removing before adding means each handler ends up subscribed once, however often
            // attach runs.
            DetachHandlers();
            AttachHandlers();

            if (AssociatedObject != null) {
                // Loaded is kept out of AttachHandlers so that the Unloaded path, which calls
                // DetachHandlers, does not remove it; that is what lets the handlers come back
                // when the grid is loaded again.
                AssociatedObject.Loaded += AssociatedObject_Loaded;
            }
        }

        protected override void OnDetaching()
        {
            DetachHandlers();

            if (AssociatedObject != null) {
                AssociatedObject.Loaded -= AssociatedObject_Loaded;
            }
            base.OnDetaching();
        }

        private void AttachHandlers()
        {
            if (AssociatedObject == null) return;

            AssociatedObject.EditModeEnding -= AssociatedObject_EditModeEnding;
            AssociatedObject.Unloaded -= AssociatedObject_Unloaded;

            AssociatedObject.EditModeEnding += AssociatedObject_EditModeEnding;
            AssociatedObject.Unloaded += AssociatedObject_Unloaded;
        }

        private void DetachHandlers()
        {
            if (AssociatedObject == null) return;

            AssociatedObject.EditModeEnding -= AssociatedObject_EditModeEnding;
            AssociatedObject.Unloaded -= AssociatedObject_Unloaded;
        }

        private void AssociatedObject_EditModeEnding(object? sender, EditModeEndingEventArgs e)
        {
            if (e?.Editor == null) return;

            // The cell's value is captured first as the value to put back; a null Cell gives null,
            // and that null is then written into the editor.
            var originalValue = e.Cell?.Value;

            var editorObj = e.Editor;

            // A null result, for example from an editor type with neither a Value nor a Text
            // property, counts as empty below and so also triggers the restore.
            string? currentText = GetEditorText(editorObj);

            if (string.IsNullOrWhiteSpace(currentText)) {
                // 空または空白のみの場合、元の値へ戻す（変更を取り消す）
                RestoreEditorValue(editorObj, originalValue);

                // 確実に編集終了時に変更をキャンセルするため、イベント引数でも AcceptChanges=true を指定
                e.AcceptChanges = true;
                e.Handled = true;
            }
        }

        private void AssociatedObject_Unloaded(object sender, RoutedEventArgs e)
        {
            DetachHandlers();
        }

        private void AssociatedObject_Loaded(object sender, RoutedEventArgs e)
        {
            AttachHandlers();
        }

        /// <summary>
        /// エディタから「テキスト表現」を取得するユーティリティ（反射で Value/Text を参照）。
        /// </summary>
        private static string? GetEditorText(object editor)
        {
            if (editor == null) return null;

            if (editor is XamTextEditor text) {
                return text.Text;
            }

            var editorType = editor.GetType();
            // キャッシュから取得（存在しなければ取得して保存）
            var props = GetEditorProperties(editorType);
            var valueProp = props.ValueProp;
            var textProp = props.TextProp;

            try {
                // Value is preferred over Text; a Value of 0 becomes "0" and is kept, while a null
                // Value returns null and the caller treats it as empty.
                if (valueProp != null) {
                    var v = valueProp.GetValue(editor);
                    return v?.ToString();
                }
                if (textProp != null) {
                    return textProp.GetValue(editor) as string;
                }
            }
            catch (Exception ex) {
                // Reflection failures are only written to the debug output, and the method falls
                // through to return null.
                Debug.WriteLine($"GetEditorText: 反射取得時の例外: {ex}");
            }

            return null;
        }

        /// <summary>
        /// エディタの値を元に戻す（Value プロパティ or Text プロパティ経由）。
        /// </summary>
        private static void RestoreEditorValue(object editor, object? originalValue)
        {
            if (editor == null) return;

            // For XamTextEditor the original value is assigned to Value as it is, without turning
            // it into text.
            if (editor is XamTextEditor text) {
                text.Value = originalValue;
                return;
            }

            var editorType = editor.GetType();
            // キャッシュから取得（存在しなければ取得して保存）
            var props = GetEditorProperties(editorType);
            var valueProp = props.ValueProp;
            var textProp = props.TextProp;

            try {
                // Only a writable property is used; a read-only Value falls through to Text, which
                // receives the value's string form, or an empty string for null.
                if (valueProp != null && valueProp.CanWrite) {
                    valueProp.SetValue(editor, originalValue);
                    return;
                }

                if (textProp != null && textProp.CanWrite) {
                    textProp.SetValue(editor, originalValue?.ToString() ?? string.Empty);
                    return;
                }
            }
            catch (Exception ex) {
                Debug.WriteLine($"RestoreEditorValue: 反射設定時の例外: {ex}");
            }

            // 最終フォールバック: 可能なら XamTextEditor の Text に備える（型依存）
            if (editor is XamTextEditor textEditor) {
                try {
                    textEditor.Text = originalValue?.ToString() ?? string.Empty;
                }
                catch {
                    // 何もしない
                }
            }
        }

        // 型ごとに Value/Text の PropertyInfo をキャッシュして返す
        private static (PropertyInfo? ValueProp, PropertyInfo? TextProp) GetEditorProperties(Type editorType)
        {
            // GetOrAdd looks each editor type up once in normal use; either property may be cached
            // as null, and both callers then skip it.
            return s_editorPropsCache.GetOrAdd(editorType, t => {
                var vp = t.GetProperty("Value", BindingFlags.Public | BindingFlags.Instance);
                var tp = t.GetProperty("Text", BindingFlags.Public | BindingFlags.Instance);
                return (vp, tp);
            });
        }
    }
}
