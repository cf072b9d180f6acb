using System;
using System.Configuration;
using System.Diagnostics;

namespace JalroNex
{
    /// <summary>
    /// Opens a contract document of the document service (055 frmGlömej.TreeViewDoubleClick: New JalroNex.Class1).
    /// </summary>
    public class Class1
    {
        /// <summary>
        /// Base address of document server serverId: the setting jalronex_server&lt;serverId&gt;, else
        /// jalronex_url (environment variable or app setting); without one, this machine.
        /// </summary>
        public static string ServerUrl(int serverId)
        {
            return (Setting("jalronex_server" + serverId) ?? Setting("jalronex_url") ?? "http://127.0.0.1:8780").TrimEnd('/');
        }

        private static string Setting(string name)
        {
            return Environment.GetEnvironmentVariable(name.ToUpperInvariant()) ?? ConfigurationManager.AppSettings[name];
        }

        /// <summary>
        /// Signs in with user and pw on server serverId and opens the document xmlid in the browser
        /// with the web ticket the sign-in gave. Returns false when the sign-in fails.
        /// </summary>
        public bool Class2(string xmlid, string user, string pw, int serverId)
        {
            LoginForm lf = new LoginForm(user, pw, ServerUrl(serverId));
            lf.apikey = Setting("jalronex_apikey") ?? "";
            if (!lf.Login()) return false;
            Process.Start(lf.server + "/case/" + Uri.EscapeDataString(xmlid) + "?webticket=" + Uri.EscapeDataString(lf.webticket ?? ""));
            return true;
        }
    }
}
