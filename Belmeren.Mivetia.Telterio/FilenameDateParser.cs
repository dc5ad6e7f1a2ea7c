/*
 * Extracts a calendar date from a file name. The extension is dropped, full-width digits,
 * parentheses and dashes are mapped to ASCII, and whitespace runs are collapsed. A fixed sequence
 * of regular expressions is then tried, and the first one that yields a valid date wins. Patterns
 * that carry a year build the date directly, with a two-digit year meaning 2000 plus that value;
 * patterns without a year hand month and day to ChooseNearestYear, which picks the closest of the
 * previous, current and next year around the reference date. If no pattern succeeds,
 * DateTime.TryParse is tried on the whole name in the current, en-US and ja-JP cultures.
 */
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace Belmeren.Mivetia.Telterio
{
    public static class FilenameDateParser
    {
        /// <summary>
        /// ファイル名（拡張子は無視）から日付を抽出して result にセットします。
        /// 基準日 reference を与えると、月日のみのパターンで年を「できるだけ近い年」に調整します。
        /// 戻り値: 抽出できれば true、失敗なら false
        /// </summary>
        public static bool TryParseDateFromFilename(string filename, out DateTime result, DateTime? reference = null)
        {
            // result is cleared first so every false return leaves it at DateTime.MinValue.
            result = default(DateTime);
            if (string.IsNullOrWhiteSpace(filename)) return false;

            // Only the base name is searched, so "C:\2018\a.txt" yields "a"; a name with no real
            // extension, such as "3.15", loses ".15" as if it were one.
            var full = Path.GetFileNameWithoutExtension(filename);
            // A name that is only an extension, such as ".xlsx", leaves nothing to search.
            if (string.IsNullOrWhiteSpace(full)) return false;

            // 全角数字・記号を半角に正規化
            full = Normalize(full);

            // 基準日（未指定なら今日）
            var refDate = reference ?? DateTime.Today;

            // 候補のパターン（優先順）
            // 1) 月日 e.g. 1月10日, 12月17
            var mdWithYearRe = new Regex(@"(?<!年\s*\d*)(?<month>\d{1,2})\s*月\s*(?<day>\d{1,2})(?:\s*日)?", RegexOptions.Compiled);
            // This month-day pattern is tried first, but a month that follows "年" is skipped so a
            // name such as "2018年1月10日" takes its year from the name via the next pattern.
            var m = mdWithYearRe.Match(full);
            // The discarded year is 0 because this pattern has no year group; a day such as
            // "1月40日" still parses, ChooseNearestYear then returns null and control falls through
            // to the later patterns.
            if (m.Success && TryGroupsToInts(m, out var _, out var month, out var day))
            {
                // With reference 2023-06-01, "2月29日" finds only 2024-02-29 among 2022 to 2024 and
                // returns it.
                var near = ChooseNearestYear(refDate, month, day);
                if (near.HasValue) { result = near.Value; return true; }
            }

            // 2) 年-月-日 or YYYY年MM月DD日 (年を含む)
            var ymd = new Regex(@"(?<year>\d{4})\s*[年\-\./_]?\s*(?<month>\d{1,2})\s*[月\-\./_]?\s*(?<day>\d{1,2})\s*日?", RegexOptions.Compiled);
            // Each separator is optional, so "20180707" and "2018年7月7日" both match; Match returns
            // only the leftmost hit, so a later date in the same name is never tried by this
            // pattern.
            m = ymd.Match(full);
            // IsValidDate gates construction so new DateTime cannot throw; an impossible first hit
            // such as "2018-13-01" drops through to the next pattern instead of failing.
            if (m.Success && TryGroupsToInts(m, out var year, out var month2, out var day2) && IsValidDate(year, month2, day2))
            {
                result = new DateTime(year, month2, day2);
                return true;
            }

            // 3) 年.月.日 / yyyy-MM-dd / yyyy/MM/dd
            var ymd2 = new Regex(@"(?<year>\d{4})[.\-\/_](?<month>\d{1,2})[.\-\/_](?<day>\d{1,2})", RegexOptions.Compiled);
            // Needs exactly one separator between each part and runs only after the looser pattern
            // above found no valid date.
            m = ymd2.Match(full);
            if (m.Success && TryGroupsToInts(m, out year, out month2, out day2) && IsValidDate(year, month2, day2))
            {
                result = new DateTime(year, month2, day2);
                return true;
            }

            // 4) yyyyMMdd
            var ymdNoSep = new Regex(@"(?<!\d)(?<year>\d{4})(?<month>\d{2})(?<day>\d{2})(?!\d)", RegexOptions.Compiled);
            // The digit lookarounds demand exactly eight digits, so a longer run such as a
            // 12-digit timestamp is not split by this pattern.
            m = ymdNoSep.Match(full);
            if (m.Success && TryGroupsToInts(m, out year, out month2, out day2) && IsValidDate(year, month2, day2))
            {
                result = new DateTime(year, month2, day2);
                return true;
            }

            // 5) 年が 2桁 の場合（例: 180707 → yyMMdd）
            var yyMMdd = new Regex(@"(?<!\d)(?<yy>\d{2})(?<month>\d{2})(?<day>\d{2})(?!\d)", RegexOptions.Compiled);
            // Six digits standing alone are read as yyMMdd: "180707" gives 2018-07-07, so a year
            // here always lands in 2000 to 2099.
            m = yyMMdd.Match(full);
            if (m.Success && int.TryParse(m.Groups["yy"].Value, out var yy) && int.TryParse(m.Groups["month"].Value, out month2) && int.TryParse(m.Groups["day"].Value, out day2))
            {
                // 2桁年は 2000 + yy に変換して検証
                var fullYear = 2000 + (yy % 100);
                if (IsValidDate(fullYear, month2, day2))
                {
                    result = new DateTime(fullYear, month2, day2);
                    return true;
                }
            }

            // 6) 数字がドット/スラッシュ/ハイフンで区切られている一般形
            var generic = new Regex(@"(?<!\d)(?<month>\d{1,2})[.\-\/_](?<day>\d{1,2})(?:[.\-\/_](?<year>\d{2,4}))?(?!\d)", RegexOptions.Compiled);
            // Month comes before day: "3-15" is March 15, while "15-3" fails because month 15
            // makes every candidate year invalid.
            m = generic.Match(full);
            if (m.Success && TryGroupsToInts(m, out var genericYear, out month2, out day2))
            {
                var yearStr = m.Groups["year"];
                // 年が2桁なら 2000+
                if (yearStr != null && yearStr.Success && yearStr.Length == 2 && genericYear == 0)
                {
                    genericYear = 2000 + int.Parse(yearStr.Value);
                }

                // A year of 0 is treated as absent, and the date is resolved against the reference
                // instead.
                if (genericYear != 0)
                {
                    if (IsValidDate(genericYear, month2, day2))
                    {
                        result = new DateTime(genericYear, month2, day2);
                        return true;
                    }
                }
                else
                {
                    // 年がなければ基準日から近い年を探す
                    var near = ChooseNearestYear(refDate, month2, day2);
                    // With reference 2024-01-10, "12-31" gives 2023-12-31, 10 days back, rather
                    // than 2024-12-31, 356 days ahead.
                    if (near.HasValue) { result = near.Value; return true; }
                }
            }

            // 7) 前後を数字に挟まれていない「M月D日」
            var mdKanji = new Regex(@"(?<!\d)(?<month>\d{1,2})\s*月\s*(?<day>\d{1,2})(?:\s*日)?(?!\d)", RegexOptions.Compiled);
            // Runs only after all earlier patterns failed; unlike the first pattern it ignores a
            // preceding 年, but it refuses a match touching other digits.
            m = mdKanji.Match(full);
            if (m.Success && TryGroupsToInts(m, out _, out month2, out day2))
            {
                var near = ChooseNearestYear(refDate, month2, day2);
                if (near.HasValue) { result = near.Value; return true; }
            }

            // 8) 英語表記 "Mar 5, 2016" のような形式
            var monthNameRe = new Regex(@"(?<monthName>Jan(?:uary)?|Feb(?:ruary)?|Mar(?:ch)?|Apr(?:il)?|May|Jun(?:e)?|Jul(?:y)?|Aug(?:ust)?|Sep(?:tember)?|Oct(?:ober)?|Nov(?:ember)?|Dec(?:ember)?)\s*\.?\s*(?<day>\d{1,2})(?:st|nd|rd|th)?(?:[,\s]*(?<year>\d{2,4}))?", RegexOptions.IgnoreCase | RegexOptions.Compiled);
            // English month names in any case, with an optional period, ordinal suffix and year:
            // "Mar 5, 2016", "march 5th" and "Dec. 25 17" all match.
            m = monthNameRe.Match(full);
            if (m.Success)
            {
                var mname = m.Groups["monthName"].Value;
                var dayStr = m.Groups["day"].Value;
                var yearStr = m.Groups["year"].Value;

                if (int.TryParse(dayStr, out var dd))
                {
                    // The regex only matches a recognised month name, so mm is 1 to 12 here.
                    var mm = MonthNameToNumber(mname);
                    if (!string.IsNullOrEmpty(yearStr) && int.TryParse(yearStr, out var yy2))
                    {
                        // For example, "16" becomes 2016; a three-digit year is used as captured.
                        if (yearStr.Length == 2) yy2 = 2000 + (yy2 % 100);
                        if (IsValidDate(yy2, mm, dd)) { result = new DateTime(yy2, mm, dd); return true; }
                    }
                    else
                    {
                        var near = ChooseNearestYear(refDate, mm, dd);
                        if (near.HasValue) { result = near.Value; return true; }
                    }
                }
            }

            // 9) 最後の手段：直接 DateTime.TryParse（ファイル名に期待される形式が含まれている場合）
            if (DateTime.TryParse(full, CultureInfo.CurrentCulture, DateTimeStyles.AssumeLocal, out var dt))
            {
                // Only the date part is kept, so any parsed time of day is dropped.
                result = dt.Date;
                return true;
            }

            // さらにカルチャを変えて試す（英語、日本語）
            if (DateTime.TryParse(full, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.AssumeLocal, out dt))
            {
                result = dt.Date;
                return true;
            }
            if (DateTime.TryParse(full, CultureInfo.GetCultureInfo("ja-JP"), DateTimeStyles.AssumeLocal, out dt))
            {
                result = dt.Date;
                return true;
            }

            return false;
        }

        #region ヘルパーメソッド

        // 全角数字 → 半角数字、全角記号 → 半角記号の単純正規化
        private static string Normalize(string s)
        {
            // Null or empty input is returned unchanged.
            if (string.IsNullOrEmpty(s)) return s;

            var sb = new StringBuilder(s.Length);
            foreach (var ch in s)
            {
                // 全角数字 '０'(0xFF10) 〜 '９'(0xFF19) を半角に変換
                if (ch >= '\uFF10' && ch <= '\uFF19')
                {
                    // Offset arithmetic: '５' (U+FF15) minus U+FF10 is 5, appended as '5'.
                    sb.Append((char)('0' + (ch - '\uFF10')));
                    continue;
                }

                // 全角括弧
                if (ch == '\uFF08') { sb.Append('('); continue; }
                if (ch == '\uFF09') { sb.Append(')'); continue; }

                // 全角ハイフン・ダッシュ・波ダッシュ等は '-' に統一
                if (ch == '\uFF0D' || ch == '\u2015' || ch == '\u301C' || ch == '\uFF5E')
                {
                    // U+FF0D, U+2015, U+301C and U+FF5E all become '-' so the hyphen-separated
                    // patterns can match them; other full-width symbols, such as a full-width
                    // slash or period, pass through unchanged.
                    sb.Append('-');
                    continue;
                }

                // Whitespace, including the ideographic space that \s also matches, is collapsed
                // to one ASCII space only after the loop.
                sb.Append(ch);
            }
            // 余計な空白を一つにまとめる
            return Regex.Replace(sb.ToString(), @"\s+", " ");
        }

        // マッチグループから year/month/day を取り出す安全なラッパー
        private static bool TryGroupsToInts(Match m, out int year, out int month, out int day)
        {
            // All three outputs start at 0, so a false return leaves zeros.
            year = month = day = 0;
            // Asking for a group name the regex does not define gives a group whose Success is
            // false, which is how a pattern without a year yields year 0.
            var gYear = m.Groups["year"];
            var gMonth = m.Groups["month"];
            var gDay = m.Groups["day"];

            if (gMonth == null || gDay == null) return false;
            if (!int.TryParse(gMonth.Value, out month)) return false;
            if (!int.TryParse(gDay.Value, out day)) return false;

            if (gYear != null && gYear.Success && !string.IsNullOrEmpty(gYear.Value))
            {
                if (!int.TryParse(gYear.Value, out year)) return false;
                // Two-digit years map into 2000 to 2099 ("17" becomes 2017); four-digit years stay
                // as captured.
                if (gYear.Value.Length == 2) year = 2000 + (year % 100);
            }
            else
            {
                year = 0;
            }

            return true;
        }

        // 日付検証（年が0なら2000年として月日を検証する）
        private static bool IsValidDate(int y, int m, int d)
        {
            // Out-of-range month or day is rejected before DaysInMonth or the constructor could
            // throw.
            if (m < 1 || m > 12) return false;
            if (d < 1) return false;
            // Year 0 means unknown and is checked as 2000, a leap year, so February 29 passes when
            // no year was given.
            var ny = y == 0 ? 2000 : y;
            if (d > DateTime.DaysInMonth(ny, m)) return false;
            try
            {
                var dummy = new DateTime(ny, m, d);
                return true;
            }
            catch { return false; }
        }

        // 指定した月日が与えられたとき、基準日に最も近い年を選ぶ（理解しやすいよう LINQ で）
        private static DateTime? ChooseNearestYear(DateTime reference, int month, int day)
        {
            // 候補年範囲を決める（reference.Year - 1, reference.Year, reference.Year + 1）
            var candidateYears = new[] { reference.Year - 1, reference.Year, reference.Year + 1 };

            // 安全に DateTime に変換してリスト化する（LINQ）
            var candidates = candidateYears
                .Select(y => {
                    // An impossible month and day for a given year, such as February 29 in a
                    // non-leap year or month 13, throws here and becomes null, which the Where
                    // step drops.
                    try { return new DateTime(y, month, day).Date; }
                    catch { return (DateTime?)null; }
                })
                .Where(d => d.HasValue)
                .Select(d => d.Value)
                .ToArray();

            // Null when no candidate year accepts the month and day.
            if (!candidates.Any()) return null;

            // ここを LINQ で直感的に表現
            var nearest = candidates
                .OrderBy(d => Math.Abs((d - reference).TotalDays))
                .First();

            // The nearest candidate was chosen by absolute day distance to the full reference
            // value, time of day included; OrderBy is stable, so an exact tie goes to the earlier
            // year.
            return nearest.Date;
        }

        // 英語の月名を数値に変換（Jan → 1 等）
        private static int MonthNameToNumber(string name)
        {
            // Returns 0 for empty or unrecognised names; IsValidDate rejects month 0.
            if (string.IsNullOrEmpty(name)) return 0;
            try
            {
                // DateTime.ParseExact を使って安定して変換（invariant culture）
                var parsed = DateTime.ParseExact(name, new[] { "MMM", "MMMM" }, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces);
                return parsed.Month;
            }
            catch
            {
                // 略語（Jan など）を手動マップするフォールバック
                name = name.ToLowerInvariant();
                // Prefix checks cover abbreviated and full names alike in any case, e.g.
                // "SEPTEMBER" gives 9.
                if (name.StartsWith("jan")) return 1;
                if (name.StartsWith("feb")) return 2;
                if (name.StartsWith("mar")) return 3;
                if (name.StartsWith("apr")) return 4;
                if (name.StartsWith("may")) return 5;
                if (name.StartsWith("jun")) return 6;
                if (name.StartsWith("jul")) return 7;
                if (name.StartsWith("aug")) return 8;
                if (name.StartsWith("sep")) return 9;
                if (name.StartsWith("oct")) return 10;
                if (name.StartsWith("nov")) return 11;
                if (name.StartsWith("dec")) return 12;
            }

            return 0;
        }

        #endregion
    }
}
