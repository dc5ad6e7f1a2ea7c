namespace Belmeren.Mivetia.Gantt
{
    /// <summary>
    /// 作業権限電話番号連携表の設定保存クラス
    /// user.configへ保存
    /// </summary>
    public sealed class OperationIdMatcningSection : Tools.Controls2.FieldsSection
    {
    }
}
