/*
 * Serves as a base view model that holds operator info, a title, a progress message, a busy flag,
 * the list presenter and two lazily created commands, one to close the window and one to export to
 * Excel. Setters return early on an unchanged value and otherwise raise PropertyChanged. Setting
 * the operator info calls the SetTitle hook. Changing the busy flag or the presenter calls
 * RaiseCanExecuteChanged, so the export command checks CanExportExcel again. Input errors live in
 * one dictionary keyed by property name, which the Error property and the indexer both read.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Infragistics.Windows.DataPresenter;
using Livet;
using Livet.Commands;
using Livet.Messaging.Windows;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Windows
{
    /// <summary>
    /// 業務画面のビューモデルの基本クラスです。オペレータ情報、画面タイトル、処理中フラグ、
    /// Esc で閉じるコマンドと、一覧の DataPresenter を持ちます。
    /// </summary>
    /// <remarks>
    /// Mono (WPF なし) でも動くよう、WPF の型はフィールドに持たず、DataPresenter プロパティを
    /// 呼んだときにだけ読み込まれます。
    /// </remarks>
    public class BaseViewModel : ViewModel, IDataErrorInfo
    {
        /// <summary>
        /// オペレータ情報
        /// </summary>
        protected OperatorInfo _OperatorInfo;

        /// <summary>
        /// Title and Message start as empty strings, so they read as empty rather than null until
        /// they are set.
        /// </summary>
        private string _Title = "";
        private string _Message = "";
        private bool _IsWorking;
        /// <summary>
        /// The field is typed as object; the DataPresenter getter casts it, and CanExportExcel only
        /// checks it for null.
        /// </summary>
        private object _DataPresenter;
        /// <summary>
        /// Both command fields stay null until their getters are first read.
        /// </summary>
        private ViewModelCommand _EscCommand;
        private ViewModelCommand _ExportExcelCommand;

        /// <summary>
        /// 入力エラー: プロパティ名ごとのメッセージ (空ならエラーなし)。
        /// </summary>
        protected readonly Dictionary<string, string> _errors = new Dictionary<string, string>();

        /// <summary>
        /// 空でない入力エラーのメッセージを改行でつないだもの。エラーがなければ空文字列。
        /// </summary>
        public string Error
        {
            // For example, the errors {Code:"required", Name:"", Date:"bad"} give "required" and
            // "bad" joined by a newline; Name is skipped because it is empty, and an empty
            // dictionary gives "".
            get { return string.Join(Environment.NewLine, _errors.Values.Where(message => !string.IsNullOrEmpty(message))); }
        }

        /// <summary>
        /// プロパティの入力エラーのメッセージ。エラーがなければ null。
        /// </summary>
        /// <remarks>
        /// Visual Basic では既定プロパティ PropertyError として見えます (Item という名前だと、派生クラスの
        /// For Each item のようなループ変数がこのプロパティを指してしまうため)。
        /// </remarks>
        [System.Runtime.CompilerServices.IndexerName("PropertyError")]
        public string this[string columnName]
        {
            get
            {
                string message;
                // A missing key gives null, but a key stored with an empty message gives "". A
                // null columnName makes Dictionary.TryGetValue throw.
                return _errors.TryGetValue(columnName, out message) ? message : null;
            }
        }

        /// <summary>
        /// オペレータ情報を取得または設定します。設定すると画面タイトルを作り直します (SetTitle)。
        /// </summary>
        public virtual OperatorInfo OperatorInfo
        {
            get { return _OperatorInfo; }
            set
            {
                // The static Equals is true for the same reference or for two nulls, and otherwise
                // uses OperatorInfo's Equals, so an equal value raises no event and does not
                // rebuild the title.
                if (Equals(_OperatorInfo, value))
                {
                    return;
                }
                _OperatorInfo = value;
                RaisePropertyChanged();
                // SetTitle runs after the field is assigned, so overrides read the new operator
                // info.
                SetTitle();
            }
        }

        /// <summary>
        /// 画面タイトルを取得または設定します。
        /// </summary>
        public string Title
        {
            get { return _Title; }
            set
            {
                // The string == operator compares values ordinally.
                if (_Title == value)
                {
                    return;
                }
                _Title = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// 処理中かを取得または設定します。変わるとコマンドの実行可否を更新します。
        /// </summary>
        /// <summary>
        /// 処理の進み具合などを画面に表示するメッセージ
        /// </summary>
        public string Message
        {
            get { return _Message; }
            set
            {
                if (_Message == value)
                {
                    return;
                }
                _Message = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// The busy flag feeds CanExportExcel, so a change must refresh command availability.
        /// </summary>
        public virtual bool IsWorking
        {
            get { return _IsWorking; }
            set
            {
                if (_IsWorking == value)
                {
                    return;
                }
                _IsWorking = value;
                RaisePropertyChanged();
                // For example, IsWorking going from false to true makes the export command's
                // CanExecute turn false.
                RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// 一覧を表示している DataPresenter (XamDataGrid など) を取得または設定します。
        /// </summary>
        public DataPresenterBase DataPresenter
        {
            get { return (DataPresenterBase)_DataPresenter; }
            set
            {
                // This is a reference comparison, so only setting the very same instance is
                // ignored.
                if (ReferenceEquals(_DataPresenter, value))
                {
                    return;
                }
                _DataPresenter = value;
                RaisePropertyChanged();
                // Setting a presenter while not busy lets the export command become executable.
                RaiseCanExecuteChanged();
            }
        }

        /// <summary>
        /// Esc キーで画面を閉じるコマンドです (Close を呼びます)。
        /// </summary>
        public ViewModelCommand EscCommand
        {
            get
            {
                // The command is created once and the same instance is returned on each read.
                if (_EscCommand == null)
                {
                    // No canExecute is given, so this command is always executable.
                    _EscCommand = new ViewModelCommand(Close);
                }
                return _EscCommand;
            }
        }

        /// <summary>
        /// このビューモデルのコマンドの実行可否を更新します。派生クラスは自分のコマンドを加えます。
        /// </summary>
        public virtual void RaiseCanExecuteChanged()
        {
            // A command that was never read is still null and has nothing to notify, so ?. skips
            // it.
            _EscCommand?.RaiseCanExecuteChanged();
            _ExportExcelCommand?.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// 画面タイトルを作ります。派生クラスがオペレータ情報から Title を設定します。
        /// </summary>
        protected virtual void SetTitle()
        {
        }

        /// <summary>
        /// 画面を閉じます。メッセージキー "Close" の WindowActionMessage を送ります
        /// (BaseWindow はこのメッセージで自分を閉じます)。
        /// </summary>
        protected virtual void Close()
        {
            Messenger.Raise(new WindowActionMessage(WindowAction.Close, "Close"));
        }

        /// <summary>
        /// 一覧を Excel へ出力するコマンドです (CanExportExcel のときに ExportExcel を呼びます)。
        /// </summary>
        public ViewModelCommand ExportExcelCommand
        {
            get
            {
                if (_ExportExcelCommand == null)
                {
                    // CanExportExcel is passed as canExecute and is asked again after each
                    // RaiseCanExecuteChanged.
                    _ExportExcelCommand = new ViewModelCommand(ExportExcel, CanExportExcel);
                }
                return _ExportExcelCommand;
            }
        }

        /// <summary>
        /// 一覧 (DataPresenter) を、利用者が選んだ Excel ファイルへ出力します。
        /// </summary>
        protected virtual void ExportExcel()
        {
            Belmeren.Tools.Presentation.DataPresenterHelper.ExportExcel(DataPresenter);
        }

        /// <summary>
        /// Excel 出力できるかを返します。処理中でなく DataPresenter があるときに出力できます。
        /// </summary>
        protected virtual bool CanExportExcel()
        {
            // The result is true only when not working and a presenter is set; the field is read
            // directly, with no cast.
            return !IsWorking && _DataPresenter != null;
        }
    }
}
