/*
 * Sends one encrypted form field to a URL by POST and returns the response body as UTF-8 text,
 * with error lines removed. GetXml joins a fixed key, the caller's value and the current local
 * time to the second with commas. It passes that string through Cryptic.Encrypt, URL-encodes the
 * result as the Param field and writes it as the request body. CheckXml then drops response lines
 * that begin with HTML error markup.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;
using Belmeren.Tools.Utilities;
using System.Web;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// XMLを要求するクラスの基本クラスです。
    /// </summary>
    public abstract class XmlRequester
    {
        /// <summary>
        /// 指定したURL上のXMLを取得します。
        /// </summary>
        /// <param name="targetUrl">XML取得ページのURL</param>
        /// <param name="value">対象日時</param>
        public static string GetXml(Uri targetUrl, string value)
        {
            var xml = "";
            var encoding = Encoding.UTF8;
            var query = new StringBuilder();
            query.Append("mojimoji,"); // key
            query.Append(value); // value
            query.Append(",");
            // "HH" is the 24-hour clock, so 09:00 and 21:00 format as
            // "09" and "21".
            query.Append(DateTime.Now.ToString("yyyyMMddHHmmss"));
            var encrypted = Cryptic.Encrypt(query.ToString());
            var param = "Param=" + HttpUtility.UrlEncode(encrypted, encoding);
            // UrlEncode has already escaped every non-ASCII character as %XX, so ASCII bytes carry
            // the whole body, and their count is the ContentLength set below.
            var bufferArray = Encoding.ASCII.GetBytes(param);

            // リクエストストリーム取得
            var httpRequest = WebUtilities.CreateWebRequest(targetUrl);
            httpRequest.Method = "POST";
            httpRequest.ContentType = "application/x-www-form-urlencoded";
            httpRequest.ContentLength = bufferArray.Length;
            // The body is written and the request stream closed before GetResponse is requested.
            using (var stream = httpRequest.GetRequestStream())
            {
                stream.Write(bufferArray, 0, bufferArray.Length);
            }

            // リスポンスストリーム取得
            using (var stream = httpRequest.GetResponse().GetResponseStream())
            using (var reader = new StreamReader(stream, encoding))
            {
                xml = reader.ReadToEnd();
            }
            xml = CheckXml(xml);
            return xml;
        }

        /// <summary>
        /// エラー行があった場合に削除します。
        /// </summary>
        private static string CheckXml(string xml)
        {
            // XMLでは無い場合（XMLでエラー）
            if (string.IsNullOrEmpty(xml))
            {
                return xml;
            }

            // エラー行を取る
            var rows = new string[] { "\r\n", "\n" };
            // "\r\n" is listed before "\n" so that a CRLF pair splits as a single break; a lone
            // "\r" stays inside its line.
            string[] bufferArray = xml.Split(rows, StringSplitOptions.None);
            var stringBuilder = new StringBuilder();
            foreach (string buffer in bufferArray)
            {
                // IndexOf == 0 means the line starts with the tag, so "<b>Warning" is dropped
                // while "x<br />" is kept; IndexOf returns -1 when the tag is absent.
                if (buffer.IndexOf("<br />") != 0 && buffer.IndexOf("<b>") != 0)
                {
                    // AppendLine ends every kept line with Environment.NewLine, so line endings
                    // are normalised and a final newline is added: "a\n<br />b\nc" becomes "a" and
                    // "c", each followed by a newline.
                    stringBuilder.AppendLine(buffer);
                }
            }
            return stringBuilder.ToString();
        }
    }
}
