/*
 * View model for the system settings screen. It exposes an editable list of setting items, an
 * install location, a version text and a command that saves changed items. The constructor loads
 * the items from SystemItems only when SystemInfo has an instance. Update runs only while
 * IsWorking is false, asks for confirmation through the Livet messenger, and then reports either
 * that nothing changed or that the change applies after logging in again. Initialize fills
 * InstallUrl and Version from ClickOnce deployment data when the app is network-deployed, and from
 * fixed values otherwise.
 */
using System.Deployment.Application;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Sys.ViewModels
{
    using System;
    using System.Windows;
    using System.Collections.ObjectModel;
    using Livet;
    using Livet.Commands;
    using Livet.Messaging;
    using Livet.Messaging.IO;
    using Livet.EventListeners;
    using Livet.Messaging.Windows;
    using Livet.Messaging.Controls;

    using Belmeren.dss.Map;
    using Belmeren.dss.Business;
    using Belmeren.Mivetia.Sys.Models;

    public sealed class EasySystemViewModel : Mivetia.Windows.BaseViewModel
    {
        public EasySystemViewModel()
        {
            // Without a SystemInfo instance, the list starts empty so the view still has a
            // non-null collection to bind to.
            if (SystemInfo.HasInstance)
            {
                this.Items = SystemItems.Create();
            }
            else
            {
                this.Items = new ObservableCollection<SystemItem>();
            }
        }


        #region Itemsプロパティ

        private ObservableCollection<SystemItem> _Items;
        public ObservableCollection<SystemItem> Items
        {
            get
            {
                return _Items;
            }
            set
            {
                // Equal values return early so that PropertyChanged is raised only on a real
                // change; InstallUrl and Version use the same pattern.
                if (_Items == value)
                    return;
                _Items = value;
                RaisePropertyChanged("Items");
            }
        }

        #endregion

        #region InstallUrlプロパティ

        private string _InstallUrl;

        public string InstallUrl
        {
            get
            {
                return _InstallUrl;
            }
            set
            {
                if (_InstallUrl == value)
                    return;
                _InstallUrl = value;
                RaisePropertyChanged("InstallUrl");
            }
        }

        #endregion

        #region Versionプロパティ

        private string _Version;
        public string Version
        {
            get
            {
                return _Version;
            }
            set
            {
                if (_Version == value)
                    return;
                _Version = value;
                RaisePropertyChanged("Version");
            }
        }

        #endregion

        #region UpdateCommand

        private ViewModelCommand _UpdateCommand;

        public ViewModelCommand UpdateCommand
        {
            get
            {
                // The command is created on first access and then cached, so every binding shares
                // one instance; CanUpdate reports it as unavailable while IsWorking is true.
                if (_UpdateCommand == null)
                    _UpdateCommand = new ViewModelCommand(Update, CanUpdate);
                return _UpdateCommand;
            }
        }

        private bool CanUpdate()
        {
            return !IsWorking;
        }

        #endregion

        /// <summary>
        /// 裏システム設定を更新する
        /// </summary>
        public void Update()
        {
            // IsWorking is set before the dialog so the command cannot run during the confirmation
            // or the save; the finally block clears it on every exit, including the early return
            // and any exception.
            IsWorking = true;

            try
            {
                var message = new ConfirmationMessage("設定項目を更新しますか?", "裏システム設定", MessageBoxImage.None, MessageBoxButton.YesNo, MessageBoxResult.No, "MessageBox");
                this.Messenger.Raise(message);
                // Response is a nullable bool, so only an explicit Yes (true) saves; No or a
                // dismissed dialog leaves the items unsaved.
                if (message.Response == true)
                {
                    // A result of zero is treated as no setting having changed, and only that
                    // message is shown.
                    if (SystemItems.Update(this.Items) == 0)
                    {
                        this.Messenger.Raise(new InformationMessage("システム設定の変更がないため更新されませんでした。", "裏システム設定", MessageBoxImage.None, "MessageBox"));
                        return;
                    }
                    this.Messenger.Raise(new InformationMessage("システム設定を更新しました。\n" +
                                                                "更新された設定は、" + SystemInfo.ApplicationName + "をログインし直した後に反映されます。", "裏システム設定", MessageBoxImage.None, "MessageBox"));
                }
            }
            finally
            {
                IsWorking = false;
            }
        }

        /// <summary>
        /// 画面を初期加化するときの処理
        /// </summary>
        public void Initialize()
        {
            SetVersionInfo();
        }

        /// <summary>
        /// タイトルを設定する
        /// </summary>
        protected override void SetTitle()
        {
            Title = "裏システム設定";

            InstallUrl = "http://setup.installer.example";
            Version += "2017.8.15.1";

            // The division and operator names are appended only after operator info has been set.
            if (_OperatorInfo != null)
            {
                Title += " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
            }
        }

        /// <summary>
        /// インストールサーバーの設定
        /// </summary>
        public void SetVersionInfo()
        {
            // Version is reset here to the application name plus a label; each branch below
            // appends the number.
            Version = SystemInfo.ApplicationName + " バージョン ";

            // IsNetworkDeployed is true only for a ClickOnce launch; CurrentDeployment is read
            // only in this branch because it throws otherwise.
            if (ApplicationDeployment.IsNetworkDeployed)
            {
                // ClickOnceで起動された場合
                InstallUrl = ApplicationDeployment.CurrentDeployment.UpdateLocation.AbsoluteUri;

                if (!string.IsNullOrEmpty(InstallUrl))
                {
                    // This removes every exact, case-sensitive occurrence of that application name
                    // from the update URI and keeps the rest as the install location.
                    InstallUrl = InstallUrl.Replace("Belmeren.Mivetia.Application", "");
                }

                // CurrentVersion is the deployed ClickOnce version, appended as its dot-separated
                // text.
                Version += ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString();
            }
            else
            {
                // ClickOnceでない直接実行で起動された場合
                InstallUrl = "http://setup.installer.example";
                // Without ClickOnce, both the install location and the version number come from
                // fixed literals.
                Version += "2017.8.15.1";
            }
        }
    }
}
