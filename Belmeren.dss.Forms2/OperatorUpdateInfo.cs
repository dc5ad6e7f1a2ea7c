/*
 * Sends one operator's row from a DataTable to an action server as XML and, when the server
 * reports success, stores the operator's sender value in MySQL. Update builds the request through
 * GetRequestXml, which narrows the table to the row whose id equals OperatorId and serializes it.
 * It then sends the request through XmlRequester.GetXml to the URL read from SystemInfo and reads
 * the first Result and ErrMsg elements of the reply. OperatorId and Sender must be set before
 * calling Update, because the row filter and the final upsert both read them.
 */
using System;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml;
using MySql.Data.MySqlClient;
using Belmeren.Tools.Presentation;
using Belmeren.Tools.Win32;
using Belmeren.Database;
using Belmeren.dss.Forms.Properties;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    /// オペレータ更新情報
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    public sealed class OperatorUpdateInfo
    {
        #region fields

        /// <summary>
        /// The expression-bodied property builds a new Uri on every access, so the
        /// "OperatorUpdateUrl" setting is read again for each request.
        /// </summary>
        private static Uri _targetUrl => new Uri( SystemInfo.Value( "OperatorUpdateUrl" ) );
        private int _DivisionId;

        /// <summary>
        /// Set only by Update, and only when the reply contains an ErrMsg element, so a reply
        /// without one leaves the message from an earlier call in place.
        /// </summary>
        private string _ErrorMessage;

        private int _OperatorId;

        private string _Sender;
        #endregion

        #region public properties

        /// <summary>
        /// 部門ＩＤ
        /// </summary>
        public int DivisionId
        {
            get
            {
                return _DivisionId;
            }
            set
            {
                _DivisionId = value;
            }
        }

        /// <summary>
        /// エラーメッセージ
        /// </summary>
        public string ErrorMessage
        {
            get
            {
                return _ErrorMessage;
            }
        }

        /// <summary>
        /// オペレータID
        /// </summary>
        public int OperatorId
        {
            get
            {
                return _OperatorId;
            }
            set
            {
                _OperatorId = value;
            }
        }

        /// <summary>
        /// 送信機
        /// </summary>
        public string Sender
        {
            get
            {
                return _Sender;
            }
            set
            {
                // The static object.Equals handles null on either side, so assigning the current
                // value, including null again, leaves the field untouched.
                if ( Equals( _Sender, value ) )
                {
                    return;
                }
                _Sender = value;
            }
        }
        #endregion

        #region private methods

        /// <summary>
        /// Actionserverに要求するXMLを作成する
        /// <param name="table">操作を行った行を取得しているデータテーブル</param>
        /// </summary>
        [SuppressMessage( "Microsoft.Reliability", "CA2000:DisposeObjectsBeforeLosingScope" )]
        private string GetRequestXml( DataTable table )
        {
            var xml = "";

            using (var stringWriter = new StringWriter())
            using (var textWriter = new XmlTextWriter( stringWriter ))
            {
                // The table written out is the filtered copy, so the XML holds only the rows whose
                // id matches OperatorId, not the whole input table.
                var dataTable = GetCurrentRowToTable( table );
                dataTable.WriteXml( textWriter );
            
                // The text is taken from the StringWriter after WriteXml has finished and before
                // the writers are disposed.
                xml = stringWriter.ToString();
            }

            return xml;
        }

        /// <summary>
        /// 要求するXMLを作成する
        /// <param name="table">対象のデータテーブル</param>
        /// </summary>
        private DataTable GetCurrentRowToTable( DataTable table )
        {
            // The filter is set on the caller's own DefaultView and stays there after this
            // returns; for example, OperatorId 7 gives "id = 7", which requires an id column.
            table.DefaultView.RowFilter = string.Format( "id = {0}", _OperatorId.ToString() );

            // ToTable copies only the rows visible through the filter into a new table.
            return table.DefaultView.ToTable();
        }
        #endregion

        #region public methods

        /// <summary>
        /// オペレータコマンドを更新を依頼する
        /// <return>登録結果が成功か失敗でを返す</return>
        /// </summary>
        [SuppressMessage( "Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes" )]
        public bool Update( DataTable table )
        {
            var result = false;
            // The request XML is built first, then the reply string is parsed; a reply that is not
            // well-formed XML makes XDocument.Parse throw.
            var xml = XmlRequester.GetXml( _targetUrl, GetRequestXml( table ) );
            var responseDocument = System.Xml.Linq.XDocument.Parse( xml );

            var results = from errElement in responseDocument.Descendants( "Result" )
                          select errElement.Value;

            if (results != null && results.Any())
            {
                // Only the first Result element counts, and bool.Parse throws FormatException
                // unless its text is "true" or "false" in any letter case.
                result = bool.Parse( results.First() );
            }

            var errMsgs = from errElement in responseDocument.Descendants( "ErrMsg" )
                          select errElement.Value;

            if (errMsgs != null && errMsgs.Any())
            {
                _ErrorMessage = errMsgs.First();
            }
                
            // The sender is written to the database only after the server confirms success, so a
            // failed update leaves m_operator_sender unchanged.
            if (result)
            {
                UpdataSender( Sender );
            }

            return result;
        }

        /// <summary>
        /// 送信機を更新する
        /// <return>なし</return>
        /// </summary>
        [SuppressMessage( "Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes" )]
        [SuppressMessage("Microsoft.Design", "CA1054:UriParametersShouldNotBeStrings")]
        private void UpdataSender( string sender )
        {
            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName( query, MethodBase.GetCurrentMethod() );

            // Upsert: inserts a row for the operator, or overwrites info when a row with the same
            // key already exists.
            query.AppendLine( "insert into m_operator_sender " );
            query.AppendLine( "	( operator_id, info ) " );
            query.AppendLine( "value " );
            query.AppendLine( "	( @operator_id, @info ) " );
            query.AppendLine( "on duplicate key update " );
            query.AppendLine( "	operator_id = @operator_id, info = @info; " );

            using (var command = new MySqlCommand( query.ToString() ))
            {
                command.Parameters.AddWithValue( "@info", sender );
                command.Parameters.AddWithValue( "@operator_id", OperatorId );

                // Each call opens its own connection and disposes it after the single statement.
                using (var db = MySqlFacade.Create( ConnectionInfo.ConnectionString ))
                {
                    db.ExecuteNonQuery( command );
                }
            }
        }
        #endregion
    }
}
