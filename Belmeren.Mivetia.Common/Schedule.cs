/*
 * Holds one stop on a delivery route as bindable properties that are written to and read from
 * JSON. OperatedDate is kept out of the JSON, and only its yyyy/MM/dd text is written, so any time
 * of day in it is lost on a round trip. Every setter goes through Set, which raises a notification
 * only when the value really changes. Setting the date also notifies OperatedDateString, so
 * bindings on either property refresh.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 配送ルート上の立ち寄り先 1 件の予定 (または実績) です。座標は地図部品の方位文字列で持ちます。
    /// 運行指示書 (d_instruction.schedule / actual_result) には JSON で保存され、時刻は "HH:mm" だけが
    /// 書かれるので、日付は OperatedDateString で持ち回ります。
    /// </summary>
    public class Schedule : INotifyPropertyChanged
    {
        private DateTime? _ArrivalTime;
        private DateTime? _DepartureTime;
        private string _Note;
        /// <summary>
        /// This is DateTime's default until set, so OperatedDateString reads "0001/01/01" for a new
        /// instance.
        /// </summary>
        private DateTime _OperatedDate;
        private int _OrderId;
        private string _Place;
        private ScheduleStatus _Status;
        private string _Work;
        private string _X;
        private string _Y;

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>到着予定日時</summary>
        public DateTime? ArrivalTime { get => _ArrivalTime; set => Set(ref _ArrivalTime, value); }

        /// <summary>出発予定日時</summary>
        public DateTime? DepartureTime { get => _DepartureTime; set => Set(ref _DepartureTime, value); }

        /// <summary>備考 (出庫・入庫の置き場名など)</summary>
        public string Note { get => _Note; set => Set(ref _Note, value); }

        /// <summary>運行日 (JSON には OperatedDateString で書かれます)</summary>
        [JsonIgnore]
        public DateTime OperatedDate
        {
            get => _OperatedDate;
            set
            {
                if (Set(ref _OperatedDate, value))
                    OnPropertyChanged(nameof(OperatedDateString));
            }
        }

        /// <summary>運行日の文字列 (yyyy/MM/dd)</summary>
        public string OperatedDateString
        {
            // With the invariant culture the '/' stays a slash; under another culture a custom '/'
            // would become that culture's date separator.
            get => OperatedDate.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture);
            // Goes through the OperatedDate setter so both notifications fire. Unparseable text
            // throws FormatException and null throws ArgumentNullException.
            set => OperatedDate = DateTime.Parse(value, CultureInfo.InvariantCulture);
        }

        /// <summary>伝票ID (出庫・入庫・休憩の行は 0)</summary>
        public int OrderId { get => _OrderId; set => Set(ref _OrderId, value); }

        /// <summary>場所 (住所)</summary>
        public string Place { get => _Place; set => Set(ref _Place, value); }

        /// <summary>状態</summary>
        public ScheduleStatus Status { get => _Status; set => Set(ref _Status, value); }

        /// <summary>作業 (荷積み・荷降ろし・出庫・入庫・開始・終了)</summary>
        public string Work { get => _Work; set => Set(ref _Work, value); }

        /// <summary>X 座標 (方位文字列)</summary>
        public string X { get => _X; set => Set(ref _X, value); }

        /// <summary>Y 座標 (方位文字列)</summary>
        public string Y { get => _Y; set => Set(ref _Y, value); }

        private bool Set<T>(ref T field, T value, [CallerMemberName] string propertyName = "")
        {
            // object.Equals compares values, so for the nullable times null equals null and equal
            // instants are treated as no change.
            if (Equals(field, value))
                return false;
            field = value;
            OnPropertyChanged(propertyName);
            // The result lets OperatedDate raise its second notification only on a real change.
            return true;
        }

        private void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    /// <summary>
    /// 立ち寄り先の状態です。
    /// </summary>
    public enum ScheduleStatus
    {
    }
}
