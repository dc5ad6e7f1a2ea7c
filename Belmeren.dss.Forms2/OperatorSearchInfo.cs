/*
 * Sends operator search criteria to a web service and returns the reply as a table. The four
 * properties hold the criteria. GetRequestXml wraps them in a DocumentElement with one child
 * element each. GetTable passes that text and the configured URI to XmlRequester.GetXml, loads the
 * returned XML into a DataSet with an inferred schema, and returns its first table.
 */
using System.Data;
using System.IO;
using System.Security;
using System.Text;
using System.Xml;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    ///     オペレーター検索情報
    /// </summary>
    public sealed class OperatorSearchInfo
    {
        /// <summary>
        ///     WebAPIのターゲットURI
        /// </summary>
        // The operator service's address is a setting (m_system).
        private static System.Uri _targetUrl => new System.Uri(SystemInfo.Value("OperatorSelectUrl"));

        /// <summary>
        ///     部署ID
        /// </summary>
        private int m_divisionID;

        /// <summary>
        ///     オペレーターコード情報
        /// </summary>
        private string m_operatorCode;

        /// <summary>
        ///     オペレーター名
        /// </summary>
        private string m_operatorName;

        /// <summary>
        /// Kana search term; like the code and name, it is XML-escaped when the request is built.
        /// </summary>
        private string m_operatorNameKana;

        public int DivisionId
        {
            get { return m_divisionID; }
            set { m_divisionID = value; }
        }

        public string OperatorCode
        {
            get { return m_operatorCode; }
            set { m_operatorCode = value; }
        }

        public string OperatorName
        {
            get { return m_operatorName; }
            set { m_operatorName = value; }
        }

        public string OperatorNameKana
        {
            get { return m_operatorNameKana; }
            set { m_operatorNameKana = value; }
        }

        /// <summary>
        ///     オペレーター情報を取得する
        /// </summary>
        public DataTable GetTable()
        {
            // _targetUrl builds a new Uri from the setting on every access; a malformed value
            // makes the Uri constructor throw here, before any request is made.
            var xml = XmlRequester.GetXml(_targetUrl, GetRequestXml());

            var dataSet = new DataSet();
            // The reader rejects DTDs in the reply and has no resolver, so parsing resolves no
            // external resources.
            var settings = new XmlReaderSettings {DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null};
            using (var reader = XmlReader.Create(new StringReader(xml), settings))
            {
                // InferSchema derives tables from the reply's element structure: repeated row
                // elements become DataRows, and their child elements become string columns.
                dataSet.ReadXml(reader, XmlReadMode.InferSchema);
            }

            // If the reply infers no table, an empty table is returned.
            return dataSet.Tables.Count > 0 ? dataSet.Tables[0] : new DataTable();
        }

        /// <summary>
        ///     リクエストのXMLデータを取得する
        /// </summary>
        public string GetRequestXml()
        {
            // A null criterion still produces its element: SecurityElement.Escape returns null for
            // null, which concatenates as nothing, giving <OperatorCode></OperatorCode>.
            var build = new StringBuilder();
            build.AppendLine("<DocumentElement>");

            // DivisionId is written as a plain integer, 0 when it was never set.
            build.AppendLine(string.Format("    <DivisionId>{0}</DivisionId>", m_divisionID));
            // Escape replaces XML special characters with entities, so "A&B" is sent as "A&amp;B"
            // and cannot break the document.
            build.AppendLine("    <OperatorCode>" + SecurityElement.Escape(m_operatorCode) + "</OperatorCode>");
            build.AppendLine("    <OperatorName>" + SecurityElement.Escape(m_operatorName) + "</OperatorName>");
            build.AppendLine("    <OperatorNameKana>" + SecurityElement.Escape(m_operatorNameKana) + "</OperatorNameKana>");

            build.AppendLine("</DocumentElement>");

            return build.ToString();
        }
    }
}
