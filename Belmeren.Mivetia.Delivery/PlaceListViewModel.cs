/*
 * Backs an editable list of loading places shown in a grid. Add and Delete change only the
 * in-memory Places collection, and Update writes the whole collection back through
 * LoadingPlaces.Update and then reloads it with LoadingPlaces.Create. Each place gets a weak
 * property listener through AddListener. Edits to a name or address are checked there, and a
 * problem is recorded under one shared key in _errors, which CanUpdate reads to block the update.
 * Listeners live in CompositeDisposable and are rebuilt whenever Places is replaced, so Initialize
 * must go through the Places setter before edits are validated.
 */
using System;
using System.Collections.ObjectModel;
using System.Data.SqlClient;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using Livet.Commands;
using Livet.EventListeners.WeakEvents;
using Livet.Messaging;
using MySql.Data.MySqlClient;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;

namespace Belmeren.Mivetia.Delivery
{
    /// <summary>
    /// Command state depends on the input fields, IsWorking, the checked rows in DataPresenter and
    /// _errors, so every change to these inputs is followed by a RaiseCanExecuteChanged call.
    /// </summary>
    public class PlaceListViewModel : BaseViewModel
    {
        private ObservableCollection<LoadingPlace> _Places;
        private int _Priority;
        private string _PlaceAddress = "";
        private string _PlaceName = "";
        private ViewModelCommand _AddCommand;
        private ViewModelCommand _DeleteCommand;
        private ViewModelCommand _UpdateCommand;
        public PlaceListViewModel()
        {
            Places = new ObservableCollection<LoadingPlace>();
        }

        public string PlaceAddress
        {
            get
            {   return _PlaceAddress;                
            }
            set
            {
                if(_PlaceAddress == value)
                    return;
                _PlaceAddress = value;
                RaisePropertyChanged();
                // CanAdd reads this field, so the Add button is re-evaluated on every change.
                AddCommand.RaiseCanExecuteChanged();
            }
        }

        public string PlaceName
        {
            get
            {
                return _PlaceName;
            }
            set
            {
                if (_PlaceName == value)
                    return;
                _PlaceName = value;
                RaisePropertyChanged();
                AddCommand.RaiseCanExecuteChanged();
            }
        }

        public ObservableCollection<LoadingPlace> Places
        {
            get
            {   return _Places;                
            }
            set
            {
                if (_Places == value)
                    return;
                _Places = value;
                RaisePropertyChanged();

                // Replacing the list drops every listener held in CompositeDisposable before new
                // ones are attached. Anything else added to CompositeDisposable is cleared along
                // with them. Rows put into the collection later get listeners only through Add.
                CompositeDisposable.Clear();
                if (_Places != null)
                {
                    foreach (LoadingPlace place in _Places)
                    {
                        AddListener(place);
                    }
                }
            }
        }

        public int Priority
        {
            get
            {   return _Priority;                
            }
            set
            {
                if(_Priority == value)
                    return;
                _Priority = value;
                RaisePropertyChanged();
            }
        }


        public ViewModelCommand AddCommand
        {
            // Created lazily on first access, so the property setters above can call
            // RaiseCanExecuteChanged on it at any time.
            get { return _AddCommand ?? (_AddCommand = new ViewModelCommand(Add, CanAdd)); }
        }

        public bool CanAdd()
        {
            if (IsWorking) return false;
            // Both the name and the address must be non-empty. Priority may stay at its default of
            // 0.
            return (Places != null && !(string.IsNullOrEmpty(PlaceAddress) || string.IsNullOrEmpty(PlaceName)));
        }


        public void Add()
        {
            // The duplicate check is exact string equality, so "A" and "a" count as different
            // names.
            if (Places.Any(p => (p.Name == PlaceName)))
            {
                Messenger.Raise(new InformationMessage("すでに同名の入出庫場所が存在するため登録できません。", "入出庫場所登録", "MessageBox"));
                return;
            }

            Messenger.Raise(new InformationMessage("入出庫場所を追加します。\nこの機能で入出庫場所を追加しても「更新」を実行しない限りマスタには反映されません。",
                "入出庫場所登録", "MessageBox"));

            var place = new LoadingPlace { Name = PlaceName, Address = PlaceAddress, Priority = Priority };
            // The listener is attached before the row enters the collection, so later edits to the
            // new row are validated like loaded rows.
            AddListener(place);
            Places.Add(place);

            // Clearing the fields through their setters also disables the Add command until new
            // values are typed.
            PlaceName = "";
            PlaceAddress = "";
            Priority = 0;
            RaiseCanExecuteChanged();
        }


        public ViewModelCommand DeleteCommand
        {
            get { return _DeleteCommand ?? (_DeleteCommand = new ViewModelCommand(Delete, CanDelete)); }
        }

        public bool CanDelete()
        {
            if (DataPresenter == null) return false;
            // Only rows that pass the presenter's current filter and are checked count, so a
            // checked row hidden by a filter does not enable Delete.
            return DataPresenterHelper.GetFilteredInItems<LoadingPlace>(DataPresenter).Where(p => (p.IsChecked)).Any();
        }

        public void Delete()
        {
            Messenger.Raise(new InformationMessage("入出庫場所を削除します。\nこの機能で入出庫場所を削除しても「更新」を実行しない限りマスタには反映されません。",
                "入出庫場所登録", "MessageBox"));

            // The query is deferred, so Count and ElementAt below evaluate it again against the
            // presenter's items.
            var list = DataPresenterHelper.GetFilteredInItems<LoadingPlace>(DataPresenter).Where(p => (p.IsChecked));
            if(!list.Any())
                return;

            // ChildListから直接Removeすると例外が発生する件はやっかいすぎるので、
            // コレクションから直接削除する
            for(var i=(list.Count()-1); i>=0; i--)
            {
                // Walking from the last index down keeps lower indices valid even if the query
                // re-reads a shrinking source. For example, with checked rows A, B, C, index 2
                // removes C, then 1 removes B, then 0 removes A.
                Places.Remove(list.ElementAt(i));
            }

            RaiseCanExecuteChanged();
        }

        public ViewModelCommand UpdateCommand
        {
            get { return _UpdateCommand ?? (_UpdateCommand = new ViewModelCommand(Update, CanUpdate)); }
        }

        public bool CanUpdate()
        {
            if (DataPresenter == null) return false;

            string message;
            // One shared key holds at most one error. A valid name or address edit clears the
            // whole dictionary only when no row is left with an empty or duplicate value.
            if (_errors.TryGetValue("LoadingPlace", out message))
            { return false; }
            // Add and Delete never touch _errors, so an error stays until a later name or address
            // edit clears it.
            return true;
        }

        public async void Update()
        {
            var result = new ConfirmationMessage("更新します。よろしいですか?", "入出庫場所登録", MessageBoxImage.None, MessageBoxButton.YesNo,
                MessageBoxResult.No, "ConfirmBox");
            Messenger.Raise(result);

            // A null response means the dialog was dismissed without an answer, and this is
            // treated the same as No.
            if(result.Response == null) return;
            if(!(bool)result.Response) return;

            // Setting IsWorking makes CanAdd return false for the duration of the call, and the
            // finally block always resets it along with the wait cursor, including on the early
            // returns.
            IsWorking = true;
            Mouse.OverrideCursor = Cursors.Wait;

            try
            {
                var ret = false;
                // The database write runs on a worker thread, and the await resumes on the
                // caller's context before Places and Messenger are used.
                await Task.Run(() => { return ret = LoadingPlaces.Update(Places); });

                if (ret)
                {
                    // Assigning a freshly loaded collection goes through the setter, which
                    // rebuilds the listeners for the new rows.
                    Places = LoadingPlaces.Create();
                    Messenger.Raise(new InformationMessage("入出庫場所一覧を更新しました。", "入出庫場所登録", "MessageBox"));
                    return;
                }

                Messenger.Raise(new InformationMessage("更新に失敗しました。",
                    "入出庫場所登録", "MessageBox"));
                return;
            }
            catch (MySqlException ex)
            {
                // The driver's numeric error is cast to MySqlErrorCode. Codes not listed fall to
                // the default case, which shows both the number and the driver message.
                switch((MySqlErrorCode)ex.Number)
                {
                    case MySqlErrorCode.UnableToConnectToHost:
                        Messenger.Raise(new InformationMessage("データベースへの接続に失敗しました。サーバーに接続できません。\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。",
                            "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
                        break;
                    case MySqlErrorCode.BadFieldError:
                        Messenger.Raise(new InformationMessage("存在しないフィールドを指定しました。開発元に連絡してください。\n\n" + ex.Message,
                            "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
                        break;
                    case MySqlErrorCode.ParseError:
                        Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message,
                            "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
                        break;
                    case MySqlErrorCode.SyntaxError:
                        Messenger.Raise(new InformationMessage("不正なクエリが検出されました。開発元に連絡してください。\n\n" + ex.Message,
                            "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
                        break;
                    case MySqlErrorCode.LockDeadlock:
                        Messenger.Raise(new InformationMessage("サーバーでデッドロックが発生しました。\nしばらく時間を置いてから再度実行ください。",
                            "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
                        break;
                    default:
                        Messenger.Raise(new InformationMessage("データベースとの接続で問題が発生しました。 エラーコード : "
                                                               + ex.Number + "\nネットワークの接続を確認の上、しばらく時間を置いてから再度実行ください。\n\n" + ex.Message,
                            "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
                        break;
                }
            }
            catch (System.Net.WebException ex)
            {
                // A WebException without a Response means no HTTP reply came back at all.
                // Otherwise the status code of the reply is shown.
                if (ex.Response == null)
                {
                    Messenger.Raise(new InformationMessage("リモートへの接続に失敗しました。\nネットワークの接続を確認してください。",
                        "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
                    
                }
                else
                {
                    var res = ex.Response as System.Net.HttpWebResponse;
                    Messenger.Raise(new InformationMessage("リモートへの接続に失敗しました。\nエラーコード : " + res.StatusCode + 
                        "\nネットワークに障害が発生しています。", "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
                }
            }
            catch (Exception ex)
            {
                Messenger.Raise(new InformationMessage("問題が発生しました。\n\n" + ex.Message + "\n\n" +
                    "暫く時間を置いてから再度操作するか、管理者に確認ください。", "入出庫場所登録", MessageBoxImage.Warning, "MessageBox"));
            }
            finally
            {
                IsWorking = false;
                Mouse.OverrideCursor = null;
            }
        }
        private void AddListener(LoadingPlace place)
        {
            // The weak listener keeps a subscription from holding this view model alive. It is
            // kept in CompositeDisposable so that it is dropped when Places is replaced.
            var listener = new PropertyChangedWeakEventListener(place);
            listener.Add("IsChecked", (sender, e) => {
                DeleteCommand.RaiseCanExecuteChanged();
            });

            listener.Add("Name", (sender, e) => {
                var item = ((LoadingPlace)sender);
                if (string.IsNullOrEmpty(item.Name))
                {
                    _errors["LoadingPlace"] = "入出庫場所名は空にできません。";
                    Messenger.Raise(new InformationMessage(_errors["LoadingPlace"],
                        "入出庫場所登録", "MessageBox"));
                }
                else if (_Places.Count(other=>(other.Name == item.Name)) > 1)
                {
                    _errors["LoadingPlace"] = "同名の入出庫場所が存在します。";
                    Messenger.Raise(new InformationMessage(_errors["LoadingPlace"],
                        "入出庫場所登録", "MessageBox"));
                }
                else if (!HasInvalidPlace())
                {
                    _errors.Clear();
                }
                UpdateCommand.RaiseCanExecuteChanged();
            });

            listener.Add("Address", (sender, e) => {
                var item = ((LoadingPlace)sender);
                if (string.IsNullOrEmpty(item.Address))
                {
                    _errors["LoadingPlace"] = "入出庫場所の住所は空にできません。";
                    Messenger.Raise(new InformationMessage(_errors["LoadingPlace"],
                        "入出庫場所登録", "MessageBox"));
                }
                else if (!HasInvalidPlace())
                {
                    _errors.Clear();
                }
                UpdateCommand.RaiseCanExecuteChanged();
            });

            listener.Add("Priority", (sender, e) => {
                UpdateCommand.RaiseCanExecuteChanged();
            });
            CompositeDisposable.Add(listener);
        }

        private bool HasInvalidPlace()
        {
            // Each row is compared by name against every row, which costs quadratic time in the
            // row count.
            return _Places.Any(p => string.IsNullOrEmpty(p.Name) || string.IsNullOrEmpty(p.Address)
                || _Places.Count(other => (other.Name == p.Name)) > 1);
        }

        public void Initialize()
        {
            // Loads the list through the setter so that validation listeners are attached to every
            // loaded row.
            Places = LoadingPlaces.Create();
        }

        public override void RaiseCanExecuteChanged()
        {
            // Also refreshes the three commands defined here, because their enabled state depends
            // on fields this class changes.
            base.RaiseCanExecuteChanged();
            AddCommand.RaiseCanExecuteChanged();
            DeleteCommand.RaiseCanExecuteChanged();
            UpdateCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// タイトルバーを設定します。
        /// </summary>
        protected override void SetTitle()
        {
            Title = "入出庫場所登録";
            // The division and operator names are appended only when operator information is
            // present.
            if (_OperatorInfo != null)
                Title += " - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
        }
    }
}
