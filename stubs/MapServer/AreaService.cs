// Part of the map server stand-in: the area price service, answering the program's encrypted area requests.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Linq;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Area price of a trip through addresses. The request's Param field is the program's
    /// encrypted text "mojimoji,division,pattern,&lt;Area&gt;&lt;Address&gt;...&lt;/Area&gt;,timestamp".
    /// Each leg between two addresses costs, by the places they lie in:
    /// <list type="bullet">
    /// <item>same city or ward: 2000 yen;</item>
    /// <item>same prefecture: 3000 yen plus 60 yen per road km;</item>
    /// <item>other prefecture: 5000 yen plus 90 yen per road km;</item>
    /// </list>
    /// where a road km is 1.25 straight km. The sum grows by 10% for each pattern above 1 and is
    /// rounded up to 100 yen. A trip through more than two addresses is priced in steps (Result true).
    /// </summary>
    internal sealed class AreaService
    {
        private const string Key = "mojimoji";

        private readonly PlaceTable _places;

        public AreaService(PlaceTable places)
        {
            _places = places;
        }

        /// <summary>
        /// The price answer, or null when the request cannot be read.
        /// </summary>
        public XDocument Price(string param)
        {
            var fields = Open(param);
            int division;
            int pattern;
            if (fields == null || fields.Length < 5
                || !int.TryParse(fields[1], NumberStyles.Integer, CultureInfo.InvariantCulture, out division)
                || !int.TryParse(fields[2], NumberStyles.Integer, CultureInfo.InvariantCulture, out pattern))
            {
                return null;
            }

            var area = ParseXml(fields, 3);
            if (area == null)
            {
                return null;
            }

            var addresses = area.Elements("Address").Select(a => a.Value.Trim()).Where(a => a.Length > 0).ToList();
            var places = new List<Place>();
            foreach (var address in addresses)
            {
                var match = _places.Match(address);
                if (match == null)
                {
                    return Answer(new XElement("Result", "false"),
                                  new XElement("ErrMsg", string.Format("住所「{0}」はエリアに登録されていません。", address)));
                }
                places.Add(match.Place);
            }
            if (places.Count < 2)
            {
                return Answer(new XElement("Result", "false"), new XElement("ErrMsg", "出発地と到着地の住所が必要です。"));
            }

            decimal price = 0;
            var ferry = false;
            for (var i = 0; i < places.Count - 1; i++)
            {
                var from = places[i];
                var to = places[i + 1];
                var roadKm = (decimal)(Geo.Distance(from.Latitude, from.Longitude, to.Latitude, to.Longitude) * 1.25 / 1000);
                if (from.City == to.City)
                {
                    price += 2000;
                }
                else if (from.Prefecture == to.Prefecture)
                {
                    price += 3000 + 60 * roadKm;
                }
                else
                {
                    price += 5000 + 90 * roadKm;
                }
                ferry |= from.Land != to.Land;
            }
            price *= 1 + 0.1m * Math.Max(0, pattern - 1);
            price = Math.Ceiling(price / 100) * 100;

            var answer = Answer(new XElement("Result", places.Count > 2 ? "true" : "false"),
                                new XElement("Price", price.ToString("0", CultureInfo.InvariantCulture)));
            if (ferry)
            {
                answer.Root.Add(new XElement("Comment", "フェリー区間を含みます。船賃は含まれていません。"));
            }
            return answer;
        }

        /// <summary>
        /// Reverses the program's encryption: AES-256 CBC with a key made from the shared pass
        /// phrase by PBKDF2, the IV before the cipher text, in URL-safe Base64 without padding.
        /// </summary>
        /// <summary>
        /// The fields of a request (the key first), or null when it cannot be read or holds another key
        /// than <paramref name="key"/> (the area and operator requests' own by default).
        /// </summary>
        internal static string[] Open(string param, string key = Key)
        {
            string text;
            try
            {
                text = Decrypt(param);
            }
            catch (FormatException)
            {
                return null;
            }
            catch (CryptographicException)
            {
                return null;
            }
            var fields = text.Split(',');
            return fields[0] == key ? fields : null;
        }

        /// <summary>
        /// The XML from the field at start up to the last field, or null when it is not XML.
        /// </summary>
        internal static XElement ParseXml(string[] fields, int start)
        {
            try
            {
                return XElement.Parse(string.Join(",", fields, start, fields.Length - start - 1));
            }
            catch (System.Xml.XmlException)
            {
                return null;
            }
        }

        internal static string Decrypt(string value)
        {
            var base64 = value.Replace('-', '+').Replace('_', '/');
            base64 = base64.PadRight(base64.Length + (4 - base64.Length % 4) % 4, '=');
            var data = Convert.FromBase64String(base64);
            if (data.Length < 32)
            {
                throw new FormatException("The text is too short.");
            }
            using (var aes = Aes.Create())
            using (var key = new Rfc2898DeriveBytes("Belmeren.Tools.Utilities.Cryptic", Encoding.ASCII.GetBytes("Belmeren"), 1000))
            {
                aes.Key = key.GetBytes(32);
                aes.IV = data.Take(16).ToArray();
                aes.Mode = CipherMode.CBC;
                aes.Padding = PaddingMode.PKCS7;
                using (var decryptor = aes.CreateDecryptor())
                {
                    var plain = decryptor.TransformFinalBlock(data, 16, data.Length - 16);
                    return Encoding.UTF8.GetString(plain);
                }
            }
        }

        private static XDocument Answer(params object[] content)
        {
            return new XDocument(new XDeclaration("1.0", "UTF-8", null), new XElement("AreaPrice", content));
        }
    }
}
