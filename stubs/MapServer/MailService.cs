// Part of the server stand-in: the mail gateway (the MailSendGateWay setting), delivering the program's mails to a mailbox folder.
using System.Globalization;
using System.IO;
using System.Text;
using Belmeren.Database;
using MySql.Data.MySqlClient;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Answers the program's Mailer.SendMail, which has written the mail to d_mailsend and asks with the
    /// Param field: its encrypted text "prefix,division,mail id" (the driver overload adds the driver's
    /// code and phone digits, not read here). With the prefix of the MailEncryptPrefix setting and a
    /// d_mailsend row of that id with a recipient (mail_to), the mail is delivered to the mailbox folder as one file "id.txt" (From,
    /// To and Subject lines, an empty line, the body) and the answer is SendOK; anything else is answered
    /// SendNG, which the program counts as a failed send. The database is that of the "Belmeren"
    /// connection string of the server's own settings.
    /// </summary>
    internal sealed class MailService
    {
        private readonly string _mailbox;

        /// <param name="mailbox">The folder the mails are delivered to; made when the first mail comes.</param>
        public MailService(string mailbox)
        {
            _mailbox = mailbox;
        }

        public string Send(string param)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                string prefix;
                using (var command = new MySqlCommand("select value from m_system where search_key = 'MailEncryptPrefix';"))
                {
                    prefix = (db.ExecuteScalar(command) ?? "").ToString();
                }
                var fields = param == null ? null : AreaService.Open(param, prefix);
                int id;
                if (fields == null || fields.Length < 3 || !int.TryParse(fields[2], NumberStyles.Integer, CultureInfo.InvariantCulture, out id))
                {
                    return "SendNG";
                }
                using (var command = new MySqlCommand("select mail_from, mail_to, mail_title, mail_body from d_mailsend where id = @id;"))
                {
                    command.Parameters.AddWithValue("@id", id);
                    using (var table = db.GetDataTable(command))
                    {
                        if (table.Rows.Count == 0 || string.IsNullOrWhiteSpace(table.Rows[0]["mail_to"] as string))
                        {
                            return "SendNG";
                        }
                        var mail = table.Rows[0];
                        Directory.CreateDirectory(_mailbox);
                        File.WriteAllText(Path.Combine(_mailbox, id.ToString(CultureInfo.InvariantCulture) + ".txt"),
                            string.Format("From: {0}\nTo: {1}\nSubject: {2}\n\n{3}", mail["mail_from"], mail["mail_to"], mail["mail_title"], mail["mail_body"]),
                            new UTF8Encoding(false));
                    }
                }
            }
            return "SendOK";
        }
    }
}
