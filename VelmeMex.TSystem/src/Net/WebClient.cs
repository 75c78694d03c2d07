using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;

namespace VelmeMex.TSystem.Net
{
    /// <summary>
    /// The company's web site and the services it offers to the programs. A service is called with
    /// an HTTP POST of form fields to BaseUrl/api/&lt;service&gt;; the answer is read back as form
    /// fields. Failures to reach the server are reported as a result, never thrown.
    /// </summary>
    public static class WebClient
    {
        /// <summary>
        /// The web site, without a trailing slash.
        /// </summary>
        public const string BaseUrl = "https://www.vendor.example";

        /// <summary>
        /// The Greek pages of the web site, without a trailing slash.
        /// </summary>
        public const string BaseUrlEl = BaseUrl + "/el";

        /// <summary>
        /// How long a service call may take, in milliseconds.
        /// </summary>
        public static int TimeoutMs { get; set; } = 15000;

        public enum Services
        {
            SetModelsTypeDataExtended,
            SetManufacturersData,
            SetCategoriesData,
            SendErrorReport
        }

        public enum RequestServiceResult
        {
            Unknown,
            RemoteServerNotFound,
            RemoteServerSuccess,
            RemoteServerError
        }

        /// <summary>
        /// The address of a service, e.g. https://www.vendor.example/api/SetManufacturersData.
        /// </summary>
        public static string ServiceUrl(Services service) => $"{BaseUrl}/api/{service}";

        /// <summary>
        /// Posts the data to the service and fills response with the fields of its answer.
        /// RemoteServerNotFound when the server cannot be reached (no connection, unknown host,
        /// time-out), RemoteServerError when it answers with an error status.
        /// </summary>
        public static RequestServiceResult GetResponse(Services service, Dictionary<string, string> data, Dictionary<string, string> response)
        {
            try
            {
                var request = (HttpWebRequest)WebRequest.Create(ServiceUrl(service));
                request.Method = "POST";
                request.ContentType = "application/x-www-form-urlencoded";
                request.Timeout = TimeoutMs;
                request.ReadWriteTimeout = TimeoutMs;
                var body = Encoding.UTF8.GetBytes(EncodeFields(data));
                request.ContentLength = body.Length;
                using (var s = request.GetRequestStream())
                    s.Write(body, 0, body.Length);
                using (var r = (HttpWebResponse)request.GetResponse())
                using (var reader = new StreamReader(r.GetResponseStream(), Encoding.UTF8))
                {
                    var text = reader.ReadToEnd();
                    if (response != null)
                        foreach (var kv in DecodeFields(text))
                            response[kv.Key] = kv.Value;
                }
                return RequestServiceResult.RemoteServerSuccess;
            }
            catch (WebException ex)
            {
                // An answer with an error status is the server's error; no answer at all (no
                // connection, unknown host, time-out, failed TLS) means the server was not reached.
                if (ex.Status == WebExceptionStatus.ProtocolError || ex.Response is HttpWebResponse)
                    return RequestServiceResult.RemoteServerError;
                return RequestServiceResult.RemoteServerNotFound;
            }
            catch (Exception)
            {
                return RequestServiceResult.Unknown;
            }
        }

        /// <summary>
        /// True when the web site answers at all, whatever the status.
        /// </summary>
        public static bool IsServerReachable()
        {
            try
            {
                var request = (HttpWebRequest)WebRequest.Create(BaseUrl);
                request.Method = "HEAD";
                request.Timeout = TimeoutMs;
                using (request.GetResponse()) { }
                return true;
            }
            catch (WebException ex) when (ex.Status == WebExceptionStatus.ProtocolError)
            {
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// "a=1&amp;b=x%20y" from {a:1, b:"x y"}.
        /// </summary>
        public static string EncodeFields(Dictionary<string, string> data)
        {
            if (data == null) return "";
            return string.Join("&", data.Select(kv => Uri.EscapeDataString(kv.Key) + "=" + Uri.EscapeDataString(kv.Value ?? "")));
        }

        /// <summary>
        /// The reverse of EncodeFields; a part without "=" gives a field with an empty value.
        /// </summary>
        public static Dictionary<string, string> DecodeFields(string text)
        {
            var result = new Dictionary<string, string>();
            if (string.IsNullOrEmpty(text)) return result;
            foreach (var part in text.Trim().Split('&'))
            {
                if (part.Length == 0) continue;
                var i = part.IndexOf('=');
                var key = i < 0 ? part : part.Substring(0, i);
                var value = i < 0 ? "" : part.Substring(i + 1);
                result[Uri.UnescapeDataString(key.Replace('+', ' '))] = Uri.UnescapeDataString(value.Replace('+', ' '));
            }
            return result;
        }
    }
}
