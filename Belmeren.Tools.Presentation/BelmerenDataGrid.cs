/*
 * Extends the Infragistics XamDataGrid so that a grid's column layout is saved to an XML file in
 * the ClickOnce data directory and can be reset to the grid's own layout. The first field-layout
 * initialization takes a snapshot of the layout as a string, then loads the file named by FileName
 * over it. SaveFieldsSettings writes the current layout back, and ClearCustomizations reapplies
 * the snapshot. FileName must be set before that first initialization, because loading runs only
 * once per grid. Outside a network deployment the directory stays null, so saving and loading both
 * do nothing.
 */
using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DataPresenter.Events;
using System;
using System.IO;
using System.Windows;
using System.Xml;

namespace Belmeren.Tools.Presentation
{
    public sealed class BelmerenDataGrid : XamDataGrid
    {
        /// <summary>
        /// Directory prefix ending in a backslash. It is null unless the app is network deployed,
        /// and a null value skips every file operation below.
        /// </summary>
        private readonly string _xmlDirectory;
        /// <summary>
        /// Layout captured before any file is applied. It stays null until the first field layout
        /// is initialized, and it also serves as the run-once flag.
        /// </summary>
        private string _defaultFields;

        public BelmerenDataGrid()
        {
            // ClickOnceのとき、ローカル%AppData%/Apps/XXXXの./Dataフォルダ
            if (System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed)
            {
                _xmlDirectory = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory + "\\";
            }
        }

        /// <summary>
        /// ファイル名を取得・設定
        /// </summary>
        public string FileName
        {
            get { return (string)GetValue(FileNameProperty); }
            set { SetValue(FileNameProperty, value); }
        }

        /// <summary>
        /// DataGridが作画されるときに呼出し
        /// </summary>
        /// <param name="args"></param>
        protected override void OnFieldLayoutInitialized(FieldLayoutInitializedEventArgs args)
        {
            base.OnFieldLayoutInitialized(args);

            // 既定フィールド文字列が未作成の場合
            if (_defaultFields == null)
            {
                // 初期値の保存
                _defaultFields = SaveCustomizations();

                // 列設定の復帰
                SetFieldsSettings();
            }
        }

        /// <summary>
        /// 列設定をクリア
        /// </summary>
        /// <param name="customizations"></param>
        public void ClearCustomizations(CustomizationType customizations)
        {
            // Before the snapshot exists there is nothing to restore. The argument does not narrow
            // the reset: all customizations are cleared and the whole snapshot is reapplied.
            if (_defaultFields == null) return;

            // 保存内容で上書き
            base.ClearCustomizations(CustomizationType.All);
            LoadCustomizations(_defaultFields);
        }

        /// <summary>
        /// 表示設定を保存
        /// </summary>
        public void SaveFieldsSettings()
        {
            try
            {
                if (string.IsNullOrEmpty(_xmlDirectory) == false)
                {
                    var path = _xmlDirectory + FileName;
                    // Only an existing file is overwritten; a missing one is not created here.
                    // With the default empty FileName the path is the directory itself, and
                    // File.Exists returns false for it.
                    if (File.Exists(path))
                    {
                        // 保存
                        using (var stream = new FileStream(path, FileMode.Truncate, FileAccess.Write))
                        {
                            try
                            {
                                // Truncate empties the file before writing. If SaveCustomizations
                                // throws, the warning is shown and the file is left empty or
                                // partial; on the next load the resulting XmlException is ignored
                                // and the default layout stays.
                                SaveCustomizations(stream);
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show(
                                "ファイルの保存に失敗しました。\n\n" + ex.Message,
                                "レイアウトの保存",
                                MessageBoxButton.OK, MessageBoxImage.Warning);
                            }
                        }
                    }
                }
            }
            catch (System.Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// フィールド設定ファイル名を登録
        /// </summary>
        private void SetFieldsSettings()
        {
            // This also covers the empty default of FileNameProperty.
            if (string.IsNullOrEmpty(FileName)) return;

            if (string.IsNullOrEmpty(_xmlDirectory) == false)
            {
                var path = _xmlDirectory + FileName;
                if (File.Exists(path))
                {
                    // 復帰
                    using (var stream = new FileStream(path, FileMode.OpenOrCreate, FileAccess.Read))
                    {
                        try
                        {
                            // A corrupt or empty file leaves the grid on its default layout; any
                            // other exception propagates.
                            LoadCustomizations(stream);
                        }
                        catch (XmlException)
                        {
                            // 読み込んだファイルが、
                            // 空のファイル。
                            // フォーマットされていないファイル
                            // でエラー発生したとき。

                            // 何もしない
                        }
                        catch (Exception)
                        {
                            throw;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// The default is an empty string, so no file is read or written until a name is set or
        /// bound.
        /// </summary>
        public static readonly DependencyProperty FileNameProperty =
            DependencyProperty.Register("FileName", typeof(string), typeof(BelmerenDataGrid), new PropertyMetadata(""));
    }
}
