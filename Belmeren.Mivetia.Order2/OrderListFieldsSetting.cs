/*
 * Keeps the order-list search settings in plain fields, mirroring the flags of
 * OrderListFieldsSection. The bool flags start at the section's attribute defaults:
 * IsSpotAndRegular and IsFinish start true and the rest start false. DateType starts at the enum's
 * zero value rather than Regist. Setters only store the value and raise no change notification.
 */
using Belmeren.dss.Business;
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Order2
{
  /// <summary>
  /// Every setter in this class assigns its field without raising any event.
  /// </summary>
  public sealed class OrderListFieldsSetting : FieldsSetting
  {
    /// <summary>
    /// Starts as the enum's zero value, which need not equal Regist, the section's default.
    /// </summary>
    private SearchDateType _DateType;
    /// <summary>
    /// Flag fields without an initializer start false, as bool fields do in C#.
    /// </summary>
    private bool _IsClosing;
    private bool _IsCharter;
    private bool _IsHomeDelivery;
    private bool _IsRegular;
    private bool _IsSpot;
    /// <summary>
    /// Starts true to match the section's DefaultValue of true for IsSpotAndRegular.
    /// </summary>
    private bool _IsSpotAndRegular = true;
    private bool _IsArrange;
    private bool _IsDeliver;
    /// <summary>
    /// Starts true, matching the section's DefaultValue for IsFinish.
    /// </summary>
    private bool _IsFinish = true;
    private bool _IsFixed;
    private bool _IsJoint;
    private bool _IsNotYet;
    private bool _IsReceipt;
    private bool _IsReserve;
    private bool _IsSeekingCar;
    private bool _IsWaitJoint;
    
    /// <summary>
    /// A public parameterless constructor that leaves every field at its initializer value.
    /// </summary>
    public OrderListFieldsSetting(){}
    
    /// <summary>
    /// 受付日時基準での検索
    /// </summary>
    public SearchDateType DateType
    {
      get { return _DateType; }
      set
      {
        // Skipping an equal value changes nothing observable, since the setter has no side effect
        // beyond the assignment.
        if (_DateType == value) return;
        _DateType = value;
      }
    }

    /// <summary>未確定検索フラグ</summary>
    public bool IsClosing
    {
      get { return _IsClosing; }
      set
      {
        if (_IsClosing == value) return;
        _IsClosing = value;
      }
    }

    /// <summary>貸切輸送検索フラグ</summary>
    public bool IsCharter
    {
      get { return _IsCharter; }
      set
      {
        if (_IsCharter == value) return;
        _IsCharter = value;
      }
    }
    
    /// <summary>宅配輸送検索フラグ</summary>
    public bool IsHomeDelivery
    {
      get { return _IsHomeDelivery; }
      set
      {
        if (_IsHomeDelivery == value) return;
        _IsHomeDelivery = value;
      }
    }
    
    /// <summary>定期輸送検索フラグ</summary>
    public bool IsRegular
    {
      get { return _IsRegular; }
      set
      {
        if (_IsRegular == value) return;
        _IsRegular = value;
      }
    }

    /// <summary>スポット輸送検索フラグ</summary>
    public bool IsSpot
    {
      get { return _IsSpot; }
      set
      {
        if (_IsSpot == value) return;
        _IsSpot = value;
      }
    }

    /// <summary>スポット輸送及び定期輸送検索フラグ</summary>
    public bool IsSpotAndRegular
    {
      // Returns true on a fresh instance until a caller assigns false.
      get { return _IsSpotAndRegular; }
      set
      {
        if (_IsSpotAndRegular == value) return;
        _IsSpotAndRegular = value;
      }
    }

    /// <summary>手配検索フラグ</summary>
    public bool IsArrange
    {
      get { return _IsArrange; }
      set
      {
        if (_IsArrange == value) return;
        _IsArrange = value;
      }
    }
    
    /// <summary>配送検索フラグ</summary>
    public bool IsDeliver
    {
      get { return _IsDeliver; }
      set
      {
        if (_IsDeliver == value) return;
        _IsDeliver = value;
      }
    }

    /// <summary>完了検索フラグ</summary>
    public bool IsFinish
    {
      get { return _IsFinish; }
      set
      {
        if (_IsFinish == value) return;
        _IsFinish = value;
      }
    }

    /// <summary>固定検索フラグ</summary>
    public bool IsFixed
    {
      get { return _IsFixed; }
      set
      {
        if (_IsFixed == value) return;
        _IsFixed = value;
      }
    }

    /// <summary>混載検索フラグ</summary>
    public bool IsJoint
    {
      get { return _IsJoint; }
      set
      {
        if (_IsJoint == value) return;
        _IsJoint = value;
      }
    }
    
    /// <summary>依頼書検索フラグ</summary>
    public bool IsNotYet
    {
      get { return _IsNotYet; }
      set
      {
        if (_IsNotYet == value) return;
        _IsNotYet = value;
      }
    }

    /// <summary>受取検索フラグ</summary>
    public bool IsReceipt
    {
      get { return _IsReceipt; }
      set
      {
        if (_IsReceipt == value) return;
        _IsReceipt = value;
      }
    }

    /// <summary>予約検索フラグ</summary>
    public bool IsReserve
    {
      get { return _IsReserve; }
      set
      {
        if (_IsReserve == value) return;
        _IsReserve = value;
      }
    }
    
    /// <summary>指名配車検索フラグ</summary>
    public bool IsSeekingCar
    {
      get { return _IsSeekingCar; }
      set
      {
        if (_IsSeekingCar == value) return;
        _IsSeekingCar = value;
      }
    }
    
    /// <summary>輸送検索フラグ</summary>
    public bool IsWaitJoint
    {
      // Starts false, like every flag field without an initializer.
      get { return _IsWaitJoint; }
      set
      {
        if (_IsWaitJoint == value) return;
        _IsWaitJoint = value;
      }
    }
  }
}
