/*
 * Reads and writes order-list search settings as attributes of a configuration section. Each
 * property is stored in the base ConfigurationElement property bag under its attribute name. When
 * an attribute is absent, the configuration system supplies its DefaultValue: Regist for DateType,
 * true for IsSpotAndRegular and IsFinish, and false for the rest. The getters add one more
 * fallback, turning a null stored value into false or the enum's zero value. Setters write
 * straight into the element.
 */
using System.Configuration;
using Belmeren.dss.Business;
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Order2
{
  /// <summary>
  /// The same flags, with the same starting values for the bool flags, are kept in memory by
  /// OrderListFieldsSetting.
  /// </summary>
  public sealed class OrderListFieldsSection : FieldsSection
  {
    /// <summary>
    /// 受付日時基準での検索
    /// </summary>
    [ConfigurationProperty("DateType", DefaultValue=SearchDateType.Regist)]
    public SearchDateType DateType
    {
      get
      {
        // An explicit null reads as the enum's zero value, not as the attribute default of Regist;
        // an unset entry gets Regist from the configuration system.
        if (base["DateType"] == null) return default(SearchDateType);
        return (SearchDateType)base["DateType"];
      }
      // Stores the enum boxed in the bag; the getter unboxes it with a cast.
      set { base["DateType"] = value; }
    }

    /// <summary>貸切輸送検索フラグ</summary>
    [ConfigurationProperty("IsCharter", DefaultValue=false)]
    public bool IsCharter
    {
      // The property is declared as bool, so the bag holds a boxed bool and the cast unboxes it.
      // The null check only guards against a null entry.
      get
      {
        if (base["IsCharter"] == null) return false;
        return (bool)base["IsCharter"];
      }
      // Setters overwrite the bag entry directly and raise no change notification.
      set { base["IsCharter"] = value; }
    }

    /// <summary>未確定検索フラグ</summary>
    [ConfigurationProperty("IsClosing", DefaultValue=false)]
    public bool IsClosing
    {
      get
      {
        if (base["IsClosing"] == null) return false;
        return (bool)base["IsClosing"];
      }
      set { base["IsClosing"] = value; }
    }

    /// <summary>宅配輸送検索フラグ</summary>
    [ConfigurationProperty("IsHomeDelivery", DefaultValue=false)]
    public bool IsHomeDelivery
    {
      get
      {
        if (base["IsHomeDelivery"] == null) return false;
        return (bool)base["IsHomeDelivery"];
      }
      set { base["IsHomeDelivery"] = value; }
    }

    /// <summary>定期輸送検索フラグ</summary>
    [ConfigurationProperty("IsRegular", DefaultValue=false)]
    public bool IsRegular
    {
      get
      {
        if (base["IsRegular"] == null) return false;
        return (bool)base["IsRegular"];
      }
      set { base["IsRegular"] = value; }
    }
    
    /// <summary>スポット輸送検索フラグ</summary>
    [ConfigurationProperty("IsSpot", DefaultValue=false)]
    public bool IsSpot
    {
      get
      {
        if (base["IsSpot"] == null) return false;
        return (bool)base["IsSpot"];
      }
      set { base["IsSpot"] = value; }
    }

    /// <summary>スポット輸送及び定期輸送検索フラグ</summary>
    [ConfigurationProperty("IsSpotAndRegular", DefaultValue=true)]
    public bool IsSpotAndRegular
    {
      // A null entry reads as false even though the attribute's DefaultValue is true, so an absent
      // attribute and a null entry give different results.
      get
      {
        if (base["IsSpotAndRegular"] == null) return false;
        return (bool)base["IsSpotAndRegular"];
      }
      set { base["IsSpotAndRegular"] = value; }
    }

    /// <summary>手配検索フラグ</summary>
    [ConfigurationProperty("IsArrange", DefaultValue=false)]
    public bool IsArrange
    {
      get
      {
        if (base["IsArrange"] == null) return false;
        return (bool)base["IsArrange"];
      }
      set { base["IsArrange"] = value; }
    }

    /// <summary>配送検索フラグ</summary>
    [ConfigurationProperty("IsDeliver", DefaultValue=false)]
    public bool IsDeliver
    {
      get
      {
        if (base["IsDeliver"] == null) return false;
        return (bool)base["IsDeliver"];
      }
      set { base["IsDeliver"] = value; }
    }

    /// <summary>完了検索フラグ</summary>
    [ConfigurationProperty("IsFinish", DefaultValue=true)]
    public bool IsFinish
    {
      // Same split as IsSpotAndRegular: true when the attribute is absent, and false only when the
      // stored value is null.
      get
      {
        if (base["IsFinish"] == null) return false;
        return (bool)base["IsFinish"];
      }
      set { base["IsFinish"] = value; }
    }

    /// <summary>固定検索フラグ</summary>
    [ConfigurationProperty("IsFixed", DefaultValue=false)]
    public bool IsFixed
    {
      get
      {
        if (base["IsFixed"] == null) return false;
        return (bool)base["IsFixed"];
      }
      set { base["IsFixed"] = value; }
    }

    /// <summary>混載検索フラグ</summary>
    [ConfigurationProperty("IsJoint", DefaultValue=false)]
    public bool IsJoint
    {
      get
      {
        if (base["IsJoint"] == null) return false;
        return (bool)base["IsJoint"];
      }
      set { base["IsJoint"] = value; }
    }

    /// <summary>依頼書検索フラグ</summary>
    [ConfigurationProperty("IsNotYet", DefaultValue=false)]
    public bool IsNotYet
    {
      get
      {
        if (base["IsNotYet"] == null) return false;
        return (bool)base["IsNotYet"];
      }
      set { base["IsNotYet"] = value; }
    }

    /// <summary>受取検索フラグ</summary>
    [ConfigurationProperty("IsReceipt", DefaultValue=false)]
    public bool IsReceipt
    {
      get
      {
        if (base["IsReceipt"] == null) return false;
        return (bool)base["IsReceipt"];
      }
      set { base["IsReceipt"] = value; }
    }

    /// <summary>予約検索フラグ</summary>
    [ConfigurationProperty("IsReserve", DefaultValue=false)]
    public bool IsReserve
    {
      get
      {
        if (base["IsReserve"] == null) return false;
        return (bool)base["IsReserve"];
      }
      set { base["IsReserve"] = value; }
    }

    /// <summary>指名配車検索フラグ</summary>
    [ConfigurationProperty("IsSeekingCar", DefaultValue=false)]
    public bool IsSeekingCar
    {
      get
      {
        if (base["IsSeekingCar"] == null) return false;
        return (bool)base["IsSeekingCar"];
      }
      set { base["IsSeekingCar"] = value; }
    }

    /// <summary>輸送検索フラグ</summary>
    [ConfigurationProperty("IsWaitJoint", DefaultValue=false)]
    public bool IsWaitJoint
    {
      // As with every flag except IsSpotAndRegular and IsFinish, an absent attribute and a null
      // entry both read as false.
      get
      {
        if (base["IsWaitJoint"] == null) return false;
        return (bool)base["IsWaitJoint"];
      }
      // The setter changes only the in-memory element; writing it to disk needs the owning
      // Configuration to be saved.
      set { base["IsWaitJoint"] = value; }
    }
  }
}
