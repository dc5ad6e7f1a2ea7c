/*
 * Runs the dispatch screen by owning four child view models, for charter slips, spot slips,
 * deliverers and vehicles, and sending each toolbar command to whichever delivery pane is active.
 * Initialize loads every child once on the UI dispatcher, locks the status patterns, clears the
 * working flags and starts a timer that reloads everything every 65 seconds. The timer skips a
 * reload if edits are pending and the user does not confirm. Bulk operations, detail dialogs and
 * selections stop that timer while they run and restart it afterwards, so a reload cannot replace
 * rows in the middle of an action. The IsWorking flags of this object and its children are raised
 * together and cleared together, and most CanExecute predicates read them to disable commands
 * while a load or bulk operation is running.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;
using System.Windows.Threading;

using Infragistics.Windows.DataPresenter;
using Infragistics.Windows.DockManager;

using Livet;
using Livet.EventListeners.WeakEvents;
using Livet.Commands;
using Livet.Messaging;

using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Common;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Utilities;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Delivery
{
/// <summary>
/// 配車画面ビューモデルクラス
/// </summary>
public sealed class DeliveryMainViewModel:BaseViewModel
{
  /// <summary>
  /// Win32 message box button styles and result codes used with SHMessageBoxCheck; MB_OK and
  /// MB_YESNO are passed in, and IDYES and IDNO are compared with the result.
  /// </summary>
  private const int MB_OK=0;
  private const int MB_YESNO=4;
  private const int IDYES=6;
  private const int IDNO=7;

  /// <summary>
  /// Created only by SetDispatcherTimer during Initialize; most commands call Stop and Start on it
  /// without a null check, so they must not run before Initialize, while Update tolerates a null
  /// timer.
  /// </summary>
  private DispatcherTimer _dispatcherTimer;
  /// <summary>
  /// The DataContext of this pane decides whether Alocate, Detail, SelectDeliverer and
  /// SelectVehicle act on the charter or the spot view model.
  /// </summary>
  private ContentPane _ActivePane;
  private CharterDeliveryViewModel _CharterViewModel;
  private DelivererViewModel _DelivererViewModel;
  private SpotDeliveryViewModel _SpotViewModel;
  private bool _IsDisposed;
  private bool _IsModified;
  private int _SelectedTabIndex;
  private ContentPane _VehiclePane;
  private VehicleViewModel _VehicleViewModel;

  /// <summary>
  /// コンストラクタ
  /// </summary>
  public DeliveryMainViewModel()
  {
    SelectedTabIndex=0;

    // Starting busy keeps CanAllDelete, CanAllFinish and CanUpdate false until Initialize clears
    // the flag.
    IsWorking=true;

    // Children are also created busy; Initialize resets their flags after the first load. The
    // property setter attaches the check-change listener only if CompositeDisposable already
    // exists at this point.
    CharterViewModel=new CharterDeliveryViewModel()
    {
      IsWorking=true
    };

    // Only the deliverer view model receives a back-reference to this screen.
    DelivererViewModel=new DelivererViewModel()
    {
      IsWorking=true,
      Parent=this
    };

    SpotViewModel=new SpotDeliveryViewModel
    {
      IsWorking=true
    };

    VehicleViewModel=new VehicleViewModel
    {
      IsWorking=true
    };
  }

  /// <summary>
  /// オブジェクトのファイアルとマネージリソースを解放
  /// </summary>
  /// <param name="disposing">マネージとアンマネージの解放</param>
  protected override void Dispose(bool disposing)
  {
    // The base class is disposed first, then the child view models, and the timer is stopped only
    // if it is running.
    base.Dispose(disposing);

    if(disposing)
    {
      //マネージリソースの解放
      CharterViewModel?.Dispose();
      DelivererViewModel?.Dispose();
      SpotViewModel?.Dispose();

      if(_dispatcherTimer!=null&&_dispatcherTimer.IsEnabled)
      {
        _dispatcherTimer.Stop();
      }

      // Setting this flag stops SetDispatcherTimer and Initialize from registering new listeners
      // afterwards.
      IsDisposed=true;
    }
  }

  /// <summary>
  /// アクティブなペインを表す読み取り/書き込みプロパティです。
  /// </summary>
  /// <returns>アクティブなペインを表す</returns>
  public ContentPane ActivePane
  {
    get => _ActivePane;

    set
    {
      if(Equals(_ActivePane,value)) return;

      _ActivePane=value;
      RaisePropertyChanged();

      // CanAlocate and CanDetail both read ActivePane, so these two commands are re-queried
      // whenever the pane changes.
      AlocateCommand.RaiseCanExecuteChanged();
      DetailCommand.RaiseCanExecuteChanged();
    }
  }

  /// <summary>
  /// チャーター配送ビューモデルを表す読み取り/書き込みプロパティです。
  /// </summary>
  /// <returns>チャーター配送ビューモデルを表す(読み取り/書き込み)</returns>
  public CharterDeliveryViewModel CharterViewModel
  {
    get => _CharterViewModel;

    set
    {
      if(Equals(_CharterViewModel,value)) return;

      _CharterViewModel=value;
      RaisePropertyChanged();

      if(value!=null&&CompositeDisposable!=null)
      {
        // A weak listener re-queries every command when a slip's check mark changes, because
        // CanAllDelete depends on HasChecked. The subscription is released when
        // CompositeDisposable is disposed.
        CompositeDisposable?.Add(new LivetWeakEventListener<EventHandler,EventArgs>(
          h => new EventHandler(h.Invoke),
          h => value.ChangeIsChecked+=h,
          h => value.ChangeIsChecked-=h,
          (sender,e) =>
          {
            RaiseCanExecuteChanged();
          }));
      }
    }
  }

  /// <summary>
  /// 配送者ビューモデルを表す読み取り/書き込みプロパティです。
  /// </summary>
  /// <returns>配送者ビューモデルを表す(読み取り/書き込み)</returns>
  public DelivererViewModel DelivererViewModel
  {
    get => _DelivererViewModel;

    set
    {
      if(Equals(_DelivererViewModel,value)) return;

      _DelivererViewModel=value;
      RaisePropertyChanged();
    }
  }

  /// <summary>
  /// スポット配送ビューモデルを表す読み取り/書き込みプロパティです。
  /// </summary>
  /// <returns>スポット配送ビューモデルを表す(読み取り/書き込み)</returns>
  public SpotDeliveryViewModel SpotViewModel
  {
    get => _SpotViewModel;

    set
    {
      if(Equals(_SpotViewModel,value)) return;

      _SpotViewModel=value;
      RaisePropertyChanged();

      if(_SpotViewModel!=null&&CompositeDisposable!=null)
      {
        // Check-mark changes on spot slips re-query all commands, which covers CanAllDelete,
        // CanAllFinish, CanInstruction and CanRequestTranport.
        CompositeDisposable?.Add(new LivetWeakEventListener<EventHandler,EventArgs>(
            h => new EventHandler(h.Invoke),
            h => value.ChangeIsChecked+=h,
            h => value.ChangeIsChecked-=h,
            (sender,e) =>
            {
              RaiseCanExecuteChanged();
            }));

        // Any property change on the spot view model, including SelectedDelivery, also re-queries
        // all commands.
        CompositeDisposable?.Add((new PropertyChangedWeakEventListener(SpotViewModel)
        {
          (sender,e) =>
          {
            RaiseCanExecuteChanged();
          }
        }));

        // When a new spot slip is selected, a listener is attached to that slip so that later
        // edits of its DriverInput re-query CanAlocate, which requires a driver for in-preparation
        // slips.
        CompositeDisposable?.Add(new PropertyChangedWeakEventListener(SpotViewModel)
        {
          (sender,e) =>
          {
            // A null selection is skipped, because there is no slip to subscribe to.
            if(e.PropertyName=="SelectedDelivery"&&SpotViewModel.SelectedDelivery!=null)
            {
              CompositeDisposable?.Add(new PropertyChangedWeakEventListener(SpotViewModel.SelectedDelivery)
              {
                (sender1,e1) =>
                {
                  if(e1.PropertyName=="DriverInput") AlocateCommand.RaiseCanExecuteChanged();
                }
              });
            }
          }
        });
      }
    }
  }

  /// <summary>
  /// 破棄されているかどうかを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>破棄されているかどうかを表す(読み取り専用)</returns>
  public bool IsDisposed
  {
    get => _IsDisposed;

    private set
    {
      if(_IsDisposed==value) return;

      _IsDisposed=value;
      RaisePropertyChanged();
    }
  }

  /// <summary>
  /// 初期化されているかどうかを表す読み書き可能なプロパティです。
  /// </summary>
  /// <returns>初期化されているかどうかを表す(読み書き可能)</returns>
  public bool IsInitialized { get; private set; }

  /// <summary>
  /// 編集されているかどうかを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>編集されているかどうかを表す(読み取り専用)</returns>
  public bool IsModified
  {
    get => _IsModified;

    private set
    {
      if(_IsModified==value) return;

      _IsModified=value;
      RaisePropertyChanged();
    }
  }

  /// <summary>
  /// 選択されている(カレントな)オペレータ情報を表す読み書き可能なプロパティです。
  /// </summary>
  /// <returns>選択されている(カレントな)オペレータ情報を表す(読み書き可能)</returns>
  public override OperatorInfo OperatorInfo
  {
    get => _OperatorInfo;

    set
    {
      if(Equals(_OperatorInfo,value)) return;

      _OperatorInfo=value;
      RaisePropertyChanged();

      // A null operator is stored and announced but not passed on. A non-null one requires both
      // delivery view models to exist already, which the constructor ensures.
      if(value!=null)
      {
        CharterViewModel.OperatorInfo=value;
        SpotViewModel.OperatorInfo=value;

        //配送ステータスのパターン
        var patterns=PatternInfos.Create(value,false);

        foreach(var i in patterns)
        {
          // Every pattern is marked checked before the list is handed to the children.
          i.IsChecked=true;
        }

        // Each delivery view model gets its own DeepCopy result rather than the list built here.
        CharterViewModel.Patterns=patterns.DeepCopy();
        SpotViewModel.Patterns=patterns.DeepCopy();

        // The title is rebuilt so that it includes the new division and operator names.
        SetTitle();
      }
    }
  }

  /// <summary>
  /// 選択されているタブのインデックスを表す読み書き可能なプロパティです。
  /// </summary>
  /// <returns>選択されているタブのインデックスを表す(読み書き可能)</returns>
  public int SelectedTabIndex
  {
    get => _SelectedTabIndex;

    set
    {
      if(_SelectedTabIndex==value) return;

      _SelectedTabIndex=value;
      RaisePropertyChanged();
    }
  }

  /// <summary>
  /// 車両ペインを表す読み取り/書き込みプロパティです。
  /// </summary>
  /// <returns>車両ペインを表す(読み取り/書き込み)</returns>
  public ContentPane VehiclePane
  {
    get => _VehiclePane;

    set
    {
      if(_VehiclePane==value) return;

      _VehiclePane=value;
    }
  }

  /// <summary>
  /// 車両ビューモデルを表す読み取り/書き込みプロパティです。
  /// </summary>
  /// <returns>車両ビューモデルを表す(読み取り/書き込み)</returns>
  public VehicleViewModel VehicleViewModel
  {
    get => _VehicleViewModel;

    set
    {
      if(Equals(_VehicleViewModel,value)) return;

      _VehicleViewModel=value;
      RaisePropertyChanged();
    }
  }

  private ViewModelCommand _AllDeleteCommand;

  /// <summary>
  /// 伝票を一括取消コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>伝票を一括取消コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand AllDeleteCommand
  {
    get
    {
      // Created on first access and then reused, so RaiseCanExecuteChanged always reaches the same
      // instance that the view binds to.
      if(_AllDeleteCommand==null)
        _AllDeleteCommand=new ViewModelCommand(AllDelete,CanAllDelete);

      return _AllDeleteCommand;
    }
  }

  /// <summary>
  /// 伝票を一括取消コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanAllDelete()
  {
    // No bulk delete is allowed while any load or bulk operation is running.
    if(IsWorking) return false;

    if(CharterViewModel==null||SpotViewModel==null) return false;

    // The command is enabled when at least one charter or spot slip is checked.
    return CharterViewModel.HasChecked||SpotViewModel.HasChecked;
  }

  /// <summary>
  /// 伝票を一括取消を実行するメソッドです。
  /// </summary>
  public async void AllDelete()
  {
    //実行しますか?
    var owner = new Window { Topmost=true };
    // A temporary topmost owner keeps the confirmation above other windows, and it is closed as
    // soon as the box returns. The default button is No, and any answer other than Yes cancels.
    var answer = MessageBox.Show(owner,"チェックされた伝票を一括で取り消し(削除)ます。よろしいですか?",
      "配車",MessageBoxButton.YesNo,MessageBoxImage.None,MessageBoxResult.No);
    owner.Close();
    if(answer!=MessageBoxResult.Yes)
    {
      return;
    }

    //本当に実行しますか?
    owner = new Window { Topmost=true };
    // A second warning must also be answered Yes before anything is deleted.
    answer = MessageBox.Show(owner,
      "伝票を取り消すと配送者との紐付や下払金額は初期化され、\n復旧しても元へ戻せません。それでもよろしいですか?",
      "配車",MessageBoxButton.YesNo,MessageBoxImage.Warning,MessageBoxResult.No);
    owner.Close();
    if(answer!=MessageBoxResult.Yes)
    {
      return;
    }

    try
    {
      // Stopping the timer prevents an automatic reload from replacing the rows while they are
      // being deleted.
      _dispatcherTimer.Stop();

      IsWorking=true;

      // Raising this after IsWorking is set makes every command that checks IsWorking report false
      // while the delete runs.
      RaiseCanExecuteChanged();

      CharterViewModel.IsWorking=true;
      SpotViewModel.IsWorking=true;

      int count=0;

      // Both deletions run one after the other on the same background thread, so adding to count
      // needs no locking; the total is the charter count plus the spot count.
      await Task.Run(() =>
      {
        count+=CharterViewModel.AllDelete();
        count+=SpotViewModel.AllDelete();

        SetTitle();
      });

      // A total of zero, for example when every checked slip fails, is reported as a failure
      // warning instead of a count.
      if(count>0)
      {
        Messenger.Raise(new InformationMessage($"{count} 件の伝票を取り消しました。","配車","MessageBox"));
      }
      else
      {
        Messenger.Raise(new InformationMessage("伝票の取り消しに失敗しました。","配車",MessageBoxImage.Warning,"MessageBox"));
      }
    }
    finally
    {
      // Runs even if a deletion throws, so the flags are cleared, the commands are re-enabled and
      // the timer restarts.
      CharterViewModel.IsWorking=false;
      SpotViewModel.IsWorking=false;

      IsWorking=false;

      RaiseCanExecuteChanged();

      _dispatcherTimer.Start();
    }
  }

  private ViewModelCommand _AllFinishCommand;

  /// <summary>
  /// 伝票を一括完了コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>伝票を一括完了コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand AllFinishCommand
  {
    get
    {
      if(_AllFinishCommand==null)
        _AllFinishCommand=new ViewModelCommand(AllFinish,CanAllFinish);

      return _AllFinishCommand;
    }
  }

  /// <summary>
  /// 伝票を一括完了コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanAllFinish()
  {
    if(IsWorking) return false;
    // Only spot slips take part in bulk completion, so only their check state enables the command.
    if(SpotViewModel==null) return false;

    return SpotViewModel.HasChecked;
  }

  /// <summary>
  /// 伝票を一括完了を実行するメソッドです。
  /// </summary>
  public async void AllFinish()
  {
    //実行しますか?
    var owner = new Window { Topmost=true };
    var answer = MessageBox.Show(owner,"チェックされた伝票を一括完了します。よろしいですか?\n(常駐便は強制完了しません)",
      "配車",MessageBoxButton.YesNo,MessageBoxImage.None,MessageBoxResult.No);
    owner.Close();
    if(answer!=MessageBoxResult.Yes)
    {
      return;
    }

    try
    {
      _dispatcherTimer.Stop();

      IsWorking=true;

      RaiseCanExecuteChanged();

      // The charter view model is marked busy as well, even though only spot slips are completed.
      CharterViewModel.IsWorking=true;
      SpotViewModel.IsWorking=true;

      int count=0;

      await Task.Run(() =>
      {
        // The count comes only from SpotViewModel.AllFinish; zero leads to the failure message
        // below.
        count+=SpotViewModel.AllFinish();

        SetTitle();
        // Keeps the background task running an extra 280 ms after the title refresh before the
        // result message appears.
        System.Threading.Thread.Sleep(TimeSpan.FromMilliseconds(280));
      });

      if(count>0)
      {
        Messenger.Raise(new InformationMessage($"{count} 件の伝票を完了しました。","配車","MessageBox"));
      }
      else
      {
        Messenger.Raise(new InformationMessage("伝票の完了に失敗しました。","配車",MessageBoxImage.Warning,"MessageBox"));
      }
    }
    finally
    {
      // As in AllDelete, the flags and the timer are restored whether completion succeeds or
      // throws.
      CharterViewModel.IsWorking=false;
      SpotViewModel.IsWorking=false;

      IsWorking=false;

      RaiseCanExecuteChanged();

      _dispatcherTimer.Start();
    }
  }

  private ViewModelCommand _AlocateCommand;

  /// <summary>
  /// 配車コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>配車コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand AlocateCommand
  {
    get
    {
      if(_AlocateCommand==null)
        _AlocateCommand=new ViewModelCommand(Alocate,CanAlocate);

      return _AlocateCommand;
    }
  }

  /// <summary>
  /// 配車コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanAlocate()
  {
    // With no active pane there is no slip to dispatch.
    if(ActivePane==null) return false;

    // A charter slip only needs to be selected.
    if(ActivePane.DataContext==CharterViewModel) return CharterViewModel.SelectedDelivery!=null;

    if(ActivePane.DataContext==SpotViewModel)
    {
      var dly=SpotViewModel.SelectedDelivery;

      if(dly==null) return false;

      // Example: a selected spot slip whose status is InPreparation and whose DriverInput is empty
      // gives false; once SelectDeliverer fills DriverInput, the DriverInput listener re-queries
      // this method and it returns true.
      if(dly.Status==SlipStatus.InPreparation&&string.IsNullOrEmpty(dly.DriverInput)) return false;

      // Slips that are Delivered or Complete can no longer be dispatched; any other status with a
      // selection returns true.
      if(dly.Status==SlipStatus.Delivered||dly.Status==SlipStatus.Complete) return false;

      return true;
    }

    // Any other pane, such as the deliverer or vehicle list, disables dispatch.
    return false;
  }

  /// <summary>
  /// 配車を実行するメソッドです。
  /// </summary>
  public void Alocate()
  {
    // The two checks are independent, but a pane's DataContext can match at most one of the two
    // view models.
    if(ActivePane.DataContext==CharterViewModel)
    {
      CharterViewModel.AlocateCommand.Execute();
    }

    if(ActivePane.DataContext==SpotViewModel)
    {
      var status=SpotViewModel.SelectedDelivery?.Status;
      // Pending and InPreparation slips are dispatched; any other status sends mail instead. With
      // no selection, status is null and the mail branch is taken.
      if(status==SlipStatus.InPreparation||status==SlipStatus.Pending)
      {
        SpotViewModel.AlocateCommand.Execute();
      }
      else
      {
        SpotViewModel.SendMailCommand.Execute();
      }
    }
  }

  private ViewModelCommand _AttendCommand;

  /// <summary>
  /// デリバリー出勤コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>デリバリー出勤コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand AttendCommand
  {
    get
    {
      if(_AttendCommand==null)
        _AttendCommand=new ViewModelCommand(Attend);

      return _AttendCommand;
    }
  }

  /// <summary>
  /// デリバリー出勤を実行するメソッドです。
  /// </summary>
  public void Attend()
  {
    using(var dlg=new DriverAttendViewModel { OperatorInfo=OperatorInfo })
    {
      // The messenger key must match the view's transition action. IsUpdate is read right after
      // Raise, so this code relies on the dialog being shown modally, and it is disposed when the
      // block ends.
      Messenger.Raise(new TransitionMessage(dlg,"AttendCommand"));

      // Only the deliverer list is reloaded, and only when the dialog reports a change.
      if(dlg.IsUpdate) DelivererViewModel.Update();
    }
  }

  private ViewModelCommand _DelivererDetailCommand;

  /// <summary>
  /// ライダー詳細コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>ライダー詳細コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand DelivererDetailCommand
  {
    get
    {
      if(_DelivererDetailCommand==null)
        _DelivererDetailCommand=new ViewModelCommand(DelivererDetail,CanDelivererDetail);

      return _DelivererDetailCommand;
    }
  }

  /// <summary>
  /// ライダー詳細コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanDelivererDetail()
  {
    return DelivererViewModel!=null&&DelivererViewModel.SelectedDeliverer!=null;
  }

  /// <summary>
  /// ライダー詳細を実行するメソッドです。
  /// </summary>
  public void DelivererDetail()
  {
    // The wait cursor stays on while the modal form is open and is cleared in the finally block.
    System.Windows.Input.Mouse.OverrideCursor=Cursors.Wait;
    _dispatcherTimer.Stop();

    // CanDelivererDetail keeps this non-null whenever the command is executed through its binding.
    var dlry=DelivererViewModel.SelectedDeliverer;

    bool b=false;

    try
    {
      using(var f=new RiderDetailForm
      {
        DriverId=dlry.DriverId,
        OperatorInfo=OperatorInfo,
      })
      {
        f.ShowDialog();

        b=f.IsUpdate;
      }
    }
    finally
    {
      // Update restarts the timer itself when it finishes, so the timer is started here only when
      // no reload happens.
      if(b)
      {
        Update();
      }
      else
      {
        _dispatcherTimer.Start();
      }

      System.Windows.Input.Mouse.OverrideCursor=null;
    }
  }

  private ViewModelCommand _DetailCommand;

  /// <summary>
  /// 詳細コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>詳細コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand DetailCommand
  {
    get
    {
      if(_DetailCommand==null)
        _DetailCommand=new ViewModelCommand(Detail,CanDetail);

      return _DetailCommand;
    }
  }

  /// <summary>
  /// 詳細コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanDetail()
  {
    // Detail is available for a selected slip in the charter or spot pane and for no other pane.
    if(ActivePane==null) return false;

    if(ActivePane.DataContext==CharterViewModel) return CharterViewModel.SelectedDelivery!=null;

    if(ActivePane.DataContext==SpotViewModel) return SpotViewModel.SelectedDelivery!=null;

    return false;
  }

  /// <summary>
  /// 詳細を実行するメソッドです。
  /// </summary>
  public void Detail()
  {
    if(ActivePane.DataContext==CharterViewModel)
    {
      CharterViewModel.DetailCommand.Execute();
    }

    if(ActivePane.DataContext==SpotViewModel)
    {
      SpotViewModel.DetailCommand.Execute();
    }
  }

  private ViewModelCommand _InstructionCommand;

  /// <summary>
  /// 指示書コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>指示書コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand InstructionCommand
  {
    get
    {
      if(_InstructionCommand==null)
        _InstructionCommand=new ViewModelCommand(Instruction,CanInstruction);

      return _InstructionCommand;
    }
  }

  /// <summary>
  /// 指示書コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanInstruction()
  {
    if(SpotViewModel==null) return false;
    if(SpotViewModel.DataPresenter==null) return false;
    if(!SpotViewModel.DataPresenter.Records.Any()) return false;

    // Only rows that pass the grid's current filter are counted here, while Instruction prints
    // from all checked Deliveries.
    return SpotViewModel.DataPresenter.GetFilteredInItems<SpotDelivery>().Any(row => row.IsChecked);
  }

  /// <summary>
  /// 指示書を実行するメソッドです。
  /// </summary>
  public void Instruction()
  {
    //対象無しを表示
    var dlys=SpotViewModel.Deliveries.Where(d => d.IsChecked);

    if(!dlys.Any())
    {
      Messenger.Raise(new InformationMessage("チェックされている伝票がないため印刷できません。","配車","MessageBox"));
      return;
    }

    //印刷確認
    if(NativeMethods.SHMessageBoxCheck(
      IntPtr.Zero,
      "チェックされている伝票の配車指示書を、「通常使うプリンター」で一括印刷します。よろしいですか?\n\n"+
      "注： 印刷するプリンターを指定したい場合、「通常使うプリンター」の設定を変更ください。",
      "配車",
      MB_YESNO,
      0,
      $"{GetType().FullName}.Instruction")==IDNO)
    {
      return;
    }

    IsWorking=true;

    try
    {
      // A system setting chooses between the transport-request printer and the delivery printer.
      if(SystemInfo.UsePrintTransport)
      {
        RequestTranportPrinter.Print(dlys,OperatorInfo);
      }
      else
      {
        DeliveryPrinter.Print(dlys,OperatorInfo);
      }
    }
    finally
    {
      IsWorking=false;
    }
  }

  private ViewModelCommand _RequestTranportCommand;

  /// <summary>
  /// 便指示書印刷コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>便指示書印刷コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand RequestTranportCommand
  {
    get
    {
      if(_RequestTranportCommand==null)
      {
        _RequestTranportCommand=new ViewModelCommand(RequestTranport,CanRequestTranport);
      }

      return _RequestTranportCommand;
    }
  }

  /// <summary>
  /// 便指示書印刷コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanRequestTranport()
  {
    if(SpotViewModel==null) return false;
    if(SpotViewModel.DataPresenter==null) return false;
    if(!SpotViewModel.DataPresenter.Records.Any()) return false;

    return SpotViewModel.DataPresenter.GetFilteredInItems<SpotDelivery>().Any(row => row.IsChecked);
  }

  /// <summary>
  /// 便指示書印刷を実行するメソッドです。
  /// </summary>
  public void RequestTranport()
  {
    //対象無しを表示
    var dlys=SpotViewModel.Deliveries.Where(d => d.IsChecked);

    if(!dlys.Any())
    {
      Messenger.Raise(new InformationMessage("チェックされている伝票がないため印刷できません。","配車","MessageBox"));
      return;
    }

    //印刷確認
    if(MessageBox.Show("チェックされている伝票の配車指示書を、「通常使うプリンター」で一括印刷します。よろしいですか?\n\n"+
      "注： 印刷するプリンターを指定したい場合、「通常使うプリンター」の設定を変更ください。","配車",
      MessageBoxButton.YesNo,MessageBoxImage.None,MessageBoxResult.No)!=MessageBoxResult.Yes)
    {
      return;
    }

    IsWorking=true;

    try
    {
      RequestTranportPrinter.Print(dlys,OperatorInfo);
    }
    finally
    {
      IsWorking=false;
    }
  }

  private ViewModelCommand _SelectDelivererCommand;

  /// <summary>
  /// 配送者を選択コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>配送者を選択コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand SelectDelivererCommand
  {
    get
    {
      if(_SelectDelivererCommand==null)
        _SelectDelivererCommand=new ViewModelCommand(SelectDeliverer);

      return _SelectDelivererCommand;
    }
  }

  /// <summary>
  /// 配送者を選択を実行するメソッドです。
  /// </summary>
  public void SelectDeliverer()
  {
    // The finally block restarts the timer on every exit path, including the early returns.
    _dispatcherTimer.Stop();

    try
    {
      var dlry=DelivererViewModel.SelectedDeliverer;

      // With no deliverer selected, nothing changes.
      if(dlry==null) return;

      //スポット伝票アクティブ時
      if(ActivePane.DataContext==SpotViewModel)
      {
        if(SpotViewModel.SelectedDelivery==null)
        {
          Messenger.Raise(new InformationMessage("伝票が選択されていません。","配車","MessageBox"));
          return;
        }
        else
        {
          var dly=SpotViewModel.SelectedDelivery;

          // The notice is shown only when a vehicle or bed number is already set. It has only an
          // OK button and can be suppressed under its own key.
          if(!string.IsNullOrEmpty(dly.CarNumber)||!string.IsNullOrEmpty(dly.CarNumber2))
          {
            NativeMethods.SHMessageBoxCheck(
              IntPtr.Zero,
              "車両番号もしくは荷台番号が設定されている場合、ドライバー番号のみ上書きします。",
              "配車",
              MB_OK,
              0,
              $"{GetType().FullName}.SelectDeliverer");
          }

          //ドライバーコードを設定
          dly.DriverInput=dlry.DriverCode;

          //CarNumberをコピー
          if(string.IsNullOrEmpty(dly.CarNumber))
          {
            dly.CarNumber=dlry.CarNumber;
          }

          //CarNumber2をコピー
          if(string.IsNullOrEmpty(dly.CarNumber2))
          {
            dly.CarNumber2=dlry.CarNumber2;
          }
        }
      }
      else
      {
        if(CharterViewModel.SelectedDelivery==null)
        {
          Messenger.Raise(new InformationMessage("伝票が選択されていません。","配車","MessageBox"));
          return;
        }
        else
        {
          var dly=CharterViewModel.SelectedDelivery;

          //ドライバーコード
          dly.DriverInput=dlry.DriverCode;
        }
      }
    }
    finally
    {
      _dispatcherTimer.Start();
    }
  }

  private ViewModelCommand _SelectVehicleCommand;

  /// <summary>
  /// 車両を選択コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>車両を選択コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand SelectVehicleCommand
  {
    get
    {
      if(_SelectVehicleCommand==null)
        _SelectVehicleCommand=new ViewModelCommand(SelectVehicle);

      return _SelectVehicleCommand;
    }
  }

  /// <summary>
  /// 車両を選択を実行するメソッドです。
  /// </summary>
  public void SelectVehicle()
  {
    _dispatcherTimer.Stop();

    try
    {
      // A null vehicle is allowed at this point; it is checked only after the slip's status has
      // been checked.
      var vehicle=VehicleViewModel.SelectedVehicle;

      //スポット伝票アクティブ時
      if(ActivePane.DataContext==SpotViewModel)
      {
        if(SpotViewModel.SelectedDelivery==null)
        {
          Messenger.Raise(new InformationMessage("伝票が選択されていません。","配車","MessageBox"));
          return;
        }
        else
        {
          var dly=SpotViewModel.SelectedDelivery;

          //完了及び取消状態の確認
          if(dly.Status>=SlipStatus.Delivered)
          {
            return;
          }

          if(vehicle==null) return;

          //車両番号を変更
          dly.CarNumber=vehicle.Code;
        }
      }
      else
      {
        //該当配送無し
        if(CharterViewModel.SelectedDelivery==null)
        {
          Messenger.Raise(new InformationMessage("伝票が選択されていません。","配車","MessageBox"));
          return;
        }
      }
    }
    finally
    {
      _dispatcherTimer.Start();
    }
  }

  private ViewModelCommand _StandbyCommand;

  /// <summary>
  /// ドライバー待機コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>ドライバー待機コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand StandbyCommand
  {
    get
    {
      if(_StandbyCommand==null)
        _StandbyCommand=new ViewModelCommand(Standby,CanStandby);

      return _StandbyCommand;
    }
  }

  /// <summary>
  /// ドライバー待機コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanStandby()
  {
    return DelivererViewModel!=null&&DelivererViewModel.SelectedDeliverer!=null;
  }

  /// <summary>
  /// ドライバー待機を実行するメソッドです。
  /// </summary>
  public void Standby()
  {
    var dlry=DelivererViewModel.SelectedDeliverer;

    // The dialog receives the selected deliverer's id and the current operator, and it is disposed
    // after the messenger returns.
    using(var dlg=new DriverStandbyViewModel
    {
      DriverId=dlry.DriverId,
      OperatorInfo=OperatorInfo,
    })
    {
      Messenger.Raise(new TransitionMessage(dlg,"StandbyCommand"));

      if(dlg.IsUpdate)
      {
        DelivererViewModel.Update();
        // After the reload, the same deliverer object is selected again.
        DelivererViewModel.SelectedDeliverer=dlry;
      }
    }

    // The commands are re-queried even when the dialog made no change.
    RaiseCanExecuteChanged();
  }

  private ViewModelCommand _UpdateCommand;

  /// <summary>
  /// 更新コマンドを表す読み取り専用プロパティです。
  /// </summary>
  /// <returns>更新コマンドを表す(読み取り専用)</returns>
  public ViewModelCommand UpdateCommand
  {
    get
    {
      if(_UpdateCommand==null)
        _UpdateCommand=new ViewModelCommand(Update,CanUpdate);

      return _UpdateCommand;
    }
  }

  /// <summary>
  /// 更新コマンドが実行できるかどうかを取得または設定するメソッドです。
  /// </summary>
  /// <returns>実行できるかどうかを表す boolean 値</returns>
  public bool CanUpdate()
  {
    return !IsWorking;
  }

  /// <summary>
  /// 更新を実行するメソッドです。
  /// </summary>
  public async void Update()
  {
    // The null-conditional allows Update to run before Initialize has created the timer.
    _dispatcherTimer?.Stop();

    // Scroll and selection positions are captured before the reload and restored after the busy
    // flags are cleared.
    var cvp=CharterViewModel.GetViewPosition();
    var spvp=SpotViewModel.GetViewPosition();
    var dvp=DelivererViewModel.GetViewPosition();
    var vvp=VehicleViewModel.GetViewPosition();

    IsWorking=true;

    CharterViewModel.IsWorking=true;
    DelivererViewModel.IsWorking=true;
    SpotViewModel.IsWorking=true;
    VehicleViewModel.IsWorking=true;

    // The four loads run at the same time on pool threads. The spot task loads the vehicles last
    // because VehicleViewModel takes SpotViewModel's freshly loaded Deliveries.
    var ctask=Task.Run(() =>
    {
      CharterViewModel.Update();
    });

    var dtask=Task.Run(() =>
    {
      DelivererViewModel.Update();
    });

    var stask=Task.Run(() =>
    {
      SpotViewModel.Update();

      VehicleViewModel.Deliveries=SpotViewModel.Deliveries;
      VehicleViewModel.Update();
    });

    var ttask=Task.Run(() =>
    {
      SetTitle();
    });

    // An exception in any task is reported, and the IsWorking flags are still reset and the timer
    // restarted.
    try
    {
      await Task.WhenAll(ctask,dtask,stask,ttask);
    }
    catch(Exception ex)
    {
      // Awaiting WhenAll rethrows only the first failed task's exception, so only that message is
      // shown.
      Messenger.Raise(new InformationMessage(ex.Message,"配車",MessageBoxImage.Warning,"MessageBox"));
    }

    CharterViewModel.IsWorking=false;
    DelivererViewModel.IsWorking=false;
    SpotViewModel.IsWorking=false;
    VehicleViewModel.IsWorking=false;

    IsWorking=false;

    CharterViewModel.SetViewPosition(cvp);
    SpotViewModel.SetViewPosition(spvp);
    DelivererViewModel.SetViewPosition(dvp);
    VehicleViewModel.SetViewPosition(vvp);

    // Restarting here resets the 65-second interval, so the next automatic reload starts counting
    // from the end of this one.
    _dispatcherTimer?.Start();
  }

  /// <summary>
  /// 指定された伝票の編集フラグを取得するメソッドです。
  /// </summary>
  /// <param name="deliveries">チェック対象の伝票</param>
  /// <returns>編集した場合 true ,他は false</returns>
  public bool CheckDeliveriesModified(IEnumerable<Delivery> deliveries)
  {
    bool modified=false;

    // A null sequence counts as not modified; an empty one also yields false through Any.
    if(deliveries==null) return modified;

    modified=deliveries.Any(d => d.IsModeified);

    return modified;
  }

  /// <summary>
  /// このビューモデルの初期化処理を行うメソッドです。
  /// </summary>
  public void Initialize()
  {
    // Later calls do nothing, so listeners and the timer are set up only once.
    if(IsInitialized) return;

    // Invoke runs the first load on the UI thread at Background priority and returns only after it
    // finishes; the vehicles load after the spot slips for the same reason as in Update.
    System.Windows.Application.Current.Dispatcher.Invoke(new Action(() =>
    {
      CharterViewModel.Update();
      DelivererViewModel.Update();
      SpotViewModel.Update();

      VehicleViewModel.Deliveries=SpotViewModel.Deliveries;
      VehicleViewModel.Update();
    }),DispatcherPriority.Background);

    SetTitle();

    // The timer exists only from this point on; the commands that stop and start it depend on
    // that.
    SetDispatcherTimer();

    //pattenrsをロック
    _CharterViewModel.SetIsLockedPatterns(true);
    _SpotViewModel.SetIsLockedPatterns(true);

    CharterViewModel.IsWorking=false;
    DelivererViewModel.IsWorking=false;
    SpotViewModel.IsWorking=false;
    VehicleViewModel.IsWorking=false;

    IsWorking=false;

    if(!IsDisposed&&CompositeDisposable!=null)
    {
      //ライダー詳細の押下制御
      CompositeDisposable?.Add(new PropertyChangedWeakEventListener(DelivererViewModel,new PropertyChangedEventHandler((sender,e) =>
      {
        if(DelivererViewModel!=null&&e.PropertyName=="SelectedDeliverer")
        {
          DelivererDetailCommand.RaiseCanExecuteChanged();
          SelectDelivererCommand.RaiseCanExecuteChanged();
        }
      })));
    }

    // Set last, so that an exception during setup leaves the flag false.
    IsInitialized=true;
  }

  /// <summary>
  /// 各コマンドの CanExecute の変更通知を行うメソッドです。
  /// </summary>
  public override void RaiseCanExecuteChanged()
  {
    base.RaiseCanExecuteChanged();

    // AttendCommand and SelectVehicleCommand are left out; they were created without a CanExecute
    // predicate.
    AlocateCommand.RaiseCanExecuteChanged();
    AllDeleteCommand.RaiseCanExecuteChanged();
    AllFinishCommand.RaiseCanExecuteChanged();
    DelivererDetailCommand.RaiseCanExecuteChanged();
    DetailCommand.RaiseCanExecuteChanged();
    InstructionCommand.RaiseCanExecuteChanged();
    RequestTranportCommand.RaiseCanExecuteChanged();
    SelectDelivererCommand.RaiseCanExecuteChanged();
    StandbyCommand.RaiseCanExecuteChanged();
    UpdateCommand.RaiseCanExecuteChanged();
  }

  /// <summary>
  /// 1分5秒毎にチェックを行うタイマーを設定するメソッドです。
  /// </summary>
  private void SetDispatcherTimer()
  {
    // Without a live CompositeDisposable the Tick listener could not be registered, so no timer is
    // created at all.
    if(IsDisposed) return;
    if(CompositeDisposable==null) return;

    //自動リロード
    _dispatcherTimer=new DispatcherTimer(DispatcherPriority.Normal)
    {
      Interval=new TimeSpan(0,1,5)
    };

    //チェック
    CompositeDisposable?.Add(new LivetWeakEventListener<EventHandler,EventArgs>(
      h => new EventHandler(h.Invoke),
      h => _dispatcherTimer.Tick+=h,
      h => _dispatcherTimer.Tick-=h,
      (sender,e) =>
      {
        // A screen flagged as modified, or a machine that is suspending, is never reloaded
        // automatically.
        if(IsModified) return;

        if(SystemInfo.PowerMode==Microsoft.Win32.PowerModes.Suspend) return;

        //編集フラグ
        if(CheckDeliveriesModified(CharterViewModel.Deliveries)||CheckDeliveriesModified(SpotViewModel.Deliveries))
        {
          if(NativeMethods.SHMessageBoxCheck(
            IntPtr.Zero,
            "伝票が編集されてますが、更新してもよろしいですか?",
            "配車",
            MB_YESNO,
            0,
            "Belmeren.dss.Business.DeliveryForm.tmrLatest_Tick")!=IDYES)
          {
            return;
          }
        }

        //更新
        Update();
      }));

    //タイマー開始
    _dispatcherTimer.Start();
  }

  /// <summary>
  /// タイトルを設定するメソッドです。
  /// </summary>
  protected override void SetTitle()
  {
    // The title shows the current time to the minute. This method is also called from background
    // tasks in AllDelete, AllFinish and Update, so Title can be set from a thread other than the
    // UI thread.
    Title=$"配車画面 ({DateTime.Now:yyyy/MM/dd HH:mm})";
    if(_OperatorInfo!=null)
    {
      // The division and operator names are appended only when an operator has been assigned.
      Title+=$" - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]";
    }
  }
}
}
