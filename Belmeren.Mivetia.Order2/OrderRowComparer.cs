/*
 * Decides when two OrderRow objects count as the same, wherever an IEqualityComparer<OrderRow> is
 * accepted, such as Distinct. Equals requires every listed column to match with ==, so string
 * columns compare by content. GetHashCode mixes only two ID columns, which keeps hashing cheap and
 * leaves Equals to settle rows that share a hash.
 */
using System.Collections.Generic;
using Belmeren.dss.Business;
using Belmeren.Mivetia.Windows;
using GrapeCity.Win.Editors;

namespace Belmeren.Mivetia.Order2
{
    public class OrderRowComparer : IEqualityComparer<OrderRow>
    {
        public bool Equals(OrderRow x, OrderRow y)
        {
            // A single differing column, even a remark or the update timestamp, makes the rows
            // unequal.
            if (x.伝票ID == y.伝票ID &&
                x.伝票番号 == y.伝票番号 &&
                x.伝票種別 == y.伝票種別 &&
                x.伝票種別ID == y.伝票種別ID &&
                x.配送状態 == y.配送状態 &&
                x.配送状態ID == y.配送状態ID &&
                x.配送種別 == y.配送種別 &&
                x.定期便名 == y.定期便名 &&
                x.請求番号 == y.請求番号 &&
                x.依頼主名 == y.依頼主名 &&
                x.荷受先名 == y.荷受先名 &&
                x.荷受先住所 == y.荷受先住所 &&
                x.荷届先名 == y.荷届先名 &&
                x.荷届先住所 == y.荷届先住所 &&
                x.請求先名 == y.請求先名 &&
                x.立寄件数 == y.立寄件数 &&
                x.基本料金 == y.基本料金 &&
                x.売上小計 == y.売上小計 &&
                x.立替小計 == y.立替小計 &&
                x.単体値引 == y.単体値引 &&
                x.合計 == y.合計 &&
                x.配送者名 == y.配送者名 &&
                x.配送者01下払額 == y.配送者01下払額 &&
                x.車両番号 == y.車両番号 &&
                x.荷台番号 == y.荷台番号 &&
                x.伝票備考 == y.伝票備考 &&
                x.請求備考 == y.請求備考 &&
                x.登録者名 == y.登録者名 &&
                x.登録日時 == y.登録日時 &&
                x.更新者名 == y.更新者名 &&
                x.更新日時 == y.更新日時)
                return true;
            else
                return false;
        }

        /// <summary>
        /// With 伝票ID 5 and 配送種別ID 3, 5 ^ 3 gives 6 and an int hashes to itself, so the result is 6;
        /// swapped IDs (3 and 5) give the same 6.
        /// </summary>
        public int GetHashCode(OrderRow obj)
        {
            //stringのGetHashCodeメソッドは値で比較する
            //intのGetHashCodeメソッドは値をそのまま返す
            return (obj.伝票ID ^ obj.配送種別ID).GetHashCode();
        }
    }
}
