// Part of the server stand-in: the navigator's news page (the NavigatorInfoUrl setting).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Answers /info?division=nnnn with the news page the navigator shows: a page naming the division
    /// and the day it was asked for. "{0}" stands for the program's folder, which the navigator fills in.
    /// </summary>
    public sealed class NewsService
    {
        public string Page(IDictionary<string, string> fields)
        {
            string division;
            fields.TryGetValue("division", out division);
            return "<html><head><meta charset=\"utf-8\"><title>お知らせ</title></head><body>"
                + "<img src=\"{0}mivetia_logo.jpg\" alt=\"\"><br>"
                + "<font>" + DateTime.Today.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture) + " 区分 "
                + WebUtility.HtmlEncode(division ?? "") + " のお知らせはありません。</font>"
                + "</body></html>";
        }
    }
}
