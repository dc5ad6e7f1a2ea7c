/*
 * Backs a driver sales list. Initialize sets the target date to today and loads driver groups for
 * the operator, which also selects the first entry. SearchCommand then fetches sales for that date
 * and group on a background task and publishes them through Saleses. Each setter raises
 * PropertyChanged only when the value actually changes. IsWorking disables the command while a
 * search runs, and RaiseCanExecuteChanged forwards to it.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;

using Livet.Commands;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Drivers2
{
    public class DriverSalesViewModel : BaseViewModel
    {
        private ObservableCollection<DriverGroup> _Groups;
        private DateTime _TergetDate;
        private DriverGroup _SelectedGroup;
        private IEnumerable<DriverSales> _Saleses;
        private ViewModelCommand _SearchCommand;

        public DriverSalesViewModel()
        {
            // Starts with an empty collection so bindings have a non-null source before the first
            // search.
            Saleses = new ObservableCollection<DriverSales>();
        }

        public ObservableCollection<DriverGroup> Groups
        {
            get { return _Groups; }
            set
            {
                if (_Groups == value)
                    return;
                _Groups = value;
                RaisePropertyChanged("Groups");
                // A non-empty collection gets a new DriverGroup inserted at index 0, which is then
                // selected: groups A, B become new, A, B with the new entry selected. The insert
                // comes after PropertyChanged, and a null or empty collection gets no extra entry.
                if (_Groups != null && _Groups.Any())
                {
                    _Groups.Insert(0, new DriverGroup());

                    SelectedGroup = (DriverGroup)_Groups.First();
                }
            }
        }
        
        public DateTime TergetDate
        {
            get { return _TergetDate; }
            set
            {
                if (_TergetDate == value)
                    return;
                _TergetDate = value;
                RaisePropertyChanged("TergetDate");
            }
        }

        public DriverGroup SelectedGroup
        {
            get { return _SelectedGroup; }
            set
            {
                if (_SelectedGroup == value)
                    return;
                _SelectedGroup = value;
                RaisePropertyChanged("SelectedGroup");
            }
        }
        
        public IEnumerable<DriverSales> Saleses
        {
            get { return _Saleses; }
            set
            {
                if (_Saleses == value)
                    return;
                _Saleses = value;
                RaisePropertyChanged("Saleses");
            }
        }

        #region SearchCommand

        public ViewModelCommand SearchCommand
        {
            get
            {
                if (_SearchCommand == null)
                {
                    // Created once on first access, so the bound UI and RaiseCanExecuteChanged
                    // share the same instance.
                    _SearchCommand = new ViewModelCommand(Search, CanSearch);
                }
                return _SearchCommand;
            }
        }

        public Boolean CanSearch()
        {
            if (IsWorking)
                return false;
            return true;
        }

        /// <summary>
        /// async void, so exceptions from the search are not observed by the caller. IsWorking
        /// is reset even if Create throws, so CanSearch becomes true again.
        /// </summary>
        public async void Search()
        {
            IsWorking = true;

            try
            {
                // Create runs off the UI thread and Saleses is assigned there, so its
                // PropertyChanged is raised from a worker thread; exceptions inside resurface at
                // the await and reach the catch below.
                await Task.Run(() =>
                {
                    Saleses = DriverSaleses.Create(TergetDate, SelectedGroup);
                });
            }
            catch (Exception ex)
            {
                // A failed search is reported and leaves the previous results in place.
                MessageBox.Show($"問題が発生しました。\n\n{ex.Message}\n\n暫く時間を置いてから再度操作するか、管理者に確認ください。", "ドライバー売上一覧", MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
            finally
            {
                IsWorking = false;
            }
        }

        #endregion SearchCommand

        /// <summary>
        /// Groups is set after the date because its setter also sets SelectedGroup; IsWorking is
        /// cleared last, which lets CanSearch return true.
        /// </summary>
        public void Initialize()
        {
            TergetDate = DateTime.Today;
            Groups = DriverGroups.Create(OperatorInfo);
            IsWorking = false;
        }

        public override void RaiseCanExecuteChanged()
        {
            base.RaiseCanExecuteChanged();
            // Refreshes the search command's availability together with the base commands.
            SearchCommand.RaiseCanExecuteChanged();
        }

        protected override void SetTitle()
        {
            // Title is only set once OperatorInfo exists, as the screen name followed by division
            // and operator names in brackets.
            if (_OperatorInfo != null)
                Title = "ドライバー売上一覧 - [" + _OperatorInfo.DivisionName + " - " + _OperatorInfo.OperatorName + "]";
        }
    }
}
