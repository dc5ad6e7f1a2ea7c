// Call forms of Belmeren.Tools.Utilities helpers that 001 uses and the library does not offer (see the report).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Belmeren.Tools.Utilities;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 001 が拡張メソッドとして呼ぶ共通関数です。
    /// </summary>
    internal static class LibraryExtensions
    {
        /// <summary>半角・全角の空白をすべて取り除きます。</summary>
        internal static string TrimAllSpace(this string value) => CommonModule.TrimAllSpace(value);

        /// <summary>メソッドの名前を「型の完全名.メソッド名」で返します。</summary>
        internal static string GetCurrentMethodName(this MethodBase method) => CommonModule.GetCurrentMethodName(method);

        /// <summary>指定位置の要素を返します。範囲外のときは既定値を返します。</summary>
        internal static T ElementAtOrDefault<T>(this IEnumerable<T> source, int index, T defaultValue)
        {
            if (source == null || index < 0) return defaultValue;
            using (var e = source.Skip(index).GetEnumerator())
                return e.MoveNext() ? e.Current : defaultValue;
        }

        /// <summary>その日の始まりを返します。</summary>
        internal static DateTime Date(this DateTime? value) => value.Value.Date;

        /// <summary>その日の終わり (23:59:59) を返します。</summary>
        internal static DateTime DateEnd(this DateTime? value) => value.Value.DateEnd();
    }
}
