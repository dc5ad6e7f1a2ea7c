using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Drivers2
{
	/// <summary>
	/// 乗務詳細一覧編集時のフィールド設定。
	/// 画面にある各テキストボックスの情報を
	/// jsonにシリアライズして保存するときに使用する。
	/// </summary>
	public sealed class DriverReportListFieldsSection : FieldsSection
    {
    }
}
