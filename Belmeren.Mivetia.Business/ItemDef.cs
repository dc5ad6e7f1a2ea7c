namespace Belmeren.dss.Business {
	/// <summary>
	/// 品目テーブル/アイテムデータの定義を定義します。
	/// </summary>
	public sealed class ItemDef {

		/// <summary>
		/// 初期化しません。
		/// </summary>
		private ItemDef() {
		}

		/// <summary>
		/// 品目ID
		/// </summary>
		public enum ItemId : byte {
			/// <summary>
			/// 未定義。
			/// </summary>
			None = 0,

			#region 規定値入力用アイテム

			/// <summary>
			/// 直行距離の域
			/// </summary>
			StraightDistanceArea = 2,
			/// <summary>
			/// 票状態
			/// </summary>
			SlipState = 3,
			/// <summary>
			/// 票品
			/// </summary>
			SlipTypes = 4,
			/// <summary>
			/// 配区
			/// </summary>
			Hai_ku = 5,
			/// <summary>
			/// 配送状況。
			/// </summary>
			DeliverTypes = 6,
			/// <summary>
			/// 顧客品
			/// </summary>
			CustomerTypes = 7,

			#endregion

			#region 個別マスタ入力用アイテム

			/// <summary>
			/// ライダー状態
			/// </summary>
			RiderState = 11,
			/// <summary>
			/// ライダー出勤状態
			/// </summary>
			RiderAttendance = 12,
			/// <summary>
			/// ライダー区分
			/// </summary>
			RiderKbn = 13,

			/// <summary>
			/// 料金上乗金額区分
			/// </summary>
			PriceKbn = 14,

			/// <summary>
			/// 性別
			/// </summary>
			Sex = 15,

			/// <summary>
			/// 車種
			/// </summary>
			VehicleKbn = 16,
			/// <summary>
			/// 支払い方法
			/// </summary>
			PayWay = 17,
			/// <summary>
			/// 支払形態
			/// </summary>
			PayForm = 18,
			/// <summary>
			/// サイン・押印区別
			/// </summary>
			SignTypes = 19,
			/// <summary>
			/// その他上乗金種別
			/// </summary>
			OtherPriceTypes = 20,
			/// <summary>
			/// その他加算項目
			/// </summary>
			OtherAmountTypes = 21,
			/// <summary>
			/// 更新先システム
			/// </summary>
			SystemUpdate = 22,
			/// <summary>
			/// 都通状態
			/// </summary>
			RegularTypes = 23,
			/// <summary>
			/// 都道府県。
			/// </summary>
			Prefecture = 24,
			/// <summary> 
			/// 割引使用区分
			/// </summary>
			DiscountForm = 25,
			/// <summary>
			/// 割引使用区分
			/// </summary>
			DiscountUseKbn = 26,
			/// <summary>
			/// 割引パターン
			/// </summary>
			DiscountTypes = 27,
			/// <summary>
			/// 曜日
			/// </summary>
			DayOfTheWeek = 28,

			/// <summary>
			/// STOP AT区分
			/// </summary>
			StopAtKbn = 29,

			/// <summary>
			/// 振込口座番号
			/// </summary>
			Transfer = 30,

			/// <summary>
			/// 定期支払形態
			/// </summary>
			RegularPayForm = 31,

			/// <summary>
			/// 算出方法
			/// </summary>
			CalcTypes = 32,

			/// <summary>
			/// 管理登録権限
			/// </summary>
			Authority = 33,

			/// <summary>
			/// 高速/定期代区分
			/// </summary>
			HighwayTollTypes = 34,

			#endregion
		}

		/// <summary>
		/// 定期状態区分
		/// </summary>
		public enum RegularTypes : byte {
			/// <summary>
			/// 定期でない
			/// </summary>
			None = 0,
			/// <summary>
			/// 定期
			/// </summary>
			Regular = 1,
			/// <summary>
			/// 貸切
			/// </summary>
			Charter = 2,
		}

		/// <summary>
		/// 性別区分
		/// </summary>
		public enum Sex : byte {
			/// <summary>
			/// 不明
			/// </summary>
			[System.ComponentModel.Description("不明")]
			None = 0,
			/// <summary>
			/// 男性
			/// </summary>
			[System.ComponentModel.Description("男性")]
			Male = 1,
			/// <summary>
			/// 女性
			/// </summary>
			[System.ComponentModel.Description("女性")]
			Female = 2,
			/// <summary>
			/// 適用不能
			/// </summary>
			[System.ComponentModel.Description("適用不能")]
			NotAapplicable = 9
		}

		/// <summary>
		/// サイン・押印区分
		/// </summary>
		public enum SignTypes : byte {
			/// <summary>
			/// なし
			/// </summary>
			None = 0,
			/// <summary>
			/// サイン
			/// </summary>
			Sign = 1,
			/// <summary>
			/// 押印
			/// </summary>
			Seal = 2
		}

		/// <summary>
		/// 振込区分
		/// </summary>
		public enum Transfer : byte {
			/// <summary>
			/// なし
			/// </summary>
			None = 0,
			/// <summary>
			/// 振込1
			/// </summary>
			Transfer1 = 1,
			/// <summary>
			/// 振込2
			/// </summary>
			Transfer2 = 2,
			/// <summary>
			/// 振込3
			/// </summary>
			Transfer3 = 3,
			/// <summary>
			/// その他
			/// </summary>
			Other = 4
		}

		/// <summary>
		/// 割引使用区分
		/// </summary>
		public enum DiscountUseType : byte {
			/// <summary>
			/// 使用しない
			/// </summary>
			None = 0,
			/// <summary>
			/// 率引
			/// </summary>
			Rate = 1,
			/// <summary>
			/// 額引
			/// </summary>
			Price = 2
		}
	}
}
