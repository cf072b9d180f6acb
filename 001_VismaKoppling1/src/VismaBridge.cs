/*
 * Moves bookkeeping rows that are not yet marked as transferred from the SIE table of a local OLE
 * DB database into a company opened through the ADK wrapper, and reads company, series and account
 * lists back from that company. Each transfer entry point first calls settings_Load to load the
 * ADK libraries. It then finds the owner's company name, scans the company folders, matches that
 * name and opens the company with AdkOpen2. Sending works in two passes: the first counts how many
 * ADK rows each date-and-journal group needs into listAntVer, and the second builds, adds and
 * marks one voucher per group. All methods share state through instance fields, among them the
 * scratch string info, the row cursor rad, the voucher index j and the counters, and much of it
 * carries over between calls on the same instance.
 */
extern alias oledb;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows.Forms;
using System.Data.SqlClient;
using oledb::System.Data.OleDb;
using System.IO;
using System.Text.RegularExpressions;
using Microsoft.Win32;
using System.Runtime.InteropServices;
using static AdkNet4Wrapper.Api;

namespace VismaKoppling1
{    
    
    /// <summary>
    /// Holds one database connection, one set of ADK handles and the transfer counters. The
    /// counters, the collected lists and the voucher index are never reset, so a transfer that
    /// should start from zero needs a new instance.
    /// </summary>
    public class VismaBridge
    {
        /// <summary>
        /// ADK handle of the data object being worked on: company data while companies are listed,
        /// voucher data while sending. It is set to 0 after a failed open.
        /// </summary>
        private int pData;
        /// <summary>
        /// Folder searched for company subfolders. hamtaFöretagsNamn overwrites it with each
        /// subfolder it examines, so afterwards it holds the last one. hamtaSökvägForetag reads it
        /// from the settings again before each scan.
        /// </summary>
        private string sökvägFöretag;
        /// <summary>
        /// Company name a folder must have to be opened. It comes from the owner's name in the
        /// database. It is null, meaning no filter, on a fresh instance and after a failed open.
        /// </summary>
        private string företag;
        /// <summary>
        /// Common-files folder taken from the settings row, or from the registry as a fallback.
        /// </summary>
        private string sökvägGemensammaFiler;
        /// <summary>
        /// Registry value used by kopplaMotDatabas: either a full connection string or a database
        /// file path.
        /// </summary>
        private string sökväg;
        /// <summary>
        /// Install folder read from the registry Path value.
        /// </summary>
        private string sökvägvisma;
        public string psys;
        /// <summary>
        /// Result of the most recent ADK call in the company and voucher steps; an lRc of 0 means
        /// success.
        /// </summary>
        private ADKERROR error;
        private ADKERROR errordel;
        /// <summary>
        /// Handle of the voucher row being filled; pRows holds the row set it is taken from.
        /// </summary>
        private int pRow;
        /// <summary>
        /// Index into listAntVer of the next voucher to start. It is never reset and listAntVer is
        /// only appended to, so each send continues where the previous one stopped and the two stay
        /// aligned.
        /// </summary>
        private int j;
        /// <summary>
        /// Number of ADK rows in the voucher under construction; the voucher is added once rad
        /// reaches it.
        /// </summary>
        private int antalRaderIVer;
        private string datumRad;
        private string headinfo;
        private string knr;
        /// <summary>
        /// Last run of digits taken from the journal code, used in the voucher text.
        /// </summary>
        private int nummer;
        /// <summary>
        /// Owner ID used in the SIE queries. A value of 0 makes laddaForetag take the first company
        /// found and change this field to 1.
        /// </summary>
        private int fastID;
        /// <summary>
        /// Set once the registry value looks like a connection string; nothing in this class sets
        /// it back to false.
        /// </summary>
        private bool sqldb;
        private string jour;
        private Microsoft.Win32.RegistryKey regk;
        private string sökvägFöretaget = "";
        private OleDbConnection conn = new OleDbConnection();
        private OleDbConnection nyconn = new OleDbConnection();
        /// <summary>
        /// Position of the next row inside the current voucher. A value of 0 means the next source
        /// record starts a new voucher.
        /// </summary>
        private int rad = 0;
        private int pRows = 0;
        /// <summary>
        /// Set to 1 when a transfer should run after the company opens, and to 0 by a failed open.
        /// hämtaserie and hämtakontoplan find and open the company themselves only while it is 0.
        /// </summary>
        private int skickasie = 0;
        private OleDbCommand CommandSie;
        private OleDbCommand CommandSie2;
        private OleDbCommand CommandSkrivOK;
        private List<int> antDatumAvVarje = new List<int>();
        /// <summary>
        /// ADK row counts per voucher, one entry per date-and-journal group, in the order the
        /// groups are sent.
        /// </summary>
        private List<int> listAntVer = new List<int>();
        /// <summary>
        /// Receives the booking year ID for the voucher date. AdkGetBookingYearId is given a length
        /// of 2 for it.
        /// </summary>
        private string buf = "inget";
        /// <summary>
        /// Scratch text shared by several steps. It holds the journal code for
        /// skapaVerifikationsText, the account number for kontrolleraKontoNr, and the cost center,
        /// account and amount text passed to the ADK. Those methods read the field directly, so it
        /// must be set just before each call.
        /// </summary>
        private string info = "inget";
        /// <summary>
        /// "0" sends rows of every date; any other value limits the SIE queries to rows whose Datum
        /// equals it. StartTransferForDate sets it and nothing resets it.
        /// </summary>
        private string datum = "0";
        /// <summary>
        /// Counts vouchers whose add failed plus failed company opens. The transfer methods return
        /// it as text, and it accumulates across calls.
        /// </summary>
        private int misslyckadeVer = 0;
        private int lyckadeVer = 0;
        /// <summary>
        /// Companies found by hamtaFöretagsNamn; every call appends to this same collection.
        /// </summary>
        private Collection<Foretag> collforetag = new Collection<Foretag>();
        /// <summary>
        /// Result returned by hittaFöretagsnamn; it keeps its earlier contents if the lookup
        /// throws.
        /// </summary>
        private Collection<Foretag> foretag = new Collection<Foretag>();
        private OleDbCommand CmdOlikaVerif;
        private OleDbCommand CmdOlikaDatum;
        /// <summary>
        /// Accounts and series gathered by hämtakontoplan and hämtaserie; each call adds to what
        /// earlier calls collected.
        /// </summary>
        private Collection<Konto> kontoplan = new Collection<Konto>();
        private Collection<Serie> serier = new Collection<Serie>();

        /// <summary>
        /// Loads the ADK native library and its .NET wrapper by full path, so later calls through
        /// the wrapper find them already loaded in the process.
        /// </summary>
        [DllImport("kernel32.dll", SetLastError = true)]
        private static extern IntPtr LoadLibrary(string lpFileName);

        /// <summary>
        /// An 8-byte IntPtr means a 64-bit process, which reads the 32-bit program's App Paths
        /// entry under Wow6432Node. The AdkDll value is treated as a folder and the file names are
        /// appended to it directly, so it must end with a path separator.
        /// </summary>
        private void settings_Load()
        {
            if (Marshal.SizeOf(typeof(IntPtr)) == 8)
            {
                regk = Registry.LocalMachine.OpenSubKey(@"Software\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe");
            }
            else
            {
                regk = Registry.LocalMachine.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe");
            }
            
            // When the key is missing, regk is null and this call throws. The try blocks around
            // settings_Load in StartTransfer, VerTillVisma and hittaFöretagsnamn turn that into a
            // message and carry on.
            string adkdll = (string)regk.GetValue("AdkDll");
            string adknet4 = adkdll + "AdkNet4Wrapper.dll";
           
            adkdll = adkdll + "adk.dll";
            LoadLibrary(adkdll);
            LoadLibrary(adknet4);

        }
        /// <summary>
        /// Sends all unsent SIE rows of one owner. A failure in either step is caught and shown in
        /// a message box instead of being thrown, so the caller learns of problems only through the
        /// returned failure count. The date filter is whatever datum holds: "0" unless
        /// StartTransferForDate ran earlier on this instance.
        /// </summary>
        public string StartTransfer(Int32 fastighetsagarID)
        {
            // Must be 1 before laddaForetag runs, because it calls skickaData only if the flag is
            // still 1 after the open.
            skickasie = 1;
            fastID = fastighetsagarID;

            try
            {
                settings_Load(); 
            }

            catch {
                MessageBox.Show("Fel i settings_load");
            }
          

            try
            {
                laddaForetag();
                
            }

            catch
            {
                MessageBox.Show("Fel i laddaForetag");
            }

            // Only failures are returned; the success count stays in lyckadeVer.
            return misslyckadeVer.ToString();
           
        }
        /// <summary>
        /// Sends vouchers built from the caller's list instead of rows read from SIE, then returns
        /// the failure count as text. Unlike StartTransfer, it leaves fastID unchanged and lets
        /// exceptions from laddaForetagNya reach the caller.
        /// </summary>
        public string VerTillVisma(Int32 fastighetsagarID, List<newverifikation> verifikationer)
        {
            skickasie = 1;
        

            try
            {
                settings_Load();
            }

            catch
            {
                MessageBox.Show("Fel i settings_load");
            }


            laddaForetagNya(fastighetsagarID, verifikationer);
               

           

            return misslyckadeVer.ToString();

        }
        /// <summary>
        /// Runs the same transfer as StartTransfer, limited to one date. datum is passed as a query
        /// parameter, so its text must be a form the database accepts for the Datum column. Nothing
        /// here catches exceptions, and datum keeps the date for later transfers on this instance.
        /// </summary>
        public string StartTransferForDate(Int32 fastighetsagarID, string date)
        {
            fastID = fastighetsagarID;
            skickasie = 1;
            datum = date;
            settings_Load();          
            laddaForetag();           
            return misslyckadeVer.ToString();

        }

        /// <summary>
        /// Lists the companies found in the company folder. On a fresh instance företag is null, so
        /// every company whose data can be opened is listed. An exception in any step becomes a
        /// message box, and the method still returns foretag.
        /// </summary>
        public Collection<Foretag> hittaFöretagsnamn() 
        {

            try
            {
                settings_Load();
            }
            catch
            {
                MessageBox.Show("Fel i settings load");
            }

            try 
	        {	        
                hamtaSökvägForetag();	                       
	        }
	        catch
	        {
                MessageBox.Show("Fel i hämtasökvägForetag");
	        }

            try
            {
                foretag = hamtaFöretagsNamn();
               
            }
            catch
            {
                MessageBox.Show("Fel i hämtaföretagsnamn");
            }
            
             
            return foretag;
        }  
	   
    
        /// <summary>
        /// Runs laddaForetag with the current fields, so fastID, datum and skickasie must already
        /// be set.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            laddaForetag(); 
        }
        /// <summary>
        /// Reads the company folder, the common-files folder and the folder-layout flag from
        /// SETTINGS; with several rows the last one wins. The connection is closed again before
        /// returning.
        /// </summary>
        private void hamtaSökvägForetag()
        {
            
            
            kopplaMotDatabas(conn);
            OleDbCommand cmd = new OleDbCommand("SELECT * FROM SETTINGS", conn);

            OleDbDataReader reader = cmd.ExecuteReader();
            string styrmissy = "";
            while (reader.Read())
            {
                sökvägGemensammaFiler = reader["koppling_vismabyråstödgemensampath"].ToString();               
                sökvägFöretag = reader["koppling_vismabyråstödpath"].ToString();
                styrmissy = reader["koppling_vismabyråstöd"].ToString();

            }

            reader.Close();
            conn.Close();

            RegistryKey regk =
                  Registry.LocalMachine.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe");
      
            sökvägvisma = (string)regk.GetValue(@"Path");

            // When the flag is not "-1" and no company folder is stored, the registry defaults are
            // used. When the flag is "-1", an empty folder stays empty and hamtaFöretagsNamn
            // reports it.
            if (styrmissy != "-1") 
            { 
                if (String.IsNullOrEmpty(sökvägFöretag))
                {
                    sökvägFöretag = (string)regk.GetValue(@"DefaultCompanyPath");
                    sökvägGemensammaFiler = (string)regk.GetValue(@"CommonFiles");
                }
                
            }
            
                        
        }
       
        /// <summary>
        /// Scans each subfolder of sökvägFöretag for company data and reads the company name
        /// through AdkGetCompanyName. Only companies whose name equals företag are opened, or all
        /// of them when it is null. Each opened company's fields are read into a Foretag, the
        /// company is closed again, and the entry is added to collforetag, which is returned.
        /// </summary>
        private Collection<Foretag> hamtaFöretagsNamn()
        {
            kopplaMotDatabas(conn);
            // Only rows with the flag at -1 match, so styrmissy ends as the flag text of the last
            // such row, or stays empty when there is none.
            OleDbCommand cmd = new OleDbCommand("SELECT * FROM SETTINGS WHERE Settings.[koppling_vismabyråstöd]=-1",conn);

            OleDbDataReader reader = cmd.ExecuteReader();
            string styrmissy = "";

            while (reader.Read())
            {
           
                styrmissy = reader["koppling_vismabyråstöd"].ToString();

            }

            reader.Close();
            conn.Close();


            // An empty folder is only reported here. GetDirectories then throws, and the catch
            // below shows a second message and uses an empty list.
            if (sökvägFöretag.Equals(""))
            {
                MessageBox.Show(företag + "\n\n Sökväg till företagsmappen ej angiven.", "Dinafastigheter", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            string[] allaForetRal;

            try
            {
                allaForetRal = Directory.GetDirectories(@sökvägFöretag);

            }
            catch
            {
                MessageBox.Show(företag + "\n\n Kunde inte hämta företagen i Företagsmappen.", "Dinafastigheter", MessageBoxButtons.OK, MessageBoxIcon.Error);
                allaForetRal = new string[0];
            }
           


            int antalforetagiVisma = 0;
            int dNr = 0;

            // With the flag at "-1", company data lives in each subfolder's Bokf\Admin folder;
            // otherwise it is in the subfolder itself. Example: with the flag at "-1", the
            // subfolder C:\Ftg\X is checked as C:\Ftg\X\Bokf\Admin.
            foreach (string path in allaForetRal)
            {
                
                
                if (styrmissy == "-1") {
                    sökvägFöretag = path + @"\Bokf\Admin";
                    
                }
                else {
                    sökvägFöretag = path;
                }
                 
                // A folder counts as a company only if it holds ftg.ini; other folders are skipped
                // without any ADK call.
                if (File.Exists(@sökvägFöretag + @"\ftg.ini"))
                {
                   
                    
                    string kokomo;
                    int tussementMinst;
                    int makinom;

                    // Of the values returned here, only kokomo, the company name, is used
                    // afterwards, for the name match.
                    error = AdkNet4Wrapper.Api.AdkGetCompanyName(sökvägFöretag, true, "", out kokomo, out dNr, out tussementMinst, out makinom);


                    if (error.lRc != 0)
                    {
                        // Return code 185 is passed over silently here and at the two later
                        // checks. Any other code is shown together with the folder path, and
                        // processing still goes on.
                        if (error.lRc == 185)
                        {

                        }
                        else
                        {
                            string felText = AdkNet4Wrapper.Api.AdkGetErrorText(error, ADK_ERROR_TEXT_TYPE.elRc);
                            MessageBox.Show("..." + path + "...\n\n " + felText, "Visma 1", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            pData = 0;
                        }
                    }    
                
                    // An exact, case-sensitive match on name. Companies with other names are
                    // skipped without being opened; with no company chosen yet (the company
                    // lists), every company is listed.
                    if( företag == null || företag.Equals(kokomo))
                {
                    int major, minor;

                    int dsnrversion;

                    if (error.lRc != 0)
                    {
                        if (error.lRc == 185)
                        {

                        }
                        else
                        {
                            string felText = AdkNet4Wrapper.Api.AdkGetErrorText(error, ADK_ERROR_TEXT_TYPE.elRc);
                            MessageBox.Show(kokomo + "\n\n " + felText, "Visma 2", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            pData = 0;
                        }
                    }             
                    AdkNet4Wrapper.Api.AdkGetProgramVersion(out major, out minor);

                    
                    AdkNet4Wrapper.Api.AdkGetSupportedDatabaseVersion(out dsnrversion, out dNr);
                    error = AdkNet4Wrapper.Api.AdkGetCompanyName(sökvägFöretag, false, "", out kokomo, out dNr, out major, out minor);
                    // Opens the company so its fields can be read. With any nonzero return code,
                    // including 185, nothing is read or added for this folder.
                    error = AdkNet4Wrapper.Api.AdkOpen2("", sökvägFöretag, "", "");
                    if (error.lRc != 0)
                    {
                        if (error.lRc == 185)
                        {
                            
                        }
                        else
                        {
                            string felText = AdkNet4Wrapper.Api.AdkGetErrorText(error, ADK_ERROR_TEXT_TYPE.elRc);
                            MessageBox.Show(företag + "\n\n " + felText, "Visma 3", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            pData = 0;
                        }
                    }
                    else
                    {
                        

                        pData = AdkNet4Wrapper.Api.AdkCreateData((int)ADK_DATA.ADK_COMPANY_DATA);
                        // AdkFirst positions the new data object on its first record before the
                        // fields are read.
                        error = AdkNet4Wrapper.Api.AdkFirst(pData);
                        

                        // Each field is read into a space-filled buffer whose length is passed as
                        // the maximum. The values go to Foretag without trimming.
                        string Namn = new string(' ', 50); //Företagets namn
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_NAME, ref Namn, Namn.Length);

                        string Väg = new string(' ', 35);//Sökväg
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_PATH, ref Väg, Väg.Length);

                        string OrgNr = new string(' ', 12);//Orgnummret
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_REGNO, ref OrgNr, 20);

                        string Utdatum = new string(' ', 12);//Utdatum
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_EXPORTDATE, ref Utdatum, Utdatum.Length);

                        string Ekonomiutdatum = new string(' ', 24); //ekonomiutdatum
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_ECONOMYEXPORTDATE, ref Ekonomiutdatum, Ekonomiutdatum.Length);

                        string Version = new string(' ', 20); //version
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_VERSION, ref Version, Version.Length);

                        

                        string Besoksadress = new string(' ', 16); //besoksadress
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_VISITADDRESS, ref Besoksadress, Besoksadress.Length);

                        string Telefon = new string(' ', 13); //telefon                
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_PHONE, ref Telefon, Telefon.Length);

                      
                        string Hemsida = new string(' ', 70); //hemsida
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_HOMEPAGE, ref Hemsida, Hemsida.Length);

                        string Kommentar = new string(' ', 160); //kommentar
                        error = AdkNet4Wrapper.Api.AdkGetStr(pData, (int)ADK_COMPANY.ADK_COMPANY_COMMENT, ref Kommentar, Kommentar.Length);

                                                

                        // The company is closed before the next folder, so only one is open at a
                        // time; laddaForetag later reopens the chosen one by its path.
                        AdkNet4Wrapper.Api.AdkClose();
                        Foretag foretag = new Foretag(Namn, sökvägFöretag, OrgNr, Väg, Utdatum,
                            Ekonomiutdatum, Version, Besoksadress, Telefon, Hemsida, Kommentar);
                        try
                        {
                            collforetag.Add(foretag);

                        }
                        catch
                        {
                            MessageBox.Show("Problem vid inläsning av företag. Kontrollera att det inte finns två företag med samma namn i Visma.", "Överföring till Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        // Counts only companies that were opened and read; folders skipped by name
                        // or by an open failure are not counted.
                        antalforetagiVisma++;
                        
                    }

                }
                else {
                  
                }
                
             }
                
            }

           

            return collforetag;

        }
      
        /// <summary>
        /// Finds the owner's company and, when skickasie is 1, sends its unsent SIE rows. The
        /// owner's name from FASTIGHETSÄGARE becomes företag, the company folders are scanned, and
        /// the path of the company with that name is kept in sökvägFöretaget. The company is opened
        /// here and left open for skickaData, which closes it.
        /// </summary>
        private void laddaForetag()
        {
            kopplaMotDatabas(conn);
            

            if (fastID != 0)
            {
                OleDbCommand myCommand = new OleDbCommand("SELECT Fastighetsägare.[Namn] FROM FASTIGHETSÄGARE WHERE Fastighetsägare.[Fastighetsägare-ID] =" + fastID.ToString(), conn);
                OleDbDataReader r = myCommand.ExecuteReader();
                // If several rows match, the last name read wins; if none match, företag keeps its
                // earlier value.
                while (r.Read())
                {
                    företag = r["Namn"].ToString();                   
                }

                Microsoft.Win32.RegistryKey privatSokvagKey =
                         Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"SOftware\VB and VBA Program Settings\Dalrorio\Användarinformation");

                // When the user-information registry value equals one particular company name,
                // four specific owner names are replaced by that company name, so their rows are
                // booked in that one company.
                string foretagsNamn2 = (string)privatSokvagKey.GetValue(@"company");

                if (foretagsNamn2.Equals("Galtaza AB"))
                {
                    if (företag.Equals("KB Exempelfastigheten") || företag.Equals("KB Exempelby 1:1 Exempelstad") || företag.Equals("KB Exempelhuset") || företag.Equals("KB Exempelgården 2:1 Exempelstad")) { företag = "Galtaza AB"; }
                }
                r.Close();
                conn.Close();


            }
            Collection<Foretag> foretaglista;
         
            hamtaSökvägForetag();

            foretaglista = new Collection<Foretag>();   

            foretaglista = (hamtaFöretagsNamn());


            // With fastID at 0, the first company listed is chosen and fastID becomes 1, so the
            // SIE queries that follow use owner ID 1. When several companies match, the last one
            // sets the path.
            foreach(Foretag foreti in foretaglista)
            {
                if (fastID == 0)
                {
                    företag = foreti.Namn; fastID = 1;
                }
                if (foreti.Namn == företag)
                {

                    sökvägFöretaget = foreti.Sökväg;
                   

                }

            }
            // sökvägFöretaget starts empty and is not cleared between calls, so a path matched in
            // an earlier call on this instance stays in use when nothing matches now.
            if (sökvägFöretaget != "")
            {


                error = AdkNet4Wrapper.Api.AdkOpen2("", sökvägFöretaget, "", "");
                // On failure the error text is shown, and both the send flag and företag are
                // cleared. This stops skickaData and also makes the series and account readers
                // skip the company. One failure is counted.
                if (error.lRc != 0)
                {
                    string felText = new string(' ', 200);
                    int EiLå = 0;
                    AdkNet4Wrapper.Api.AdkGetErrorText(ref error, EiLå, ref felText, 200);

                    MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    pData = 0;
                    skickasie = 0;
                    företag = null;
                    misslyckadeVer++;
                }
                if (skickasie == 1)

                {
                    skickaData();
                }

            }
            else {
                MessageBox.Show("Hittade inte '" + företag + "' i Visma. Företagsnamnet saknas eller kan vara annorlunda stavat i Visma.", "Överföring till Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
            
            }                                         
        }       
       
        /// <summary>
        /// Sends the SIE rows in two passes over the same query. The first pass counts how many ADK
        /// rows each date-and-journal group needs and appends the counts to listAntVer. The second
        /// builds one voucher per group, adds it and marks the group's rows as transferred. A
        /// voucher ends when rad reaches its count, not when the date or journal changes, so both
        /// passes must see the same rows in the same order.
        /// </summary>
        private void skickaData()
        {
           
            
            kopplaMotDatabas(conn);

            // ORDER BY Datum, Journal keeps the rows of each group next to each other, which the
            // counting relies on.
            if (datum == "0")
            {
                CommandSie = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND ((SIE.[Fastighetsägare-ID])=" + fastID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);

            }

            else
            {
                CommandSie = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND Datum=? AND ((SIE.[Fastighetsägare-ID])=" + fastID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal ", conn);
                CommandSie.Parameters.AddWithValue("@p1", datum);

            }
          
            // This reader only triggers the counting once, on the first row. With no rows nothing
            // is counted and no voucher is built.
            OleDbDataReader reader = CommandSie.ExecuteReader();
                // One voucher data object is reused for every voucher in this run.
                pData = AdkNet4Wrapper.Api.AdkCreateData((int)ADK_DATA.ADK_VOUCHER_DATA);

                int i = 0;
                
                while (reader.Read())
                {

                    if (i == 0)
                    {
                        if (datum == "0")
                        {
                            CmdOlikaDatum = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND ((SIE.[Fastighetsägare-ID])=" + fastID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);

                        }

                        else
                        {
                            CmdOlikaVerif = new OleDbCommand("SELECT SIE.[Fastighetsägare-ID], SIE.Datum, SIE.Journal, Count(SIE.[SIE-ID]) AS [AntalförSIE-ID], SIE.Överförd FROM SIE GROUP BY SIE.[Fastighetsägare-ID], SIE.Datum, SIE.Journal, SIE.Överförd HAVING (((SIE.[Fastighetsägare-ID])=" + fastID.ToString() + " ) AND ((SIE.Datum)=?)AND ((SIE.Överförd)=0));", conn);
                            CmdOlikaVerif.Parameters.AddWithValue("@p1", datum);

                            CmdOlikaDatum = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND Datum=? AND ((SIE.[Fastighetsägare-ID])=" + fastID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);
                            CmdOlikaDatum.Parameters.AddWithValue("@p1", datum);
                        }
                        // Counting rule: a row with both Debet and Kredit not "0" becomes two ADK
                        // rows, and any other row becomes one. Example: rows (100, 0), (0, 100)
                        // and (50, 50) in one group give 1 + 1 + 2 = 4. A following group with one
                        // (20, 0) row appends that 4 when its first row arrives, and the line
                        // after the loop appends 1, giving [4, 1].
                        OleDbDataReader r2 = CmdOlikaDatum.ExecuteReader();

                        string ju = "tom";
                        string daum = "inget";
                       
                        int antdatum = 0;
                        while (r2.Read())
                        {
                            
                            // "tom" marks that no row has been read yet, so the first row starts
                            // the first group instead of closing an empty one.
                            if (ju.Equals("tom"))
                            {
                                ju = r2["Journal"].ToString();
                                daum = r2["Datum"].ToString();
                            }
                            // ju is compared with the Journal value as an object, so it matches
                            // only when that value is a string equal to ju.
                            if (daum.Equals(r2["Datum"].ToString()) && ju.Equals(r2["Journal"]))
                            {
                                antdatum = antdatum + 1;
                                if (r2["Debet"].ToString() != "0" && r2["Kredit"].ToString() != "0")
                                {
                                  
                                    antdatum = antdatum + 1;
                                }

                                daum = r2["Datum"].ToString();
                                ju = r2["Journal"].ToString();
                            }
                            else
                            {
                                listAntVer.Add(antdatum);
                               
                                antdatum = 0;
                                antdatum = antdatum + 1;
                                if (r2["Debet"].ToString() != "0" && r2["Kredit"].ToString() != "0")
                                {
                                  
                                    antdatum = antdatum + 1;
                                }
                                ju = r2["Journal"].ToString();
                                daum = r2["Datum"].ToString();

                            }
                            
                        }
                        r2.Close();
                        listAntVer.Add(antdatum);
                    
                    }
                    i++; 
                }
             

                reader.Close();
                // The connection is closed and reopened so the second pass starts with a fresh
                // reader. The updates in skickadTillVisma run on this same connection while
                // reader2 is still open.
                conn.Close();

                if (datum == "0")
                {
                    CommandSie2 = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND ((SIE.[Fastighetsägare-ID])=" + fastID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);

                }

                else
                {
                    CommandSie2 = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND Datum=? AND ((SIE.[Fastighetsägare-ID])=" + fastID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);
                    CommandSie2.Parameters.AddWithValue("@p1", datum);

                }
                
                conn.Open();
                OleDbDataReader reader2 = CommandSie2.ExecuteReader();

                while (reader2.Read())
                {
                    
                    
                    // Start of a voucher: the header text comes from the journal code and the
                    // series from Serie, with an empty series becoming "A". The date, the booking
                    // year and a row set sized by the next count in listAntVer are set here too.
                    if (rad == 0)
                    {

                        info = reader2["Journal"].ToString();
                        headinfo = skapaVerifikationsText();

                       

                        error = AdkNet4Wrapper.Api.AdkSetStr(pData, (int)ADK_VOUCHER.ADK_VOUCHER_TEXT, ref headinfo);

                        string assp = reader2["Serie"].ToString();
                        if (assp == "")
                        {
                            assp = "A";
                        }

                        error = AdkNet4Wrapper.Api.AdkSetStr(pData, (int)ADK_VOUCHER.ADK_VOUCHER_SERIE, ref assp);


                        int datumkomvert = 0;

                        // j advances once for each voucher started, so the order of the vouchers
                        // must match the order of the counts.
                        antalRaderIVer = listAntVer[j];

                        datumRad = reader2["Datum"].ToString();
                        // The Datum text is converted to the ADK's numeric date, which is also the
                        // input for the booking year lookup that follows.
                        error = AdkNet4Wrapper.Api.AdkDateToLong(ref datumRad, ref datumkomvert);

                       
                        error = AdkNet4Wrapper.Api.AdkGetBookingYearId(datumkomvert, ref buf, 2);
                        error = AdkNet4Wrapper.Api.AdkSetStr(pData, (int)ADK_VOUCHER.ADK_VOUCHER_YEARID, ref buf);
                        error = AdkNet4Wrapper.Api.AdkSetDate(pData, (int)ADK_VOUCHER.ADK_VOUCHER_DATE, datumkomvert);

                        pRows = AdkNet4Wrapper.Api.AdkCreateDataRow((int)ADK_DATA.ADK_VOUCHERROW_DATA, antalRaderIVer);

                       

                        j++;

                    }
                    // Kept so that, when this record completes the voucher, its owner, date and
                    // journal identify the rows to mark as transferred.
                    string fid = reader2["Fastighetsägare-ID"].ToString();
                    string datumok = reader2["datum"].ToString();
                    string journ = reader2["Journal"].ToString();

                    pRow = AdkNet4Wrapper.Api.AdkGetDataRow(pRows, rad);

                    //Kost

                    info = reader2["Kst"].ToString();
                   
                    error = AdkNet4Wrapper.Api.AdkSetStr(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_COSTCENTER, ref info);

                    //Konto
                    info = reader2["Konto"].ToString();
                    string BEK = reader2["Konto"].ToString();

                    

                 
                   
                         // int.Parse throws on an account that is not a whole number, which ends
                         // the send at that record.
                         int int_accno = int.Parse(BEK);
                    

                    // Checks the account held in info against the chart of accounts. A missing
                    // account is only reported, and the voucher still goes on to AdkAdd.
                    kontrolleraKontoNr();
                    knr = info;
                   
                    error = AdkNet4Wrapper.Api.AdkSetStr(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_ACCOUNTNO, ref info);

               

                    double amount = 0;
                    info = reader2["Debet"].ToString();
                    // Amount rule: a Debet of "0" gives one row with the negated Kredit. Both
                    // values not "0" give a debit row followed by a second row with the negated
                    // Kredit. Otherwise there is one row with the Debet. Example: Debet 50 and
                    // Kredit 50 fill rows rad and rad+1 with 50 and -50, and rad advances by 2.
                    if (info == "0")
                    {
                        info = reader2["Kredit"].ToString();
                        info = "-"+info;
                    }
                    else if (reader2["Kredit"].ToString() != "0")
                    {
                      // double.TryParse uses the current culture and yields 0 for text it cannot
                      // parse.
                      double.TryParse(info, out amount);
                      error = AdkNet4Wrapper.Api.AdkSetDouble(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_AMOUNT, amount);

                        rad++;

                        pRow = AdkNet4Wrapper.Api.AdkGetDataRow(pRows, rad);

                        //Kost

                        info = reader2["Kst"].ToString();
                        
                        error = AdkNet4Wrapper.Api.AdkSetStr(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_COSTCENTER, ref info);

                        //Konto
                        info = reader2["Konto"].ToString();
                      
                            knr = info;
                           
                            error = AdkNet4Wrapper.Api.AdkSetStr(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_ACCOUNTNO, ref info);
                        
                        
                      
                        info = reader2["Kredit"].ToString();
                        info = "-" + info;

                    }
                   

                    double.TryParse(info, out amount);
                    error = AdkNet4Wrapper.Api.AdkSetDouble(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_AMOUNT, amount);

                    rad++;

                    // When rad reaches the count, the row set is attached, the row count is set
                    // and the voucher is added. rad then returns to 0, so the next record starts a
                    // new voucher.
                    if (rad == antalRaderIVer)
                    {
                       
                        error = AdkNet4Wrapper.Api.AdkSetData(pData, (int)ADK_VOUCHER.ADK_VOUCHER_ROWS, pRows);
                        error = AdkNet4Wrapper.Api.AdkSetDouble(pData, (int)ADK_VOUCHER.ADK_VOUCHER_ROWCOUNT, antalRaderIVer);
                        error = AdkNet4Wrapper.Api.AdkAdd(pData);
                       
                        if (error.lRc != 0)
                        {
                            string felText = new string(' ', 200);
                            int internalReturnValue = 0;
                            AdkNet4Wrapper.Api.AdkGetErrorText(ref error, internalReturnValue, ref felText, 200);
                            // This one error text is not shown, because kontrolleraKontoNr has
                            // already reported the missing account. The voucher still counts as
                            // failed and its rows stay unmarked.
                            if (felText == "Kan ej hitta angivet konto.")
                            {

                            }
                            else
                            {

                                MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                            misslyckadeVer++;


                        }
                        else
                        {
                        
                            // The update matches every row of this owner, journal and date, so the
                            // whole group is marked at once.
                            skickadTillVisma(fid, datumok, journ);
                            lyckadeVer++;

                        }

                       
                        rad = 0;

                    }
                }
                reader2.Close();
                // Closes the company that laddaForetag opened.
                AdkNet4Wrapper.Api.AdkClose();

           
           
        
         
        } 
        
        /// <summary>
        /// Marks rows as transferred. OleDb binds ? placeholders by position, so the parameters
        /// must be added in the order owner, journal, date; their names play no part in binding.
        /// The connection must be open, and skickaData calls this while reader2 is still reading.
        /// </summary>
        private void skickadTillVisma(string fastidok, string datumok, string journ)
        {
            
            CommandSkrivOK = new OleDbCommand(@"UPDATE SIE SET SIE.Överförd = '-1' WHERE SIE.[Fastighetsägare-ID] = ? AND SIE.Journal=? AND SIE.Datum = ?", conn);
            CommandSkrivOK.Parameters.AddWithValue("@p1", fastidok);
            CommandSkrivOK.Parameters.AddWithValue("@p2", journ);
            CommandSkrivOK.Parameters.AddWithValue("@p3", datumok);
            CommandSkrivOK.ExecuteNonQuery();


        }
        /// <summary>
        /// Points the given connection at the database named in the user's registry and opens it. A
        /// value containing "Data Source=" is used as the whole connection string; any other value
        /// is used as the file path for the Jet 4.0 provider. An open failure is only shown as a
        /// message, so the query that follows is what throws. Callers close the connection after
        /// use so the next call can open it again.
        /// </summary>
        private void kopplaMotDatabas(OleDbConnection conn)
        {




            Microsoft.Win32.RegistryKey privatSokvagKey =
                      Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\VB and VBA Program Settings\Dalrorio\Databas");
            sökväg = (string)privatSokvagKey.GetValue(@"databassökväg");
            if(sökväg.Contains("Data Source=")) {
                sqldb = true;
            }
           if (sqldb) 
            {
                conn.ConnectionString = sökväg; 
            }
            else 
            { 
                conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" +
                       "Data Source=" + sökväg + ";"; 
            }
            if (privatSokvagKey == null)
            {
                System.Console.WriteLine("Kunde inte öppna registernyckeln");
            }
            try
            {
                conn.Open();
            }
            catch
            {
                MessageBox.Show("Kunde inte öppna databasen.");
            }

        }

       
        private string skapaVerifikationsText()
        {
            string[] nummerinfo = Regex.Split(info, @"\D+");
           

            // With no digits, nummer keeps the value from the previous voucher; a digit run too
            // large for an int throws.
            foreach (string value in nummerinfo)
            {
                if (!String.IsNullOrEmpty(value))
                {
                    nummer = Int32.Parse(value);
                }
            }

            if (info[0] == 'A')
            {
                headinfo = "Aviseringsjournal";

            }
            if (info[0] == 'I' && info[1] != 'N')
            {
                headinfo = "Inbetalningsjournal";

            }
            if (info[0] == 'O')
            {
                headinfo = "Outhyrtjournal";

            }
            if (info[0] == 'D')
            {
                headinfo = "Depositionsjournal";

            }
            if (info[0] == 'I' && info[1] == 'N')
            {
                headinfo = "Inre fondjournal";

            }
            if (info[0] == 'Y' && info[1] == 'T')
            {
                headinfo = "Yttre fondjournal ";

            }
            string verifikationsText = headinfo + " " + nummer;
            return verifikationsText;
        }
               
        /// <summary>
        /// Returns the company's voucher series. If no transfer has set skickasie on this instance,
        /// it finds and opens the company itself first. It then opens the company by
        /// sökvägFöretaget again, walks the series with AdkFirst and AdkNext until the no-more-rows
        /// code, and adds a Serie for each.
        /// </summary>
        public Collection<Serie> hämtaserie(Int32 fastighetsagarID)
        {

            if (skickasie == 0)
            {
                fastID = fastighetsagarID;
                settings_Load();
                laddaForetag();

            }
            // företag is null after a failed open in laddaForetag, and the list is then returned
            // without reading.
            if (företag != null)
            {
                ADKERROR fel = AdkNet4Wrapper.Api.AdkOpen2("", @sökvägFöretaget, "", "");
                if (fel.lRc != 0)
                {
                    string felText = new string(' ', 200);
                    int EiLå = 0;
                    AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);
                    MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }



                Int32 volymer = AdkNet4Wrapper.Api.AdkCreateData((int)ADK_DATA.ADK_VOLUME_DATA);
                fel = AdkNet4Wrapper.Api.AdkFirst(volymer);
                if (fel.lRc != 0)
                {
                    string felText = new string(' ', 200);
                    int EiLå = 0;
                    AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);
                    MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                // A failed AdkFirst, unless it returns the no-more-rows code, is shown and the
                // loop still runs.
                while (fel.lRc != (int)ADKERROR_CODE.ADKERROR_CODE_NOERROR_NOMOREROWS)
                {

                   string namn = new string(' ', 50);
                    fel = AdkNet4Wrapper.Api.AdkGetStr(volymer, (int)ADK_VOLUME.ADK_VOLUME_NAME, ref namn, 50);

                    if (fel.lRc != 0)
                    {
                        string felText = new string(' ', 200);
                        int EiLå = 0;
                        AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);
                        // This one error text ends the loop. Other read errors are shown, and the
                        // series is still added with its buffer contents.
                        if (felText.Equals("Ingen Databas öppen."))
                        {
                            break;
                        }
                        MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }

                    string kod = new string(' ', 50);
                    fel = AdkNet4Wrapper.Api.AdkGetStr(volymer, (int)ADK_VOLUME.ADK_VOLUME_CODE, ref kod, 50);
                    if (fel.lRc != 0)
                    {
                        string felText = new string(' ', 200);
                        int EiLå = 0;
                        AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);
                        if (!felText.Equals("Ingen Databas öppen."))
                        {
                            MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                    }

                   

                    Serie serie = new Serie(namn, kod);
                   

                // serier is never cleared, so repeated calls return the earlier series again along
                // with the new ones.
                serier.Add(serie);
                    fel = AdkNet4Wrapper.Api.AdkNext(volymer);
                }
            }

            return serier;
        }
        /// <summary>
        /// Returns the company's chart of accounts. It follows the same steps as hämtaserie,
        /// reading the name, description and internal type code of each account into 50-character
        /// buffers.
        /// </summary>
        public Collection<Konto> hämtakontoplan(Int32 fastighetsagarID)
        {
            if (skickasie == 0)
            {
                fastID = fastighetsagarID;
                settings_Load();
                laddaForetag();

            }


            if (företag != null)
            {
                ADKERROR fel = AdkNet4Wrapper.Api.AdkOpen2("", @sökvägFöretaget, "", "");
                if (fel.lRc != 0)
                {
                    //Felet i öppningen av databasen (fel.lRC > 0), skriv ut felmeddelandet.
                     string felText = new string(' ', 200);
                     int EiLå = 0;
                     AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);
                    MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }



                Int32 kontorOchAccounts = AdkNet4Wrapper.Api.AdkCreateData((int)ADK_DATA.ADK_ACCOUNT_DATA);
                fel = AdkNet4Wrapper.Api.AdkFirst(kontorOchAccounts);
                if (fel.lRc != 0)
                {
                    //Felet i uppdatering av första posten i rowset (fel.lRC > 0), skriv ut felmeddelandet.
                    string felText = new string(' ', 200);
                    int EiLå = 0;
                    AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);

                    MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                while (fel.lRc != (int)ADKERROR_CODE.ADKERROR_CODE_NOERROR_NOMOREROWS)
                {

                    string namn = new string(' ', 50);
                    fel = AdkNet4Wrapper.Api.AdkGetStr(kontorOchAccounts, (int)ADK_ACCOUNT.ADK_ACCOUNT_NAME, ref namn, 50);

                    if (fel.lRc != 0)
                    {
                        string felText = new string(' ', 200);
                        int EiLå = 0;
                        AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);
                        if (felText.Equals("Ingen Databas öppen."))
                        {
                            break;
                        }
                        MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    string biz = new string(' ', 50);
                    fel = AdkNet4Wrapper.Api.AdkGetStr(kontorOchAccounts, (int)ADK_ACCOUNT.ADK_ACCOUNT_DESCRIPTION, ref biz, 50);
                    if (fel.lRc != 0)
                    {
                        //Felet i kontotabellen (fel.lRC > 0), skriv ut felmeddelandet.
                        string felText = new string(' ', 200);
                        int EiLå = 0;
                        AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);

                        MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    string intftypkod = new string(' ', 50);
                    fel = AdkNet4Wrapper.Api.AdkGetStr(kontorOchAccounts, (int)ADK_ACCOUNT.ADK_INTERNALTYPECODE, ref intftypkod, 50);
                    if (fel.lRc != 0)
                    {
                        string felText = new string(' ', 200);
                        int EiLå = 0;
                        AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, EiLå, ref felText, 200);
                        // As with the name, this error text stops the walk; a failed description
                        // read is shown but does not stop it.
                        if (felText.Equals("Ingen Databas öppen."))
                        {
                            break;
                        }
                        MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }

                    Konto konto = new Konto(namn, biz, intftypkod);
                    try
                    {
                        kontoplan.Add(konto);
                    }
                    catch
                    {
                        MessageBox.Show(företag + "\n\n Problem vid inläsning av kontoplan.", "Överföring till Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }

                    fel = AdkNet4Wrapper.Api.AdkNext(kontorOchAccounts);
                }
                // Both paths return the same accumulating collection; when företag is null, it
                // holds only what earlier calls read.
                return kontoplan;
            }
            return kontoplan;
        }
        /// <summary>
        /// Looks up the account number held in info among the open company's accounts, sorted by
        /// account number, and shows a message when AdkFind2 fails. It returns nothing and stops
        /// nothing: the caller sets the row's account anyway, and the outcome shows later in
        /// AdkAdd.
        /// </summary>
        private void kontrolleraKontoNr() 
        {

            ADKERROR fel;

            int konton = AdkNet4Wrapper.Api.AdkCreateData((int)ADK_DATA.ADK_ACCOUNT_DATA);
            fel = AdkNet4Wrapper.Api.AdkFirst(konton);

            string bild = new string(' ', 6);
            bild = info;

            // The handle from the first AdkCreateData is replaced here. The search runs on this
            // second handle, with field 1 set to the account text.
            konton = AdkNet4Wrapper.Api.AdkCreateData((int)ADK_DATA.ADK_ACCOUNT_DATA);
            fel = AdkNet4Wrapper.Api.AdkSetSortOrder(konton, ADK_SORT_ORDER.ADK_ACCOUNT_ACCOUNTNO);

            fel = AdkNet4Wrapper.Api.AdkSetStr(konton, 1, ref bild);

            fel = AdkNet4Wrapper.Api.AdkFind2(konton, 1);

            if (fel.lRc != 0)
            {

              
                string felText = new string(' ', 200);
                int internalReturnValue = 0;
                AdkNet4Wrapper.Api.AdkGetErrorText(ref fel, internalReturnValue, ref felText, 200);


                MessageBox.Show(företag + "\n\n Konto " + bild + " saknas i Vismas kontoplan. Verifikationen kommer inte att skickas. Lägg till kontot och försök igen.", "Överföring till Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
            

            }

        }

        /// <summary>
        /// Same lookup and open as laddaForetag, but the owner ID comes from the parameter and
        /// fastID is left unchanged. With an ID of 0, the first company is chosen and the local ID
        /// becomes 1, and that 1 is what skickaDataNya uses for its queries and updates.
        /// </summary>
        private void laddaForetagNya(int fastighetsagarID,List<newverifikation> verifikationer)
        {
            kopplaMotDatabas(conn);


            if (fastighetsagarID != 0)
            {
                OleDbCommand myCommand = new OleDbCommand("SELECT Fastighetsägare.[Namn] FROM FASTIGHETSÄGARE WHERE Fastighetsägare.[Fastighetsägare-ID] =" + fastighetsagarID.ToString(), conn);
                OleDbDataReader r = myCommand.ExecuteReader();
                while (r.Read())
                {
                    företag = r["Namn"].ToString();
                }

                Microsoft.Win32.RegistryKey privatSokvagKey =
                         Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"SOftware\VB and VBA Program Settings\Dalrorio\Användarinformation");

                string foretagsNamn2 = (string)privatSokvagKey.GetValue(@"company");

                if (foretagsNamn2.Equals("Galtaza AB"))
                {
                    if (företag.Equals("KB Exempelfastigheten") || företag.Equals("KB Exempelby 1:1 Exempelstad") || företag.Equals("KB Exempelhuset") || företag.Equals("KB Exempelgården 2:1 Exempelstad")) { företag = "Galtaza AB"; }
                }
                r.Close();
                conn.Close();


            }
            Collection<Foretag> foretaglista;

            hamtaSökvägForetag();

            foretaglista = new Collection<Foretag>();

            foretaglista = (hamtaFöretagsNamn());


            foreach (Foretag foreti in foretaglista)
            {
                if (fastighetsagarID == 0)
                {
                    företag = foreti.Namn; fastighetsagarID = 1;
                }
                if (foreti.Namn == företag)
                {

                    sökvägFöretaget = foreti.Sökväg;


                }

            }
            if (sökvägFöretaget != "")
            {


                error = AdkNet4Wrapper.Api.AdkOpen2("", sökvägFöretaget, "", "");
                if (error.lRc != 0)
                {
                    string felText = new string(' ', 200);
                    int EiLå = 0;
                    AdkNet4Wrapper.Api.AdkGetErrorText(ref error, EiLå, ref felText, 200);

                    MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    pData = 0;
                    skickasie = 0;
                    företag = null;
                    misslyckadeVer++;
                }
                if (skickasie == 1)

                {
                    skickaDataNya(fastighetsagarID,verifikationer);
                }

            }
            else
            {
                MessageBox.Show("Hittade inte '" + företag + "' i Visma. Företagsnamnet saknas eller kan vara annorlunda stavat i Visma.", "Överföring till Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);

            }
        }

        /// <summary>
        /// Sends vouchers built from the caller's verifikationer, using the same counting and row
        /// rules as skickaData. The counts come from walking every siepost of every verifikation in
        /// order and grouping consecutive entries with the same mydatum and myjournal. A second
        /// walk builds and adds one voucher per count. Groups are ended by the counts, not by
        /// verifikation boundaries, so the list must keep each date-and-journal group together.
        /// </summary>
        private void skickaDataNya(int fastighetsagarID, List<newverifikation> verifikationer)
        {


            kopplaMotDatabas(conn);

            if (datum == "0")
            {
                CommandSie = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND ((SIE.[Fastighetsägare-ID])=" + fastighetsagarID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);

            }

            else
            {
                CommandSie = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND Datum=? AND ((SIE.[Fastighetsägare-ID])=" + fastighetsagarID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal ", conn);
                CommandSie.Parameters.AddWithValue("@p1", datum);

            }

            OleDbDataReader reader = CommandSie.ExecuteReader();
            pData = AdkNet4Wrapper.Api.AdkCreateData((int)ADK_DATA.ADK_VOUCHER_DATA);

            int i = 0;

            foreach (newverifikation verifi in verifikationer)
            {
                foreach (siepost severi in verifi.sierader)
                {
                    // i is 0 only for the first entry, so the inner walk over the whole list runs
                    // once. With an empty list nothing is counted and no voucher is built.
                    if (i == 0)
                    {
                        if (datum == "0")
                        {
                            CmdOlikaDatum = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND ((SIE.[Fastighetsägare-ID])=" + fastighetsagarID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);

                        }

                        else
                        {
                            CmdOlikaVerif = new OleDbCommand("SELECT SIE.[Fastighetsägare-ID], SIE.Datum, SIE.Journal, Count(SIE.[SIE-ID]) AS [AntalförSIE-ID], SIE.Överförd FROM SIE GROUP BY SIE.[Fastighetsägare-ID], SIE.Datum, SIE.Journal, SIE.Överförd HAVING (((SIE.[Fastighetsägare-ID])=" + fastighetsagarID.ToString() + " ) AND ((SIE.Datum)=?)AND ((SIE.Överförd)=0));", conn);
                            CmdOlikaVerif.Parameters.AddWithValue("@p1", datum);

                        }

                        string ju = "tom";
                        string daum = "inget";

                        int antdatum = 0;
                        foreach (newverifikation veri in verifikationer)
                        {
                            foreach (siepost sieve in veri.sierader) {
                                if (ju.Equals("tom"))
                                {
                                    ju = sieve.myjournal;
                                    daum = sieve.mydatum;
                                }
                                if (daum.Equals(sieve.mydatum.ToString()) && ju.Equals(sieve.myjournal))
                                {
                                    antdatum = antdatum + 1;
                                   
                                    // As in skickaData, an entry with both sides not "0" needs two
                                    // ADK rows; the test compares the ToString text of each value
                                    // with "0".
                                    if (sieve.mydebet.ToString() != "0" && sieve.mykredit.ToString() != "0")
                                    {

                                        antdatum = antdatum + 1;
                                    }

                                    ju = sieve.myjournal;
                                    daum = sieve.mydatum;

                                }
                                else
                                {
                                    listAntVer.Add(antdatum);

                                    antdatum = 0;
                                    antdatum = antdatum + 1;
                                    if (sieve.mydebet.ToString() != "0" && sieve.mykredit.ToString() != "0")
                                    {

                                        antdatum = antdatum + 1;
                                    }
                                    ju = sieve.myjournal;
                                    daum = sieve.mydatum;

                                }
                            }
                        }
                        listAntVer.Add(antdatum);

                    }
                    i++;
                }

            }

            


            conn.Close();


            if (datum == "0")
            {
                CommandSie2 = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND ((SIE.[Fastighetsägare-ID])=" + fastighetsagarID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);

            }

            else
            {
                CommandSie2 = new OleDbCommand("SELECT * FROM SIE WHERE (((SIE.[Överförd])=0) AND Datum=? AND ((SIE.[Fastighetsägare-ID])=" + fastighetsagarID.ToString() + ")) ORDER BY SIE.Datum, SIE.Journal", conn);
                CommandSie2.Parameters.AddWithValue("@p1", datum);

            }

            // Reopened for the updates that skickadTillVismaNy makes after each added voucher.
            conn.Open();

            foreach (newverifikation veri2 in verifikationer)
            {
                foreach (siepost sieve2 in veri2.sierader)
                {

                

                    if (rad == 0)
                    {

                        info = sieve2.myjournal.ToString();
                        headinfo = skapaVerifikationsText();



                        error = AdkNet4Wrapper.Api.AdkSetStr(pData, (int)ADK_VOUCHER.ADK_VOUCHER_TEXT, ref headinfo);

                        // The series comes from the verifikation, not from the entry; an empty
                        // series becomes "A".
                        string assp = veri2.serie.ToString();
                        if (assp == "")
                        {
                            assp = "A";
                        }

                        error = AdkNet4Wrapper.Api.AdkSetStr(pData, (int)ADK_VOUCHER.ADK_VOUCHER_SERIE, ref assp);


                        int datumkomvert = 0;

                        // Counts from an earlier send on this instance stay in the list, and j
                        // continues from where that send stopped.
                        antalRaderIVer = listAntVer[j];

                        datumRad = sieve2.mydatum.ToString();
                        error = AdkNet4Wrapper.Api.AdkDateToLong(ref datumRad, ref datumkomvert);


                        error = AdkNet4Wrapper.Api.AdkGetBookingYearId(datumkomvert, ref buf, 2);
                        error = AdkNet4Wrapper.Api.AdkSetStr(pData, (int)ADK_VOUCHER.ADK_VOUCHER_YEARID, ref buf);
                        error = AdkNet4Wrapper.Api.AdkSetDate(pData, (int)ADK_VOUCHER.ADK_VOUCHER_DATE, datumkomvert);

                        pRows = AdkNet4Wrapper.Api.AdkCreateDataRow((int)ADK_DATA.ADK_VOUCHERROW_DATA, antalRaderIVer);



                        j++;

                    }
                    // fid is always the owner ID parameter, whereas skickaData takes it from each
                    // row.
                    int fid = fastighetsagarID;
                    string datumok = sieve2.mydatum.ToString();
                    string journ = sieve2.myjournal.ToString();

                    pRow = AdkNet4Wrapper.Api.AdkGetDataRow(pRows, rad);

                    //Kost

                    info = sieve2.mykst.ToString();

                    error = AdkNet4Wrapper.Api.AdkSetStr(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_COSTCENTER, ref info);

                    //Konto
                    info = sieve2.mykonto.ToString();
                    string BEK = sieve2.mykonto.ToString();





                    // int.Parse throws when the text of mykonto is not a whole number, ending the
                    // send at that entry.
                    int int_accno = int.Parse(BEK);



                    kontrolleraKontoNr();
                    knr = info;

                    error = AdkNet4Wrapper.Api.AdkSetStr(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_ACCOUNTNO, ref info);

                   

                    double amount = 0;
                    info = sieve2.mydebet.ToString();
                    // Same amount rule as in skickaData, applied to the ToString text of mydebet
                    // and mykredit.
                    if (info == "0")
                    {
                        info = sieve2.mykredit.ToString();
                        info = "-" + info;
                    }
                    else if (sieve2.mykredit.ToString() != "0")
                    {
                        double.TryParse(info, out amount);
                        error = AdkNet4Wrapper.Api.AdkSetDouble(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_AMOUNT, amount);

                        rad++;

                        pRow = AdkNet4Wrapper.Api.AdkGetDataRow(pRows, rad);

                        //Kost

                        info = sieve2.mykst.ToString();

                        error = AdkNet4Wrapper.Api.AdkSetStr(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_COSTCENTER, ref info);

                        //Konto
                        info = sieve2.mykonto.ToString();

                        knr = info;

                        error = AdkNet4Wrapper.Api.AdkSetStr(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_ACCOUNTNO, ref info);



                        info = sieve2.mykredit.ToString();
                        info = "-" + info;

                    }


                    double.TryParse(info, out amount);
                    error = AdkNet4Wrapper.Api.AdkSetDouble(pRow, (int)ADK_VOUCHERROW.ADK_VOUCHERROW_AMOUNT, amount);

                    rad++;

                    if (rad == antalRaderIVer)
                    {

                        error = AdkNet4Wrapper.Api.AdkSetData(pData, (int)ADK_VOUCHER.ADK_VOUCHER_ROWS, pRows);
                        error = AdkNet4Wrapper.Api.AdkSetDouble(pData, (int)ADK_VOUCHER.ADK_VOUCHER_ROWCOUNT, antalRaderIVer);
                        error = AdkNet4Wrapper.Api.AdkAdd(pData);

                        if (error.lRc != 0)
                        {
                            string felText = new string(' ', 200);
                            int internalReturnValue = 0;
                            AdkNet4Wrapper.Api.AdkGetErrorText(ref error, internalReturnValue, ref felText, 200);
                            if (felText == "Kan ej hitta angivet konto.")
                            {

                            }
                            else
                            {

                                MessageBox.Show(företag + "\n\n " + felText, "Visma", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                            misslyckadeVer++;


                        }
                        else
                        {

                            // Marks every SIE row with this owner, journal and date, which can
                            // include rows that were not in the caller's list.
                            skickadTillVismaNy(fid, datumok, journ);
                            lyckadeVer++;

                        }
                        rad = 0;

                    }
                }

            }
            
                // Closes the company opened in laddaForetagNya; the database connection opened
                // above stays open.
                AdkNet4Wrapper.Api.AdkClose();

           
        }
        /// <summary>
        /// Sets Överförd to -1 for the rows of one owner, journal and date, with the values bound
        /// by position in the order of the ? marks. An InvalidCastException from binding or running
        /// the update is ignored and the rows stay unmarked; other exceptions reach the caller.
        /// </summary>
        private void skickadTillVismaNy(int fastidok, string datumok, string journ)
        {

            try
            {
                OleDbCommand CommandSkrivOK = new OleDbCommand(@"UPDATE SIE SET SIE.[Överförd] = ? WHERE SIE.[Fastighetsägare-ID] = ? AND Journal=? AND Datum=?", conn);


                CommandSkrivOK.Parameters.AddWithValue("@p1", -1);
                CommandSkrivOK.Parameters.AddWithValue("@p2", fastidok);
                CommandSkrivOK.Parameters.AddWithValue("@p3", journ);
                CommandSkrivOK.Parameters.AddWithValue("@p4", datumok);

                CommandSkrivOK.ExecuteNonQuery();
            }
            catch(System.InvalidCastException)
            { 
            
            }

        }
    }
}
