using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// ドライバー集計の表示項目セクションのクラスです。
    /// </summary>
    public sealed class DriverSalesSection : FieldsSection
    {
    }
}
