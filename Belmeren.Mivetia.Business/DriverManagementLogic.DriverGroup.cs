/*
 * Represents a driver group as a bindable, serializable value whose setters notify through Livet
 * only on real change. Equality, hashing and the Enpty test are all built from GroupId, IsChecked,
 * Name and OrderNo, so two groups that differ only in IsSendMail or IsSeekingCar compare equal and
 * hash alike. Because the hash depends on settable properties, none of those four may change while
 * an instance is used as a dictionary key or sits in a hash set.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using Livet;

namespace Belmeren.dss.Business {
  /// <summary>
  /// 運転者グループを表します。
  /// </summary>
  [Serializable]
  public sealed class DriverGroup : NotificationObject, IEquatable<DriverGroup> {
    private int _GroupId;
    private bool _IsChecked;
    private bool _IsSendMail;
    private bool _IsSeekingCar;
    private string _Name;
    private int _OrderNo;

    /// <summary>
    /// 全項目が空かどうかを取得します。
    /// </summary>
    public bool Enpty {
      // A new instance returns true even after IsSendMail or IsSeekingCar is set, since those
      // flags are not checked; a null or empty Name both count as empty here.
      get { return _GroupId == 0 && !_IsChecked && string.IsNullOrEmpty(_Name) && _OrderNo == 0; }
    }

    /// <summary>
    /// GroupIdを取得または設定します。
    /// </summary>
    public int GroupId {
      get { return _GroupId; }
      set {
        if (_GroupId != value) {
          _GroupId = value;
          RaisePropertyChanged("GroupId");
        }
      }
    }

    /// <summary>
    /// IsCheckedを取得または設定します。
    /// </summary>
    public bool IsChecked {
      get { return _IsChecked; }
      set {
        if (_IsChecked != value) {
          _IsChecked = value;
          RaisePropertyChanged("IsChecked");
        }
      }
    }

    /// <summary>
    /// IsSendMailを取得または設定します。
    /// </summary>
    public bool IsSendMail {
      get { return _IsSendMail; }
      set {
        if (_IsSendMail != value) {
          _IsSendMail = value;
          RaisePropertyChanged("IsSendMail");
        }
      }
    }

    /// <summary>
    /// IsSeekingCarを取得または設定します。
    /// </summary>
    public bool IsSeekingCar {
      get { return _IsSeekingCar; }
      set {
        if (_IsSeekingCar != value) {
          _IsSeekingCar = value;
          RaisePropertyChanged("IsSeekingCar");
        }
      }
    }

    /// <summary>
    /// Nameを取得または設定します。
    /// </summary>
    [DebuggerNonUserCode()]
    public string Name {
      get { return _Name; }
      set {
        if (!object.Equals(_Name, value)) {
          _Name = value;
          RaisePropertyChanged("Name");
        }
      }
    }

    /// <summary>
    /// OrderNoを取得または設定します。
    /// </summary>
    public int OrderNo {
      get { return _OrderNo; }
      set {
        if (_OrderNo != value) {
          _OrderNo = value;
          RaisePropertyChanged("OrderNo");
        }
      }
    }

    /// <summary>
    /// 指定されたインスタンスと現在のインスタンスが等しいかどうかを判断します。
    /// </summary>
    /// <param name="other">比較対象のインスタンス</param>
    /// <returns>指定したインスタンスが現在のインスタンスと等しいかどうかを示す値。</returns>
    public bool Equals(DriverGroup other) {
      // No == operator is declared, so this is a reference null check; Equals(object) relies on it
      // to return false for objects that are not DriverGroup.
      if (other == null) {
        return false;
      }
      // String == is ordinal, so a null Name and an empty Name are unequal here even though Enpty
      // treats both as empty.
      return GroupId == other.GroupId
          && IsChecked == other.IsChecked
          && Name == other.Name
          && OrderNo == other.OrderNo;
    }

    /// <summary>
    /// 現在のインスタンスと指定されたオブジェクトが等しいかどうかを判断します。
    /// </summary>
    /// <param name="obj">比較対象のインスタンス</param>
    /// <returns>指定した値が現在のインスタンスと等しいかどうかを示す値。</returns>
    public override bool Equals(object obj) {
      return Equals(obj as DriverGroup);
    }

    /// <summary>
    /// ハッシュ関数を計算します。
    /// </summary>
    /// <returns>このインスタンスのハッシュ コード。</returns>
    public override int GetHashCode() {
      // Example: GroupId 1, unchecked, Name null, OrderNo 2 gives ((391+1)*23+0)*23+0 = 207368,
      // then 207368*23+2 = 4769466; larger values wrap silently in the default unchecked context.
      return ((((((17 * 23) +
          GroupId.GetHashCode()) * 23) +
          IsChecked.GetHashCode()) * 23) +
          (Name != null ? Name.GetHashCode() : 0)) * 23 +
          OrderNo.GetHashCode();
    }
  }
}
