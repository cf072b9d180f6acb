using System.IO;
using System.Net;
using System.Text;

namespace JalroNex
{
    /// <summary>
    /// Sign-in to the document service.
    /// </summary>
    public static class Authentication
    {
        /// <summary>
        /// Posts the form-encoded body to url and returns the reply text (JSON with the tickets).
        /// A refused sign-in returns the service's error text, or "Login failed: " and the reason
        /// when no reply came.
        /// </summary>
        public static string Login(string url, string body)
        {
            WebClient client = new WebClient();
            client.Encoding = Encoding.UTF8;
            client.Headers[HttpRequestHeader.ContentType] = "application/x-www-form-urlencoded";
            try
            {
                return client.UploadString(url, "POST", body);
            }
            catch (WebException we)
            {
                if (we.Response != null)
                {
                    using (var reader = new StreamReader(we.Response.GetResponseStream()))
                    {
                        string resp = reader.ReadToEnd();
                        if (resp.Length > 0) return resp;
                    }
                }
                return "Login failed: " + we.Message;
            }
        }
    }
}
