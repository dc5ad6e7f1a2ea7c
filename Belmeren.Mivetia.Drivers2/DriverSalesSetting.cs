using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// ドライバー集計の表示項目設定のクラスです。
    /// </summary>
    public sealed class DriverSalesSetting : FieldsSetting
    {
    }
}
