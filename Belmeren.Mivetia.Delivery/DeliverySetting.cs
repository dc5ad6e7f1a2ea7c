/*
 * Holds the same eight values as DeliverySection as plain auto-properties on a FieldsSetting
 * subclass, with no configuration binding.
 */
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Delivery
{
  /// <summary>
  /// 設定
  /// </summary>
  public sealed class DeliverySetting : FieldsSetting
  {
    #region Constructors

    public DeliverySetting()
    {
    }
    #endregion

    #region Properties

    /// <summary>
    /// With no initializers, each property stays null until assigned, unlike the section's
    /// empty-string defaults.
    /// </summary>
    public string CharterGridCustomizations { get; set; }
    public string DelivererGridCustomizations { get; set; }
    public string SelectedCharterPatterns { get; set; }
    public string SelectedDriverGroup { get; set; }
    public string SelectedSpotPatterns { get; set; }
    public string SelectedVehicleType { get; set; }
    public string SpotGridCustomizations { get; set; }
    public string VehicleGridCustomizations { get; set; }
    #endregion
  }
}
