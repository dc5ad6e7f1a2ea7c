using System;

namespace Belmeren.dss.Business {
  /// <summary>
  /// 運転者の通行設定クラスを表します。
  /// </summary>
  public class DriverPassage  {
    /// <summary>
    /// 通行データの有効日を取得または設定します。
    /// </summary>
    public DateTime BeginDate { get; set; }

    /// <summary>
    /// 運転者のIDを取得または設定します。
    /// </summary>
    public int DriverId { get; set; }

    /// <summary>
    /// 通行データの時間を取得または設定します。
    /// </summary>
    public string PassageTime { get; set; }
  }
}
