/*
 * Holds one driver's allowance setting as a bindable object. Every property setter stores the new
 * value and raises a Livet change notification only when the value actually differs, so bound
 * views refresh without redundant events. No validation or cross-field logic is applied: any
 * combination of type, price, percent and tax flag is kept as given.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

using Livet;

namespace Belmeren.dss.Business {
  /// <summary>
  /// 運転者の手当設定クラスを表します。
  /// </summary>
  public class DriverAllowance : NotificationObject {
    private int _AllowanceId;
    private string _AllowanceName;
    private BillAllowanceType _AllowanceType;
    private CalculateSubjectType _CalculateSubjectType;
    private int _DriverId;
    private bool _IsTax;
    private decimal _Price;
    private decimal _SubjectPercent;

    /// <summary>
    /// AllowanceIdを取得または設定します。
    /// </summary>
    [DebuggerNonUserCode()]
    public int AllowanceId {
      get { return _AllowanceId; }
      set {
        // Comparing first means writing the same id again raises no PropertyChanged, so a binding
        // that echoes its value back does not fire a second event.
        if (_AllowanceId != value) {
          _AllowanceId = value;
          // The literal must match the property name exactly or listeners bound to AllowanceId
          // miss the update, so renaming the property requires changing this string too.
          this.RaisePropertyChanged("AllowanceId");
        }
      }
    }
    /// <summary>
    /// AllowanceNameを取得または設定します。
    /// </summary>
    [DebuggerNonUserCode()]
    public string AllowanceName {
      get { return _AllowanceName; }
      set {
        // object.Equals handles null on either side: assigning null over null raises nothing,
        // while null to an empty string raises once.
        if (!object.Equals(_AllowanceName, value)) {
          _AllowanceName = value;
          this.RaisePropertyChanged("AllowanceName");
        }
      }
    }
    /// <summary>
    /// AllowanceTypeを取得または設定します。
    /// </summary>
    public BillAllowanceType AllowanceType {
      get { return _AllowanceType; }
      set {
        if (_AllowanceType != value) {
          _AllowanceType = value;
          this.RaisePropertyChanged("AllowanceType");
        }
      }
    }
    /// <summary>
    /// CalculateSubjectTypeを取得または設定します。
    /// </summary>
    [DebuggerNonUserCode()]
    public CalculateSubjectType CalculateSubjectType {
      get { return _CalculateSubjectType; }
      set {
        // object.Equals boxes both enum values but gives the same result as a direct comparison.
        if (!object.Equals(_CalculateSubjectType, value)) {
          _CalculateSubjectType = value;
          this.RaisePropertyChanged("CalculateSubjectType");
        }
      }
    }
    /// <summary>
    /// DriverIdを取得または設定します。
    /// </summary>
    [DebuggerNonUserCode()]
    public int DriverId {
      get { return _DriverId; }
      set {
        if (_DriverId != value) {
          _DriverId = value;
          this.RaisePropertyChanged("DriverId");
        }
      }
    }
    /// <summary>
    /// IsTaxを取得または設定します。
    /// </summary>
    [DebuggerNonUserCode()]
    public bool IsTax {
      get { return _IsTax; }
      set {
        if (_IsTax != value) {
          _IsTax = value;
          this.RaisePropertyChanged("IsTax");
        }
      }
    }
    /// <summary>
    /// Priceを取得または設定します。
    /// </summary>
    [DebuggerNonUserCode()]
    public decimal Price {
      get { return _Price; }
      set {
        // Decimal comparison is by value, so replacing 5.0m with 5.00m raises nothing and the
        // stored value keeps its old scale.
        if (_Price != value) {
          _Price = value;
          this.RaisePropertyChanged("Price");
        }
      }
    }
    /// <summary>
    /// SubjectPercentを取得または設定します。
    /// </summary>
    [DebuggerNonUserCode()]
    public decimal SubjectPercent {
      get { return _SubjectPercent; }
      set {
        // Same value rule as Price: 1.0m over 1.00m counts as unchanged.
        if (!object.Equals(_SubjectPercent, value)) {
          _SubjectPercent = value;
          this.RaisePropertyChanged("SubjectPercent");
        }
      }
    }
  }

}
