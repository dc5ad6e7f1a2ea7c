/*
 * Plain holder for the same three values as ReportCreateSection; each is null until assigned.
 */
namespace Belmeren.Mivetia.Delivery
{
  public sealed class ReportCreateSetting
  {
    #region Properties

    public string EndPlace { get; set; }
    public string SelectedGroup { get; set; }
    public string StartPlace { get; set; }
    #endregion
  }
}
