// Part of the server stand-in: the HTTP listener and the mapping of paths to services.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Listens on 127.0.0.1. Map requests go to /map/ (the MapServerURL setting), area price
    /// requests to /area/ (the AreaPriceURL setting) and operator requests to /sys/m_operator_*.php (the
    /// OperatorSelectUrl and OperatorUpdateUrl settings): form posts answered with XML. Tax requests go to
    /// /sys/, the news page to /info and mails to /mail/send (the MailSendGateWay setting), asked with a
    /// query string.
    /// </summary>
    public sealed class Server : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly SearchService _search;
        private readonly RouteService _route;
        private readonly AreaService _area;
        private readonly TaxService _tax = new TaxService();
        private readonly NewsService _news = new NewsService();
        private readonly OperatorService _operator = new OperatorService();
        private readonly MailService _mail;
        private readonly Thread _thread;

        /// <param name="port">Port on 127.0.0.1.</param>
        /// <param name="placesPath">The table of places (places.txt).</param>
        /// <param name="mailbox">The folder the mail gateway delivers to.</param>
        public Server(int port, string placesPath, string mailbox)
        {
            var places = new PlaceTable(placesPath);
            _search = new SearchService(places);
            _route = new RouteService(places);
            _area = new AreaService(places);
            _mail = new MailService(mailbox);
            _listener.Prefixes.Add(string.Format("http://127.0.0.1:{0}/", port));
            _listener.Start();
            _thread = new Thread(Listen) { IsBackground = true, Name = "MapServer" };
            _thread.Start();
        }

        public void Dispose()
        {
            _listener.Close();
        }

        private void Listen()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = _listener.GetContext();
                }
                catch (HttpListenerException)
                {
                    return;
                }
                catch (ObjectDisposedException)
                {
                    return;
                }
                catch (InvalidOperationException)
                {
                    return;
                }
                Answer(context);
            }
        }

        private void Answer(HttpListenerContext context)
        {
            var response = context.Response;
            try
            {
                string body;
                using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                {
                    body = reader.ReadToEnd();
                }
                var fields = ParseForm(body);
                foreach (var field in ParseForm(context.Request.Url.Query.TrimStart('?')))
                {
                    fields[field.Key] = field.Value;
                }
                var answer = Dispatch(context.Request.Url.AbsolutePath.TrimEnd('/'), fields);
                if (answer == null)
                {
                    response.StatusCode = 400;
                    response.Close();
                    return;
                }
                var bytes = Encoding.UTF8.GetBytes(answer);
                response.ContentType = answer.StartsWith("<html", StringComparison.Ordinal) ? "text/html; charset=utf-8"
                    : answer.StartsWith("<", StringComparison.Ordinal) ? "text/xml; charset=utf-8" : "text/plain; charset=utf-8";
                response.ContentLength64 = bytes.Length;
                response.OutputStream.Write(bytes, 0, bytes.Length);
                response.Close();
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ex);
                try
                {
                    response.StatusCode = 500;
                    response.Close();
                }
                catch (Exception)
                {
                }
            }
        }

        /// <summary>
        /// The answer's text, or null for an unknown path or an unreadable request.
        /// </summary>
        private string Dispatch(string path, IDictionary<string, string> fields)
        {
            string name;
            fields.TryGetValue("name", out name);
            XElement answer = null;
            if (path.StartsWith("/area", StringComparison.Ordinal))
            {
                string param;
                var document = fields.TryGetValue("Param", out param) ? _area.Price(param) : null;
                return document == null ? null : document.Declaration + Environment.NewLine + document.ToString();
            }
            if (path == "/sys/m_operator_select.php" || path == "/sys/m_operator_update2.php")
            {
                string param;
                if (!fields.TryGetValue("Param", out param))
                {
                    return null;
                }
                return path == "/sys/m_operator_select.php" ? _operator.Select(param) : _operator.Update(param);
            }
            if (path == "/mail/send")
            {
                string param;
                fields.TryGetValue("Param", out param);
                return _mail.Send(param);
            }
            if (path == "/info")
            {
                return _news.Page(fields);
            }
            if (path == "/sys/getTax.php")
            {
                answer = _tax.Rate(fields);
            }
            else if (path == "/sys/getInclusive.php")
            {
                answer = _tax.Inclusive(fields);
            }
            else if (path.EndsWith("/version", StringComparison.Ordinal))
            {
                answer = _search.Version();
            }
            else if (path.EndsWith("/search/justify", StringComparison.Ordinal))
            {
                answer = _search.Justify(name);
            }
            else if (path.EndsWith("/search/ok", StringComparison.Ordinal))
            {
                answer = _search.IsKnown(name);
            }
            else if (path.EndsWith("/search/upper", StringComparison.Ordinal))
            {
                answer = _search.Upper(name);
            }
            else if (path.EndsWith("/search/lower", StringComparison.Ordinal))
            {
                string max;
                fields.TryGetValue("max", out max);
                answer = _search.Lower(name, max);
            }
            else if (path.EndsWith("/search/bearing", StringComparison.Ordinal))
            {
                answer = _search.Bearing(name);
            }
            else if (path.EndsWith("/search/name", StringComparison.Ordinal))
            {
                string x, y;
                fields.TryGetValue("x", out x);
                fields.TryGetValue("y", out y);
                answer = _search.NameAt(x, y);
            }
            else if (path.EndsWith("/route", StringComparison.Ordinal))
            {
                answer = _route.Compute(fields);
            }
            return answer == null ? null : answer.ToString();
        }

        /// <summary>
        /// Fields of an application/x-www-form-urlencoded body; "+" stands for a space.
        /// </summary>
        private static IDictionary<string, string> ParseForm(string body)
        {
            var fields = new Dictionary<string, string>();
            foreach (var pair in body.Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries))
            {
                var index = pair.IndexOf('=');
                var key = index < 0 ? pair : pair.Substring(0, index);
                var value = index < 0 ? "" : pair.Substring(index + 1);
                fields[Uri.UnescapeDataString(key.Replace('+', ' '))] = Uri.UnescapeDataString(value.Replace('+', ' '));
            }
            return fields;
        }
    }
}
