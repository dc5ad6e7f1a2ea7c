/*
 * Stores start place, end place and selected group as configuration attributes, each defaulting to
 * an empty string and read and written through the base indexer by its attribute name.
 */
using System.Configuration;

namespace Belmeren.Mivetia.Delivery
{
  /// <summary>
  /// ローカルセクション
  /// </summary>
  public sealed class ReportCreateSection : ConfigurationSection
  {
    [ConfigurationProperty("EndPlace", DefaultValue = "")]
    public string EndPlace
    {
      get
      {
        return (string)this["EndPlace"];
      }
      set
      {
        this["EndPlace"] = value;
      }
    }
    [ConfigurationProperty("SelectedGroup", DefaultValue = "")]
    public string SelectedGroup
    {
      get
      {
        return (string)this["SelectedGroup"];
      }
      set
      {
        this["SelectedGroup"] = value;
      }
    }
    /// <summary>
    /// The indexer key must stay identical to the ConfigurationProperty name.
    /// </summary>
    [ConfigurationProperty("StartPlace", DefaultValue = "")]
    public string StartPlace
    {
      get
      {
        return (string)this["StartPlace"];
      }
      set
      {
        this["StartPlace"] = value;
      }
    }
  }
}
