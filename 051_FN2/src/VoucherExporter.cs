extern alias oledb;
using System;
using System.Collections.Generic;
using System.Configuration;
using oledb::System.Data.OleDb;
using System.IO;
using System.Net;
using System.Text;
using Microsoft.Win32;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace FN2
{
    /// <summary>
    /// Moves the program's unsent SIE rows to Fortnox as vouchers and reads Fortnox's chart of
    /// accounts and voucher series. Every call carries the access token it is given.
    /// </summary>
    public class VoucherExporter
    {
        /// <summary>
        /// Base address of Fortnox: the setting fortnox_url (environment variable FORTNOX_URL or app
        /// setting fortnox_url); without one, this machine.
        /// </summary>
        public static string BaseUrl
        {
            get { return (Environment.GetEnvironmentVariable("FORTNOX_URL") ?? ConfigurationManager.AppSettings["fortnox_url"] ?? "http://127.0.0.1:8780").TrimEnd('/'); }
        }

        /// <summary>
        /// The voucher series the vouchers go to: the setting fortnox_serie, else "A".
        /// </summary>
        public static string Serie
        {
            get { return Environment.GetEnvironmentVariable("FORTNOX_SERIE") ?? ConfigurationManager.AppSettings["fortnox_serie"] ?? "A"; }
        }

        private WebClient NewClient(string token)
        {
            WebClient client = new WebClient();
            client.Encoding = Encoding.UTF8;
            client.Headers["Authorization"] = "Bearer " + token;
            client.Headers[HttpRequestHeader.ContentType] = "application/json";
            client.Headers[HttpRequestHeader.Accept] = "application/json";
            return client;
        }

        /// <summary>
        /// Points conn at the program's database named in the registry setting
        /// Dalrorio\Databas\databassökväg (a full connection string, or the path of a Jet file).
        /// </summary>
        private OleDbConnection OpenDatabase()
        {
            RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\VB and VBA Program Settings\Dalrorio\Databas");
            string sökväg = (string)key.GetValue("databassökväg");
            OleDbConnection conn = new OleDbConnection(sökväg.Contains("Data Source=") ? sökväg : "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sökväg + ";");
            conn.Open();
            return conn;
        }

        /// <summary>
        /// Sends the owner's unsent SIE rows, one voucher per date and journal, and marks the rows
        /// of each voucher Fortnox took as transferred (Överförd = -1). Returns the number of
        /// vouchers that failed, as text ("0" also when there was nothing to send).
        /// </summary>
        public string ExportVouchers(int fastighetsagareID, string token)
        {
            int misslyckade = 0;
            using (OleDbConnection conn = OpenDatabase())
            {
                var vouchers = new List<KeyValuePair<string[], JArray>>();
                OleDbCommand cmd = new OleDbCommand("SELECT Datum, Journal, Konto, Debet, Kredit, Kst, FN FROM SIE WHERE Överförd = 0 AND [Fastighetsägare-ID] = ? ORDER BY Datum, Journal", conn);
                cmd.Parameters.AddWithValue("@id", fastighetsagareID);
                using (OleDbDataReader r = cmd.ExecuteReader())
                {
                    while (r.Read())
                    {
                        string datum = r["Datum"].ToString(), journal = r["Journal"].ToString();
                        if (vouchers.Count == 0 || vouchers[vouchers.Count - 1].Key[0] != datum || vouchers[vouchers.Count - 1].Key[1] != journal)
                            vouchers.Add(new KeyValuePair<string[], JArray>(new[] { datum, journal, r["FN"].ToString() }, new JArray()));
                        vouchers[vouchers.Count - 1].Value.Add(new JObject(
                            new JProperty("Account", r["Konto"].ToString()),
                            new JProperty("Debit", Convert.ToDouble(r["Debet"])),
                            new JProperty("Credit", Convert.ToDouble(r["Kredit"])),
                            new JProperty("CostCenter", r["Kst"].ToString())));
                    }
                }
                foreach (var v in vouchers)
                {
                    JObject body = new JObject(new JProperty("Voucher", new JObject(
                        new JProperty("Description", v.Key[2] != "" ? v.Key[2] : v.Key[1]),
                        new JProperty("TransactionDate", v.Key[0]),
                        new JProperty("VoucherSeries", Serie),
                        new JProperty("VoucherRows", v.Value))));
                    try
                    {
                        NewClient(token).UploadString(BaseUrl + "/3/vouchers", "POST", body.ToString(Formatting.None));
                    }
                    catch (WebException)
                    {
                        misslyckade++;
                        continue;
                    }
                    OleDbCommand ok = new OleDbCommand("UPDATE SIE SET Överförd = -1, ÖverfördNär = ? WHERE [Fastighetsägare-ID] = ? AND Journal = ? AND Datum = ? AND Överförd = 0", conn);
                    ok.Parameters.AddWithValue("@nar", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"));
                    ok.Parameters.AddWithValue("@id", fastighetsagareID);
                    ok.Parameters.AddWithValue("@journal", v.Key[1]);
                    ok.Parameters.AddWithValue("@datum", v.Key[0]);
                    ok.ExecuteNonQuery();
                }
            }
            return misslyckade.ToString();
        }

        /// <summary>
        /// Fortnox's chart of accounts, as the JSON text Fortnox answers with.
        /// </summary>
        public string hämtakontoplan(string token)
        {
            return NewClient(token).DownloadString(BaseUrl + "/3/accounts");
        }

        /// <summary>
        /// Fortnox's voucher series, as the JSON text Fortnox answers with.
        /// </summary>
        public string hämtaverserie(string token)
        {
            return NewClient(token).DownloadString(BaseUrl + "/3/voucherseries");
        }

        /// <summary>
        /// Trades the API code for an access token. Returns the token, or "" when none came back.
        /// </summary>
        public string GetToken(string apikod)
        {
            WebClient client = NewClient("");
            client.Headers.Remove("Authorization");
            string reply = client.UploadString(BaseUrl + "/token", "POST", JsonConvert.SerializeObject(new { code = apikod }));
            JObject o = JObject.Parse(reply);
            return (string)o["token"] ?? "";
        }
    }
}
