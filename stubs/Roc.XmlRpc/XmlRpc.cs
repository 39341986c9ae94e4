// Stand-in for the Roc.XmlRpc client, written for this project: only the members the phone app
// calls. A small real XML-RPC client: Send() POSTs a methodCall over HTTP and parses the
// methodResponse (struct, array, string, int, boolean, double, dateTime, base64, nil; a fault).
using System;
using System.Collections;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Xml.Linq;

namespace Roc.XmlRpc
{
    public class XmlRpcRequest
    {
        readonly string url;
        readonly IWebProxy proxy;
        readonly int timeoutMs;

        public XmlRpcRequest(string url, IWebProxy proxy, int timeoutMs)
        {
            this.url = url;
            this.proxy = proxy;
            this.timeoutMs = timeoutMs;
        }

        public string MethodName { get; set; }
        public ArrayList Params { get; } = new ArrayList();

        /// <summary>Returns the response, or null when the server can't be reached or answers no methodResponse.</summary>
        public XmlRpcResponse Send()
        {
            var call = new XElement("methodCall", new XElement("methodName", MethodName),
                new XElement("params", Params.Cast<object>().Select(p => new XElement("param", ToValue(p)))));
            try
            {
                using var handler = new HttpClientHandler { Proxy = proxy, UseProxy = proxy != null };
                using var client = new HttpClient(handler) { Timeout = TimeSpan.FromMilliseconds(timeoutMs) };
                using var content = new StringContent(new XDeclaration("1.0", "utf-8", null) + call.ToString(), Encoding.UTF8, "text/xml");
                using var response = client.Send(new HttpRequestMessage(HttpMethod.Post, url) { Content = content });
                if (!response.IsSuccessStatusCode) return null;
                var body = XDocument.Load(response.Content.ReadAsStream()).Root;
                var fault = body.Element("fault");
                if (fault != null) return new XmlRpcResponse(FromValue(fault.Element("value")), true);
                return new XmlRpcResponse(FromValue(body.Element("params")?.Element("param")?.Element("value")), false);
            }
            catch (Exception ex) when (ex is HttpRequestException || ex is System.Threading.Tasks.TaskCanceledException || ex is System.Xml.XmlException || ex is InvalidOperationException)
            {
                return null;
            }
        }

        static XElement ToValue(object o)
        {
            XElement typed = o switch
            {
                null => new XElement("nil"),
                string s => new XElement("string", s),
                bool b => new XElement("boolean", b ? "1" : "0"),
                int i => new XElement("int", i),
                double d => new XElement("double", d.ToString(CultureInfo.InvariantCulture)),
                DateTime t => new XElement("dateTime.iso8601", t.ToString("yyyyMMdd'T'HH:mm:ss", CultureInfo.InvariantCulture)),
                byte[] bytes => new XElement("base64", Convert.ToBase64String(bytes)),
                IDictionary dict => new XElement("struct", dict.Keys.Cast<object>().Select(k =>
                    new XElement("member", new XElement("name", k.ToString()), ToValue(dict[k])))),
                IEnumerable list => new XElement("array", new XElement("data", list.Cast<object>().Select(ToValue))),
                _ => new XElement("string", Convert.ToString(o, CultureInfo.InvariantCulture)),
            };
            return new XElement("value", typed);
        }

        static object FromValue(XElement value)
        {
            if (value == null) return null;
            var typed = value.Elements().FirstOrDefault();
            if (typed == null) return value.Value;  // no type element: a string
            var text = typed.Value;
            switch (typed.Name.LocalName)
            {
                case "string": return text;
                case "i4": case "int": return int.Parse(text.Trim(), CultureInfo.InvariantCulture);
                case "boolean": return text.Trim() == "1";
                case "double": return double.Parse(text.Trim(), CultureInfo.InvariantCulture);
                case "dateTime.iso8601": return DateTime.ParseExact(text.Trim(), new[] { "yyyyMMdd'T'HH:mm:ss", "yyyy-MM-dd'T'HH:mm:ss" }, CultureInfo.InvariantCulture, DateTimeStyles.None);
                case "base64": return Convert.FromBase64String(text.Trim());
                case "nil": return null;
                case "struct":
                    var table = new Hashtable();
                    foreach (var member in typed.Elements("member"))
                        table[member.Element("name").Value] = FromValue(member.Element("value"));
                    return table;
                case "array":
                    return new ArrayList(typed.Element("data").Elements("value").Select(FromValue).ToList());
                default: return text;
            }
        }
    }

    public class XmlRpcResponse
    {
        public XmlRpcResponse(object value, bool isFault) { Value = value; IsFault = isFault; }

        /// <summary>The returned value; for a fault, its struct (faultCode, faultString).</summary>
        public object Value { get; }
        public bool IsFault { get; }
    }
}
