namespace Belmeren.Mivetia.Gantt
{
    /// <summary>
    /// 作業権限電話番号連携表の設定保存クラス
    /// </summary>
    public sealed class OperationIdMatcningSetting : Tools.Controls2.FieldsSetting
    {
    }
}
