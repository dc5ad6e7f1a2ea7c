/*
 * Holds a display snapshot of one deliverer's slots: four slot strings, a wait in minutes with its
 * formatted text, a slip count, and a flag set when that count exceeds four. Every value is pushed
 * once, in the constructor, through private setters. Each setter raises a Livet property-change
 * notification so bound views refresh. The setters skip the notification when the value is
 * unchanged, except WaitTime, which always raises it.
 */
using Livet;

namespace Belmeren.Mivetia.Delivery
{
    public class DelivererStatus : NotificationObject
    {
        /// <summary>
        /// 全スロットが埋まっているか
        /// </summary>
        public bool IsOver
        {
            get { return _IsOver; }
            private set
            {
                if (_IsOver == value)
                {
                    return;
                }

                _IsOver = value;
                RaisePropertyChanged("IsOver");
            }
        }
        /// <summary>
        /// 1番目
        /// </summary>
        public string First
        {
            get { return _First; }
            private set
            {
                if (_First == value)
                {
                    return;
                }

                _First = value;
                RaisePropertyChanged("First");
            }
        }
        /// <summary>
        /// 2番目
        /// </summary>
        public string Second
        {
            get { return _Second; }
            private set
            {
                if (_Second == value)
                {
                    return;
                }

                _Second = value;
                RaisePropertyChanged("Second");
            }
        }
        /// <summary>
        /// 3番目
        /// </summary>
        public string Third
        {
            get { return _Third; }
            private set
            {
                if (_Third == value)
                {
                    return;
                }

                _Third = value;
                RaisePropertyChanged("Third");
            }
        }
        /// <summary>
        /// 4番目
        /// </summary>
        public string Fourth
        {
            get { return _Fourth; }
            private set
            {
                if (_Fourth == value)
                {
                    return;
                }

                _Fourth = value;
                RaisePropertyChanged("Fourth");
            }
        }
        /// <summary>
        /// 現時点までの経過時間[分]
        /// </summary>
        public int WaitTime
        {
            get { return _WaitTime; }
            private set
            {
                // There is no equality check here, so assigning the same number again still raises
                // the WaitTime change notification.
                _WaitTime = value;
                RaisePropertyChanged("WaitTime");
            }
        }
        /// <summary>
        /// 待機閉めの文字列
        /// </summary>
        public string WaitTimeString
        {
            get { return _WaitTimeString; }
            private set
            {
                if (_WaitTimeString == value)
                {
                    return;
                }

                _WaitTimeString = value;
                RaisePropertyChanged("WaitTimeString");
            }
        }
        /// <summary>
        /// 伝票件数
        /// </summary>
        public int Count
        {
            get { return _Count; }
            private set
            {
                if (_Count == value)
                {
                    return;
                }

                _Count = value;
                RaisePropertyChanged("Count");

                // IsOver follows Count: a count of 4 gives false and 5 gives true. It is
                // recomputed only when Count actually changes.
                IsOver = (_Count > 4);
            }
        }

        private int _Count;
        private string _First;
        private string _Fourth;
        private bool _IsOver;
        private string _Second;
        private string _Third;

        private int _WaitTime;

        private string _WaitTimeString;


        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="first">１番目</param>
        /// <param name="second">２番目</param>
        /// <param name="third">３番目</param>
        /// <param name="fourth">４番目</param>
        /// <param name="wait">待ち時間[分]</param>
        /// <param name="count">伝票件数</param>
        public DelivererStatus(string first, string second, string third, string fourth, int wait, int count)
        {
            First = first;
            Second = second;
            Third = third;
            Fourth = fourth;
            WaitTime = wait;

            // The string starts empty, and exactly one of the three ranges below overwrites it,
            // because together they cover every int: below 60, 60 to 1439, and 1440 upward. A
            // negative wait falls in the first range, so -10 gives "-10 分".
            WaitTimeString = "";
            if (WaitTime < 60)
            {
                WaitTimeString = string.Format("{0} 分", WaitTime);
            }
            if (WaitTime >= 60 && WaitTime < 1440)
            {
                // For example, 90 gives hour 1 and min 30, producing "1時間30分"; 120 gives min 0, so
                // only "2時間" is shown.
                var hour = WaitTime / 60;
                var min = WaitTime % 60;
                if (min == 0)
                {
                    WaitTimeString = string.Format("{0}時間", hour);
                }
                else
                {
                    WaitTimeString = string.Format("{0}時間{1}分", hour, min);
                }
            }
            if (WaitTime >= 1440)
            {
                // Only whole days are shown and the remainder is dropped: 3000 / 1440 = 2, giving
                // "2日".
                WaitTimeString = string.Format("{0}日", WaitTime / 1440);
            }

            Count = count;

            // This repeats the setter's Count > 4 result, and it also covers a count of 0, where
            // the setter sees no change from the initial 0 and returns before touching IsOver.
            IsOver = (Count > 4);
        }
    }
}
