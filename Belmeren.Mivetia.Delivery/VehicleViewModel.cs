/*
 * Builds a vehicle list from spot deliveries and exposes a filtered copy of it, plus a selected
 * vehicle, for a grid. Setting Deliveries or calling Update rebuilds OriginVehicles, whose setter
 * runs Filter into Vehicles, which in turn selects the first row. The operating/waiting flags and
 * the selected type re-filter only while IsWorking is false. IsWorking also disables Excel export
 * through the command's CanExecute check. GetViewPosition and SetViewPosition record, then
 * restore, the ids of the top and bottom visible rows and of the active row.
 */
using Infragistics.Windows.DataPresenter;
using Livet;
using Livet.Commands;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Tools.Presentation;

namespace Belmeren.Mivetia.Delivery
{
    public sealed class VehicleViewModel : ViewModel
    {
        #region 定義
        private DataPresenterBase _DataPresenter;
        private IEnumerable<SpotDelivery> _Deliveries;
        private bool _IsShowOperating;
        private bool _IsShowWaiting;
        private bool _IsWorking;
        /// <summary>
        /// Unfiltered list rebuilt from Deliveries; every filter run starts from this list.
        /// </summary>
        private ObservableCollection<Vehicle> _OriginVehicles;
        private VehicleType _SelectedType;
        private ObservableCollection<VehicleType> _Types;
        /// <summary>
        /// Filtered copy shown in the grid; each filter run replaces it with a new collection
        /// rather than editing it.
        /// </summary>
        private ObservableCollection<Vehicle> _Vehicles;
        private Vehicle _SelectedVehicle;
        private ViewModelCommand _ExportExcelCommand;
        #endregion

        /// <summary>
        /// With a SystemInfo instance this starts in the working state with both status flags on,
        /// so the property setters here do not re-filter yet.
        /// </summary>
        public VehicleViewModel()
        {
            if (SystemInfo.HasInstance)
            {
                this.IsWorking = true;
                this.IsShowOperating = true;
                this.IsShowWaiting = true;
                this.Types = VehicleTypes.Create();
                // A default-constructed entry is placed first and selected; Filter applies no type
                // filter while the selected type reports IsEmpty.
                this.Types.Insert(0, new VehicleType());
                this.SelectedType = this.Types.FirstOrDefault();
            }
            else
            {
                // Without a SystemInfo instance Types stays null, so any later Filter call returns
                // its input unfiltered.
                this.Vehicles = new ObservableCollection<Vehicle>();
            }
        }

        #region プロパティ
        public DataPresenterBase DataPresenter
        {
            get { return _DataPresenter; }
            set
            {
                if (Object.Equals(_DataPresenter, value))
                    return;
                _DataPresenter = value;
                this.RaisePropertyChanged();
            }
        }
        
        /// <summary>
        /// This raises no change notification, and assigning null leaves OriginVehicles as it was.
        /// </summary>
        public IEnumerable<SpotDelivery> Deliveries
        {
            get { return _Deliveries; }
            set
            {
                if (Object.Equals(_Deliveries, value))
                    return;
                _Deliveries = value;
                if (_Deliveries != null)
                {
                    this.OriginVehicles = Belmeren.Mivetia.Delivery.Vehicles.Create(this.Deliveries);
                }
            }
        }

        public Boolean IsShowOperating
        {
            get { return _IsShowOperating; }
            set
            {
                if (_IsShowOperating == value)
                    return;
                _IsShowOperating = value;
                this.RaisePropertyChanged();
                // Re-filtering is deferred while IsWorking is true; OriginVehicles stays untouched
                // either way.
                if (!this.IsWorking)
                {
                    this.Vehicles = Filter(this.OriginVehicles);
                }
            }
        }

        public Boolean IsShowWaiting
        {
            get { return _IsShowWaiting; }
            set
            {
                if (_IsShowWaiting == value)
                    return;
                _IsShowWaiting = value;
                this.RaisePropertyChanged();
                if (!this.IsWorking)
                {
                    this.Vehicles = Filter(this.OriginVehicles);
                }
            }
        }

        public Boolean IsWorking
        {
            get { return _IsWorking; }
            set
            {
                if (_IsWorking == value)
                    return;
                _IsWorking = value;
                this.RaisePropertyChanged();
                // The export command's availability depends on IsWorking, so it is re-queried on
                // every change.
                RaiseCanExecuteChanged();
            }
        }

        public ObservableCollection<Vehicle> OriginVehicles
        {
            get { return _OriginVehicles; }
            set
            {
                if (Object.Equals(_OriginVehicles, value))
                    return;
                _OriginVehicles = value;
                // Unlike the flag setters, this filters even while IsWorking is true, using
                // whatever flag and type values are current.
                this.Vehicles = Filter(value);
                this.RaisePropertyChanged();
            }
        }

        public VehicleType SelectedType
        {
            get { return _SelectedType; }
            set
            {
                if (Object.Equals(_SelectedType, value))
                    return;
                _SelectedType = value;
                this.RaisePropertyChanged();
                if (!this.IsWorking)
                {
                    this.Vehicles = Filter(this.OriginVehicles);
                }
            }
        }
        
        public ObservableCollection<VehicleType> Types
        {
            get { return _Types; }
            set
            {
                if (Object.Equals(_Types, value))
                    return;
                _Types = value;
                this.RaisePropertyChanged();
            }
        }
        
        public ObservableCollection<Vehicle> Vehicles
        {
            get { return _Vehicles; }
            set
            {
                if (Object.Equals(_Vehicles, value))
                    return;
                _Vehicles = value;
                // Each new non-empty list selects its first vehicle; a null or empty list leaves
                // the selection as it was.
                if (_Vehicles != null && _Vehicles.Any())
                {
                    this.SelectedVehicle = _Vehicles[0];
                }
                this.RaisePropertyChanged();
            }
        }

        public Vehicle SelectedVehicle
        {
            get { return _SelectedVehicle; }
            set
            {
                if (Object.Equals(_SelectedVehicle, value))
                    return;
                _SelectedVehicle = value;
                this.RaisePropertyChanged();
            }
        }
        #endregion

        #region コマンド
        #region ExportExcelCommand
        public ViewModelCommand ExportExcelCommand
        {
            get
            {
                // Created on first access and then reused, so RaiseCanExecuteChanged always
                // targets the same instance.
                if (_ExportExcelCommand == null)
                    _ExportExcelCommand = new ViewModelCommand(ExportExcel, CanExportExcel);
                return _ExportExcelCommand;
            }
        }

        /// <summary>
        /// Export is allowed only when not working, a grid is attached with at least one record,
        /// and GetFilteredInItems yields at least one item.
        /// </summary>
        bool CanExportExcel()
        {
            if (this.IsWorking)
            { return false; }
            if (this.DataPresenter == null)
            { return false; }

            if (this.DataPresenter.Records == null)
            { return false; }

            if (!this.DataPresenter.Records.Any())
            { return false; }

            return this.DataPresenter.GetFilteredInItems<Object>().Any();
        }
        #endregion
        #endregion

        public void ExportExcel()
        {
            // Only the null check is repeated here; the CanExportExcel conditions are not
            // rechecked when this is called directly.
            if (this.DataPresenter != null)
            {
                this.DataPresenter.ExportExcel();
            }
        }

        /// <summary>
        /// Returns an empty ViewPosition when there is no grid or no active item. For example, if
        /// the data rows in view have ids 12, 13 and 14, Top becomes 12 and Bottom becomes 14.
        /// </summary>
        public ViewPosition GetViewPosition()
        {
            ViewPosition viewPos = new ViewPosition();
            if (DataPresenter == null)
            { return viewPos; }
            if (DataPresenter.ActiveDataItem == null)
            { return viewPos; }

            var records = this.DataPresenter.GetRecordsInView(false);
            if (records != null)
            {
                if (records.Any(r => r.IsDataRecord))
                {
                    // Non-data records such as headers are skipped, and each data item is assumed
                    // to be a Vehicle.
                    var ids = records.Where(r => r.IsDataRecord).Select(r => ((Vehicle)((DataRecord)r).DataItem).Id);
                    if (ids.Any())
                    {
                        viewPos.Bottom = ids.Last();
                        viewPos.Top = ids.First();
                        viewPos.Selected = ((Vehicle)DataPresenter.ActiveDataItem).Id;
                    }
                }
            }

            return viewPos;
        }
        
        /// <summary>
        /// A vehicle passes if it is operating and IsShowOperating is set, or waiting and
        /// IsShowWaiting is set, so both flags off give an empty list. A non-empty selected type
        /// further keeps only vehicles whose VehicleType equals its TypeId.
        /// </summary>
        private ObservableCollection<Vehicle> Filter(IEnumerable<Vehicle> origin)
        {
            // Types is null only when the constructor took the branch without a SystemInfo
            // instance; the input is then copied unfiltered.
            if (this.Types == null)
            { return new ObservableCollection<Vehicle>(origin); }

            var results = origin.Where(d => (d.IsOperating && this.IsShowOperating) || (!d.IsOperating && this.IsShowWaiting));

            if (this.SelectedType != null && !this.SelectedType.IsEmpty)
            {
                results = results.Where(v => v.VehicleType == this.SelectedType.TypeId);
            }

            return new ObservableCollection<Vehicle>(results);
        }
        
        /// <summary>
        /// Grid records and grid filtering feed CanExportExcel, but no setter here watches them, so
        /// this call is what makes the command check them again.
        /// </summary>
        public void RaiseCanExecuteChanged()
        {
            this.ExportExcelCommand.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Does nothing for an empty position or an empty list. Ids that are no longer in Vehicles
        /// are skipped one by one.
        /// </summary>
        public void SetViewPosition(ViewPosition pos)
        {
            if (pos.IsEmpty())
            { return; }

            if (this.Vehicles == null || !this.Vehicles.Any())
            { return; }


            // The bottom row is brought into view first and the top row last, so the final scroll
            // request is for the top row.
            var bottom = this.Vehicles.FirstOrDefault(v => v.Id == pos.Bottom);
            if (bottom != null)
            {
                var brn = DataPresenter.GetRecordFromDataItem(bottom, true);
                if (brn != null)
                {
                    DataPresenter.BringRecordIntoView(brn);
                }
            }

            var top = this.Vehicles.FirstOrDefault(v => v.Id == pos.Top);
            if (top != null)
            {
                var trn = DataPresenter.GetRecordFromDataItem(top, true);
                if (trn != null)
                {
                    DataPresenter.BringRecordIntoView(trn);
                }
            }

            // This overrides the first-row selection made by the Vehicles setter, and it becomes
            // null when the saved id is gone.
            this.SelectedVehicle = this.Vehicles.FirstOrDefault(v => v.Id == pos.Selected);
        }
        /// <summary>
        /// Rebuilds from the current Deliveries; reassigning the same Deliveries instance would
        /// not, because that setter ignores equal values.
        /// </summary>
        public void Update()
        {
            OriginVehicles = Belmeren.Mivetia.Delivery.Vehicles.Create(this.Deliveries);
        }
    }
}
