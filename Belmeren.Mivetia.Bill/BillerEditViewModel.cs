/*
 * Backs the screen that registers a new biller or edits an existing one, keeping the caller's
 * instance in Origin and binding the form to a deep copy in Biller. The constructor that takes a
 * Biller picks the mode: null starts register mode with blank instances, and anything else starts
 * edit mode on a copy. Regist and Update each ask for confirmation and save through the Biller's
 * own methods, then bring Origin in line. A registration appends to the shared Billers list and
 * switches the screen into edit mode, while an update copies the edited fields back onto Origin.
 * Command availability is recomputed whenever the edited Biller raises PropertyChanged, and
 * ValidateBiller decides whether saving is allowed.
 */
using System.Collections.ObjectModel;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Windows;
using System.Windows.Media.Imaging;
using Livet.Commands;
using Livet.EventListeners;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using Livet.Messaging.IO;
using Livet.Messaging.Windows;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Bill
{
    /// <summary>
    /// 請求者情報登録・編集画面向けViewModelクラスです。
    /// </summary>
    public sealed class BillerEditViewModel : Windows.BaseViewModel
    {
        #region Bindingプロパティ

        /// <summary>
        /// Working copy that the form binds to. Edits stay here until Regist or Update saves them,
        /// so Origin keeps the caller's values if the screen closes without saving.
        /// </summary>
        private Biller _Biller;

        /// <summary>
        /// 業者情報を表現するBillerのインスタンスを取得します。
        /// </summary>
        public Biller Biller
        {
            get { return this._Biller; }
            set
            {
                // Equals is the static object.Equals, so assigning the same instance, or one equal
                // by Biller's own Equals, returns before a listener is registered.
                if (Equals(this._Biller, value))
                    return;
                this._Biller = value;
                this._Biller.SetSeal();
                RaisePropertyChanged();
                if (this._Biller != null)
                {
                    // Each newly assigned Biller gets a weak listener, so any of its property
                    // changes re-evaluate the three commands that read it. SelectImageCommand is
                    // left out because its condition does not look at Biller.
                    PropertyChangedWeakEventListener handler = new PropertyChangedWeakEventListener(this._Biller, (sender, e) =>
                    {
                        DeleteImageCommand.RaiseCanExecuteChanged();
                        RegistCommand.RaiseCanExecuteChanged();
                        UpdateCommand.RaiseCanExecuteChanged();
                    });
                    // The listener is kept in CompositeDisposable, which ties its lifetime to this
                    // view model. Assigning another Biller adds a further listener rather than
                    // replacing the earlier one.
                    CompositeDisposable.Add(handler);
                }
            }
        }

        /// <summary>
        /// List that a successful registration appends to. It is not loaded here but handed in by
        /// the opener; the search screen's NewMethod passes its own collection.
        /// </summary>
        private ObservableCollection<Biller> _Billers;

        /// <summary>
        /// 業者情報のリストを取得します。
        /// </summary>
        public ObservableCollection<Biller> Billers
        {
            get { return this._Billers; }
            set
            {
                if (Equals(this._Billers, value))
                    return;
                this._Billers = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// IsRegist and IsUpdate work as a pair: the register constructor sets IsRegist, the edit
        /// constructor sets IsUpdate, and a successful Regist flips both into edit mode.
        /// </summary>
        private bool _IsRegist;

        /// <summary>
        /// 新規登録を行うかどうかを取得・設定します。
        /// </summary>
        public bool IsRegist
        {
            get { return this._IsRegist; }
            set
            {
                if (this._IsRegist == value)
                    return;
                this._IsRegist = value;
                RaisePropertyChanged();
            }
        }

        private bool _IsUpdate;

        /// <summary>
        /// 編集を行うかどうかを取得・設定します。
        /// </summary>
        public bool IsUpdate
        {
            get { return this._IsUpdate; }
            set
            {
                if (this._IsUpdate == value)
                    return;
                this._IsUpdate = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// Instance supplied by the opener, or a blank one in register mode. Update copies the
        /// saved fields onto it so the opener's list shows the change, and Regist replaces it with
        /// the newly registered Biller.
        /// </summary>
        private Biller _Origin;

        /// <summary>
        /// 編集元の業者情報を表現するBillerのインスタンスを取得・設定します。
        /// </summary>
        public Biller Origin
        {
            get { return this._Origin; }
            set
            {
                if (Equals(this._Origin, value))
                    return;
                this._Origin = value;
                RaisePropertyChanged();
            }
        }

        private Collection<Prefecture> _Prefectures;

        /// <summary>
        /// 地域情報のリストを取得・設定します。
        /// </summary>
        /// <value>地域情報のリスト。</value>
        public Collection<Prefecture> Prefectures
        {
            get { return this._Prefectures; }
            set
            {
                if (Equals(this._Prefectures, value))
                    return;
                this._Prefectures = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// The constructor starts this as true, and the system setting overwrites it when
        /// SystemInfo exists. While it is false, SelectImageCommand cannot execute.
        /// </summary>
        private bool _ShowCorporateSeal;

        /// <summary>
        /// 法人印を印刷に利用するかどうかを取得・設定します。
        /// </summary>
        public bool ShowCorporateSeal
        {
            get { return this._ShowCorporateSeal; }
            set
            {
                if (this._ShowCorporateSeal == value)
                    return;
                this._ShowCorporateSeal = value;
                RaisePropertyChanged();
            }
        }

        #endregion Bindingプロパティ

        #region DeleteImageCommand

        private ViewModelCommand _DeleteImageCommand;

        /// <summary>
        /// DeleteImageCommandを取得します。
        /// </summary>
        public ViewModelCommand DeleteImageCommand
        {
            get
            {
                // Each command is created on first access and reused afterwards, so
                // RaiseCanExecuteChanged always reaches the same instance the view is bound to.
                if (this._DeleteImageCommand == null)
                    this._DeleteImageCommand = new ViewModelCommand(DeleteImage, CanDeleteImage);
                return this._DeleteImageCommand;
            }
        }

        /// <summary>
        /// DeleteImageCommandの実行可否を判断します。
        /// </summary>
        /// <returns>
        /// DeleteImageCommandの実行が可能な場合はtrue、それ以外はfalse。
        /// </returns>
        private bool CanDeleteImage()
        {
            if (Biller == null)
                return false;
            // In register mode the seal cannot be deleted even after an image has been selected;
            // it can only be replaced through SelectImage.
            if (IsRegist)
                return false;
            return Biller.CorporateSeal != null;
        }

        /// <summary>
        /// DeleteImageを実行します。
        /// </summary>
        private void DeleteImage()
        {
            var confirm = new ConfirmationMessage("社印を削除します。よろしいですか?",
                "請求者情報編集",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                MessageBoxResult.No,
                "ConfirmBox");
            Messenger.Raise(confirm);
            // A null Response, meaning the dialog closed without a choice, is treated the same as
            // No.
            if (confirm.Response != null && confirm.Response.Value)
                Biller.CorporateSeal = null;
        }

        #endregion DeleteImageCommand

        #region RegistCommand

        private ViewModelCommand _RegistCommand;

        /// <summary>
        /// RegistCommandを取得します。
        /// </summary>
        public ViewModelCommand RegistCommand
        {
            get
            {
                if (this._RegistCommand == null)
                    this._RegistCommand = new ViewModelCommand(Regist, CanRegist);
                return this._RegistCommand;
            }
        }

        /// <summary>
        /// RegistCommandの実行可否を判断します。
        /// </summary>
        /// <returns>
        /// RegistCommandの実行が可能な場合はtrue、それ以外はfalse。
        /// </returns>
        private bool CanRegist()
        {
            if (Biller == null)
                return false;
            // CanRegist and CanUpdate give the same result for the same Biller, because neither
            // looks at IsRegist or IsUpdate.
            return ValidateBiller();
        }

        /// <summary>
        /// Registを実行します。
        /// </summary>
        private void Regist()
        {
            var confirm = new ConfirmationMessage("この内容で登録してよろしいですか?",
                "請求元登録",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                MessageBoxResult.No,
                "ConfirmBox");
            Messenger.Raise(confirm);
            if (confirm.Response != null && confirm.Response.Value)
            {
                // Regist returns the new id. A result of 0 is taken as failure: the screen stays
                // in register mode and no message is shown here.
                int id = Biller.Regist();
                if (id == 0)
                    return;
                Biller.Id = id;
                // The saved instance itself goes into the shared list. Making it Origin means
                // later updates from this screen are copied onto that list entry.
                Billers.Add(Biller);
                Origin = Biller;
                // The form is rebound to a fresh deep copy, so further edits do not touch the list
                // entry until Update. This assignment also registers a listener on the new copy.
                Biller = CommonModule.DeepCopy<Biller>(Origin);
                IsRegist = false;
                IsUpdate = true;
                // SetTitle runs after IsRegist becomes false, so the title switches from the
                // register caption to the edit caption.
                SetTitle();

                Messenger.Raise(new InformationMessage("請求元情報を登録しました。", "請求元登録", "MessageBox"));
            }
        }

        #endregion RegistCommand

        #region SelectImageCommand

        private ViewModelCommand _SelectImageCommand;

        /// <summary>
        /// SelectImageCommandを取得します。
        /// </summary>
        public ViewModelCommand SelectImageCommand
        {
            get
            {
                if (this._SelectImageCommand == null)
                    this._SelectImageCommand = new ViewModelCommand(SelectImage, CanSelectImage);
                return this._SelectImageCommand;
            }
        }

        /// <summary>
        /// SelectImageCommandの実行可否を判断します。
        /// </summary>
        /// <returns>
        /// SelectImageCommandの実行が可能な場合はtrue、それ以外はfalse。
        /// </returns>
        private bool CanSelectImage()
        {
            if (!ShowCorporateSeal)
                return false;
            // IsWorking comes from the base view model, and image selection is disabled while it
            // is set.
            return !IsWorking;
        }

        /// <summary>
        /// SelectImageを実行します。
        /// </summary>
        [SuppressMessage("Microsoft.Reliability",
            "CA2000:Dispose objects before losing scope",
            Justification = "以下の例に従い修正しているが、ReadAllBytesで読み込んでいるメモリーストリームのため解放処理の対象外のように思える")]
        [SuppressMessage("Microsoft.Reliability",
            "CA2000:オブジェクトは、スコープが切れる前に破棄してください",
            Justification = "以下の例に従い修正しているが、ReadAllBytesで読み込んでいるメモリーストリームのため解放処理の対象外のように思える")]
        private void SelectImage()
        {
            OpeningFileSelectionMessage message = new OpeningFileSelectionMessage("FileSelect")
            {
                Title = "画像を選択",
                Filter = "PNG ファイル|*.png|JPEG ファイル|*.jpg|GIF ファイル|*.gif",
                MultiSelect = false
            };
            Messenger.Raise(message);
            // Cancelling leaves Response null or empty, and the current seal is kept. Because
            // MultiSelect is off, only the first path is used.
            if (message.Response == null || message.Response.Length == 0)
                return;
            // The file is read into memory in one call, so no file handle stays open while the
            // bitmap is decoded.
            using (MemoryStream memory = new MemoryStream(File.ReadAllBytes(message.Response[0])))
            {
                BitmapImage target = new BitmapImage();
                target.BeginInit();

                target.StreamSource = memory;
                // OnLoad makes EndInit decode the whole image at once. That is what lets the
                // MemoryStream be disposed at the end of the using block without the bitmap losing
                // its data.
                target.CacheOption = BitmapCacheOption.OnLoad;
                target.EndInit();
                this.Biller.CorporateSeal = target;
            }
        }

        #endregion SelectImageCommand

        #region UpdateCommand

        private ViewModelCommand _UpdateCommand;

        /// <summary>
        /// UpdateCommandを取得します。
        /// </summary>
        public ViewModelCommand UpdateCommand
        {
            get
            {
                if (this._UpdateCommand == null)
                    this._UpdateCommand = new ViewModelCommand(Update, CanUpdate);
                return this._UpdateCommand;
            }
        }

        /// <summary>
        /// UpdateCommandの実行可否を判断します。
        /// </summary>
        /// <returns>
        /// UpdateCommandの実行が可能な場合はtrue、それ以外はfalse。
        /// </returns>
        private bool CanUpdate()
        {
            if (Biller == null)
                return false;
            return ValidateBiller();
        }

        /// <summary>
        /// Updateを実行します。
        /// </summary>
        private void Update()
        {
            var confirm = new ConfirmationMessage("この内容で更新してよろしいですか?",
                "請求元編集",
                MessageBoxImage.None,
                MessageBoxButton.YesNo,
                MessageBoxResult.No,
                "ConfirmBox");
            Messenger.Raise(confirm);
            if (confirm.Response != null && confirm.Response.Value)
            {
                // Biller.Update saves the working copy first and CopyBiller then updates Origin,
                // so an exception from Update leaves Origin unchanged.
                Biller.Update();
                CopyBiller();
                Messenger.Raise(new InformationMessage("請求元情報を更新しました。", "請求元編集", "MessageBox"));
            }
        }

        #endregion UpdateCommand

        #region 初期化

        /// <summary>
        /// 請求者情報登録画面向けの初期化を行います。
        /// </summary>
        public BillerEditViewModel()
        {
            // Set before the SystemInfo check so the seal option is on when no system information
            // exists; otherwise the system setting below replaces it.
            this.ShowCorporateSeal = true;
            // SysInfoが初期化されていなければ処理を終了
            if (!SystemInfo.HasInstance)
                return;
            Prefectures = SystemInfo.PrefectureCollection;
            ShowCorporateSeal = SystemInfo.ShowCorporateSeal;
        }

        /// <summary>
        /// 請求者情報編集画面向けの初期化を行います。
        /// </summary>
        /// <param name="biller">対象の請求者情報。</param>
        public BillerEditViewModel(Biller biller)
            : this()
        {
            // The chained parameterless constructor has already run, so Prefectures and
            // ShowCorporateSeal are set before the mode is chosen.
            if (biller == null)
            {
                // 業者情報が設定されていなかったら新規登録
                Origin = new Biller();
                Biller = new Biller();
                IsRegist = true;
                return;
            }
            // 子テーブルも想定し、各セグメントをディープコピーしたものをBillerに設定
            Origin = biller;
            // Origin keeps the caller's instance while the form edits the copy, so closing without
            // saving discards the changes.
            Biller = CommonModule.DeepCopy<Biller>(Origin);
            IsUpdate = true;
        }

        /// <summary>
        /// ViewModelの初期化を行います。
        /// </summary>
        public void Initialize()
        {
        }

        #endregion 初期化

        #region 各種Commandのイベント処理のヘルパーメソッド

        /// <summary>
        /// 編集元の業者情報に編集した業者情報をコピーします。
        /// </summary>
        private void CopyBiller()
        {
            // Nothing is copied when there is no working copy. Fields are copied one by one, so a
            // field added to Biller must also be added here to reach Origin after an update.
            if (Biller == null)
                return;
            // Id is not copied back, since an update does not change it.
            Origin.CorporateSeal = Biller.CorporateSeal;
            Origin.Address = Biller.Address;
            Origin.BankAccount = Biller.BankAccount;
            Origin.Fax = Biller.Fax;
            Origin.Information = Biller.Information;
            Origin.Name = Biller.Name;
            Origin.PrefectureId = Biller.PrefectureId;
            Origin.SubAddress = Biller.SubAddress;
            Origin.Telephone = Biller.Telephone;
            Origin.Zipcode = Biller.Zipcode;
        }

        /// <summary>
        /// デフォルトのCommandのCanExecuteを実行します。
        /// </summary>
        public override void RaiseCanExecuteChanged()
        {
            // The base refresh runs first, then all four commands of this screen are refreshed,
            // including SelectImageCommand, which the Biller listener does not refresh.
            base.RaiseCanExecuteChanged();

            DeleteImageCommand.RaiseCanExecuteChanged();
            SelectImageCommand.RaiseCanExecuteChanged();
            RegistCommand.RaiseCanExecuteChanged();
            UpdateCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// タイトルを設定します。取得元・保存先データをもとにタイトルを設定する場合はオーバーライドしない。
        /// </summary>
        protected override void SetTitle()
        {
            // Without operator information the title is left unchanged.
            if (_OperatorInfo == null)
                return;
            // IsRegist chooses the caption: true gives the register title and false the edit
            // title, each followed by the division and operator names in brackets.
            Title = this.IsRegist ? string.Format("請求元登録 - [{0} - {1}]", this._OperatorInfo.DivisionName, this._OperatorInfo.OperatorName) :
                string.Format("請求元編集 - [{0} - {1}]", this._OperatorInfo.DivisionName, this._OperatorInfo.OperatorName);
        }

        /// <summary>
        /// 請求元情報の入力内容にエラーがないかチェックします。
        /// </summary>
        /// <returns>請求元情報の入力内容にエラーがなければtrue、それ以外はfalse。</returns>
        private bool ValidateBiller()
        {
            // Name, Zipcode, Address, Telephone and BankAccount must all be non-empty; Fax,
            // SubAddress, Information, PrefectureId and the seal are not checked. For example, a
            // Biller with everything filled except an empty Telephone makes both save commands
            // unavailable. Both callers check Biller for null before calling.
            return !string.IsNullOrEmpty(Biller.Name) &&
                   !string.IsNullOrEmpty(Biller.Zipcode) &&
                   !string.IsNullOrEmpty(Biller.Address) &&
                   !string.IsNullOrEmpty(Biller.Telephone) &&
                   !string.IsNullOrEmpty(Biller.BankAccount);
        }

        #endregion 各種Commandのイベント処理のヘルパーメソッド
    }
}
