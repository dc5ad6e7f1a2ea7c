/*
 * Exposes eight string attributes of an application configuration section, each read and written
 * through the base ConfigurationElement indexer under a key identical to its attribute name. Every
 * attribute defaults to an empty string, so a missing attribute reads as "" rather than null.
 */
using System.Configuration;

namespace Belmeren.Mivetia.Delivery
{
  /// <summary>
  /// ローカルセクション
  /// </summary>
  public sealed class DeliverySection : ConfigurationSection
  {
    /// <summary>
    /// The grid customization strings are opaque here; the section only stores and returns them,
    /// with no format check or validation.
    /// </summary>
    [ConfigurationProperty("CharterGridCustomizations", DefaultValue = "")]
    public string CharterGridCustomizations
    {
      get
      {
        // The indexer key must match the ConfigurationProperty name exactly; renaming one without
        // the other detaches the property from its attribute.
        return (string)this["CharterGridCustomizations"];
      }
      set
      {
        // Assignment only takes effect on a section that is not read-only, such as one from an
        // opened Configuration, and is persisted only when that Configuration is saved.
        this["CharterGridCustomizations"] = value;
      }
    }
    [ConfigurationProperty("DelivererGridCustomizations", DefaultValue = "")]
    public string DelivererGridCustomizations
    {
      get
      {
        return (string)this["DelivererGridCustomizations"];
      }
      set
      {
        this["DelivererGridCustomizations"] = value;
      }
    }
    [ConfigurationProperty("SelectedCharterPatterns", DefaultValue = "")]
    public string SelectedCharterPatterns
    {
      get
      {
        return (string)this["SelectedCharterPatterns"];
      }
      set
      {
        this["SelectedCharterPatterns"] = value;
      }
    }
    [ConfigurationProperty("SelectedDriverGroup", DefaultValue = "")]
    public string SelectedDriverGroup
    {
      get
      {
        return (string)this["SelectedDriverGroup"];
      }
      set
      {
        this["SelectedDriverGroup"] = value;
      }
    }
    [ConfigurationProperty("SelectedSpotPatterns", DefaultValue = "")]
    public string SelectedSpotPatterns
    {
      get
      {
        return (string)this["SelectedSpotPatterns"];
      }
      set
      {
        this["SelectedSpotPatterns"] = value;
      }
    }
    [ConfigurationProperty("SelectedVehicleType", DefaultValue = "")]
    public string SelectedVehicleType
    {
      get
      {
        return (string)this["SelectedVehicleType"];
      }
      set
      {
        this["SelectedVehicleType"] = value;
      }
    }
    [ConfigurationProperty("SpotGridCustomizations", DefaultValue = "")]
    public string SpotGridCustomizations
    {
      get
      {
        return (string)this["SpotGridCustomizations"];
      }
      set
      {
        this["SpotGridCustomizations"] = value;
      }
    }
    [ConfigurationProperty("VehicleGridCustomizations", DefaultValue = "")]
    public string VehicleGridCustomizations
    {
      get
      {
        return (string)this["VehicleGridCustomizations"];
      }
      set
      {
        this["VehicleGridCustomizations"] = value;
      }
    }
  }
}
