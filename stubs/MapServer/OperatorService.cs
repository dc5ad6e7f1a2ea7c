// Part of the server stand-in: the operator service (the OperatorSelectUrl and OperatorUpdateUrl settings), on m_operator.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using Belmeren.Database;
using MySql.Data.MySqlClient;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Answers the operator select and update requests of the program's OperatorSearchInfo and
    /// OperatorUpdateInfo from the database (the "Belmeren" connection string of the server's own
    /// settings). The request's Param field is the program's encrypted text "mojimoji,&lt;xml&gt;,timestamp".
    /// <list type="bullet">
    /// <item>select: &lt;DocumentElement&gt; with DivisionId, OperatorCode, OperatorName and
    /// OperatorNameKana; answers the operators of that division whose code, name and kana are those
    /// given, one m_operator element each (id, division_id, operator_code, operator_mei,
    /// operator_mei_kana, passwd);</item>
    /// <item>update: the rows of such an answer as changed by the program; each operator's name, kana
    /// and password are written by its id. Answers Result true, or false with ErrMsg.</item>
    /// </list>
    /// </summary>
    internal sealed class OperatorService
    {
        /// <summary>The operators asked for, or null when the request cannot be read.</summary>
        public string Select(string param)
        {
            var request = Read(param);
            if (request == null)
            {
                return null;
            }
            int division;
            if (!int.TryParse((string)request.Element("DivisionId"), out division))
            {
                return null;
            }

            var sql = new StringBuilder("select id, division_id, operator_code, operator_mei, operator_mei_kana, password as passwd from m_operator where sakujo_flg = 0 and division_id = @division");
            var command = new MySqlCommand();
            command.Parameters.AddWithValue("@division", division);
            foreach (var criterion in new[] { new[] { "OperatorCode", "operator_code" }, new[] { "OperatorName", "operator_mei" }, new[] { "OperatorNameKana", "operator_mei_kana" } })
            {
                var element = request.Element(criterion[0]);
                if (element != null)
                {
                    sql.AppendFormat(" and {0} = @{0}", criterion[1]);
                    command.Parameters.AddWithValue("@" + criterion[1], element.Value);
                }
            }
            sql.Append(" order by id;");
            command.CommandText = sql.ToString();

            var answer = new XElement("DocumentElement");
            using (command)
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            using (var table = db.GetDataTable(command))
            {
                foreach (System.Data.DataRow row in table.Rows)
                {
                    answer.Add(new XElement("m_operator", table.Columns.Cast<System.Data.DataColumn>()
                        .Select(column => new XElement(column.ColumnName, row[column].ToString()))));
                }
            }
            return answer.ToString();
        }

        /// <summary>The result of writing the rows, or null when the request cannot be read.</summary>
        public string Update(string param)
        {
            var request = Read(param);
            if (request == null)
            {
                return null;
            }
            var rows = request.Elements().ToList();
            if (rows.Count == 0)
            {
                return Answer(false, "更新するオペレーターがありません。");
            }
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                db.BeginTransaction();
                foreach (var row in rows)
                {
                    int id;
                    if (!int.TryParse((string)row.Element("id"), out id))
                    {
                        db.Rollback();
                        return Answer(false, "オペレーターIDがありません。");
                    }
                    using (var command = new MySqlCommand("update m_operator set operator_mei = @name, operator_mei_kana = @kana, password = @password where id = @id and sakujo_flg = 0;"))
                    {
                        command.Parameters.AddWithValue("@name", (string)row.Element("operator_mei") ?? "");
                        command.Parameters.AddWithValue("@kana", (string)row.Element("operator_mei_kana") ?? "");
                        command.Parameters.AddWithValue("@password", (string)row.Element("passwd") ?? "");
                        command.Parameters.AddWithValue("@id", id);
                        // Rows count as found even when nothing changed (the connection's default).
                        if (db.ExecuteNonQuery(command) == 0)
                        {
                            db.Rollback();
                            return Answer(false, string.Format("オペレーター (ID {0}) が見つかりません。", id));
                        }
                    }
                }
                db.Commit();
            }
            return Answer(true, null);
        }

        /// <summary>The request's XML, or null when it cannot be read.</summary>
        private static XElement Read(string param)
        {
            var fields = AreaService.Open(param);
            return fields == null || fields.Length < 3 ? null : AreaService.ParseXml(fields, 1);
        }

        private static string Answer(bool result, string message)
        {
            var answer = new XElement("Response", new XElement("Result", result ? "true" : "false"));
            if (message != null)
            {
                answer.Add(new XElement("ErrMsg", message));
            }
            return answer.ToString();
        }
    }
}
