using System.Data.OleDb;
using HomeQ5.Models.Records;
using Microsoft.Win32;

namespace HomeQ5
{
    /// <summary>
    /// Reads from the program's own database, the one the registry setting
    /// Dalrorio\Databas\databassökväg names (a full connection string, or the path of a Jet file).
    /// </summary>
    public class DatabaseHelper
    {
        /// <summary>
        /// The estate with the given Fastighets-ID: its name and the town of its first address.
        /// Null when there is no such property.
        /// </summary>
        public Estate LoadFastighet(int fastighetsID)
        {
            RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\VB and VBA Program Settings\Dalrorio\Databas");
            string sökväg = (string)key.GetValue("databassökväg");
            string connstr = sökväg.Contains("Data Source=") ? sökväg : "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sökväg + ";";
            using (OleDbConnection conn = new OleDbConnection(connstr))
            {
                conn.Open();
                OleDbCommand cmd = new OleDbCommand("SELECT Fastigheter.Fastighetsnamn, FastighetsAdresser.Ort FROM Fastigheter LEFT JOIN FastighetsAdresser ON Fastigheter.[Fastighets-ID] = FastighetsAdresser.[Fastighets-ID] WHERE Fastigheter.[Fastighets-ID] = ?", conn);
                cmd.Parameters.AddWithValue("@id", fastighetsID);
                using (OleDbDataReader r = cmd.ExecuteReader())
                {
                    if (!r.Read()) return null;
                    Estate est = new Estate(r["Fastighetsnamn"].ToString(), r["Ort"].ToString());
                    est.id = fastighetsID;
                    return est;
                }
            }
        }
    }
}
