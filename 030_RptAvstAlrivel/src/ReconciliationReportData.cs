/*
 * Supplies the reconciliation list report to the report host through IRapportData. The host passes
 * in an ADODB connection and shows the control from GetRapportSelektering, then calls GetRapport,
 * which reads the chosen owner and period from that control and hands them to Print_Avt. Print_Avt
 * picks one of three SQL queries over notices, contracts, tenants, rental objects, properties and
 * owners. It checks through an ADODB recordset whether any row matches, then loads the same query
 * through OleDb into a DataSet that feeds an Rpt_Alrivel report. Connection, selection control and
 * message flag are shared object state, so GetRapportSelektering must run before GetRapport can
 * produce a report.
 */
extern alias oledb;
using System;
using oledb::System.Data.OleDb;
using System.Windows.Forms;
using ADODB;
using cl_skapa;
using GrapeCity.ActiveReports;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Rapporter;
using static Rapporter.RapportData;
using Rpt_AvstAlrivel;

namespace Rpt_AvstAlrivel
{
    public class ReconciliationReportData : IRapportData
    {
        private progsettings myprog;
        /// <summary>
        /// When true, empty results and failures in Print_Avt are shown in message boxes; the
        /// constructor sets it true and every GetRapport call overwrites it with its showmess
        /// argument.
        /// </summary>
        private bool visamess;
        /// <summary>
        /// Built once by GetRapportSelektering and reused afterwards; while it is null, GetRapport
        /// returns null without querying.
        /// </summary>
        private SelKontroll myselektering;
        /// <summary>
        /// Shared by Print_Avt for the existence check and as the source of the OleDb connection
        /// string; both GetRapport and GetRapportSelektering replace it.
        /// </summary>
        private ADODB.Connection connobj;
        private AvtalCollection myavtcol;
        private string myver;
        private int mysteg;
        private bool mytf;
        private string mynyckel;
        private bool mybrf;

        public ReconciliationReportData()
        {
            visamess = true;
            mynyckel = "";
        }

        /// <summary>
        /// Returns a report that has already been run, or null both when no notice matches and when
        /// any step throws. The caller cannot tell these two cases apart except through the message
        /// boxes shown while visamess is true.
        /// </summary>
        public SectionReport Print_Avt(Fastägare äg, Rapportdatum repdat, AvtalCollection avtcol)
        {
            string sql = "";
            var rs = default(Recordset);
            var rpt = new Rpt_Alrivel();
            var ds = new System.Data.DataSet();
            try
            {
                // Doubles single quotes so the value stays inside its SQL literal, e.g. a'b
                // becomes a''b; a null From becomes an empty string.
                string fromDatum = (repdat.From ?? "").Replace("'", "''");
                // ta reda på om det finns någon avi att skriva ut
                if (äg is object && (long)äg.ID != -1L)
                {
                    // A real owner (not null, ID not -1) restricts the query to that owner's
                    // properties.
                    sql = "SELECT Avier.FFDatum, Avier.Fullbetald, Avier.Avinummer, Avier.Belopp, Avier.Rest, Avier.Period, Avier.Skapad, Avier.Tilläggsavi, Avtal.[Avtals-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Avier.[From], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Avier.[Avi-ID], Avier.Backad";
                    sql = sql + " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]";
                    // Fullbetald is compared as text against the from value, and rows whose
                    // Fullbetald holds the literal '____-__-__' are kept regardless of date.
                    sql = sql + " WHERE (((Avier.Fullbetald)>='" + fromDatum + "' Or (Avier.Fullbetald)='____-__-__') AND ((Fastighetsägare.[Fastighetsägare-ID])=" + Conversions.ToString(äg.ID) + "))";
                    sql = sql + " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avier.[From];";
                }
                else if (progsettings.CurrentUser is object)
                {
                    // With no owner chosen but a current user present, the query also inner-joins
                    // AnvÅtkomst and returns its user and access columns, so owners without an
                    // AnvÅtkomst row drop out.
                    sql = "SELECT Avier.FFDatum, Avier.Fullbetald, Avier.Avinummer, Avier.Belopp, Avier.Rest, Avier.Period, Avier.Skapad, Avier.Tilläggsavi, Avtal.[Avtals-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Avier.[From], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Avier.[Avi-ID], Avier.Backad, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst";
                    sql = sql + " FROM (((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]";
                    sql = sql + " WHERE (((Avier.Fullbetald)>='" + fromDatum + "' Or (Avier.Fullbetald)='____-__-__'))";
                    sql = sql + " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avier.[From];";
                }
                else
                {
                    // With no owner and no current user, every owner's notices matching the date
                    // condition are listed.
                    sql = "SELECT Avier.FFDatum, Avier.Fullbetald, Avier.Avinummer, Avier.Belopp, Avier.Rest, Avier.Period, Avier.Skapad, Avier.Tilläggsavi, Avtal.[Avtals-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Avier.[From], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Avier.[Avi-ID], Avier.Backad";
                    sql = sql + " FROM ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]";
                    sql = sql + " WHERE (((Avier.Fullbetald)>='" + fromDatum + "' Or (Avier.Fullbetald)='____-__-__'))";
                    sql = sql + " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn, Avier.[From];";
                }

                rs = new Recordset();
                // This recordset only tests for at least one row; the report data itself comes
                // from the OleDb fill below.
                rs.Open(sql, Conn, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic);
                if (!rs.EOF)
                {
                    // A separate OleDb connection is built from the ADODB connection string; Fill
                    // opens and closes it itself when it is not already open.
                    var conn2 = new OleDbConnection(Conn.ConnectionString);
                    var adap = new OleDbDataAdapter(sql, conn2);
                    adap.Fill(ds);
                    rpt.Conn = Conn;
                    rpt.avtcoll = Avtcol;
                    rpt.progsettings = progsettings;
                    rpt.datum = repdat;
                    rpt.progversion = myver;
                    // The adapter puts the result into the DataSet's first table, which is bound
                    // as the report's data member.
                    rpt.DataSource = ds;
                    rpt.DataMember = ds.Tables[0].TableName;
                    // Run generates the report pages before it is returned, so the caller gets a
                    // finished document.
                    rpt.Run();
                    return rpt;
                }
                else if (visamess)
                {
                    Interaction.MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut");
                }
                // Reached when the query found no rows, whether or not the message was shown.
                return null;
            }
            catch (Exception)
            {
                // Any exception, from SQL, OleDb or the report run, ends here and yields null.
                if (visamess)
                {
                    Interaction.MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical, "Skriv ut");
                }
                return null;
            }
        }

        /// <summary>
        /// Read by Print_Avt and passed on to the report; set by both entry points before use.
        /// </summary>
        public ADODB.Connection Conn
        {
            get
            {
                return connobj;
            }

            set
            {
                connobj = value;
            }
        }

        /// <summary>
        /// Stores the connection every time, but creates and populates the selection control only
        /// on the first call. Later calls return the same control without reloading it from the new
        /// connection.
        /// </summary>
        public Control GetRapportSelektering(ADODB.Connection conn, string selektion = "")
        {
            Conn = conn;
            if (myselektering is null)
            {
                myselektering = new SelKontroll();
                myselektering.progsettings = progsettings;
                myselektering.Populate(conn);
            }

            return myselektering;
        }

        public string RapportBeskrivning
        {
            get
            {
                return "Visar avstämmning av avier för angivet datum.";
            }
        }

        public string Rapportnamn
        {
            get
            {
                return "Avstämmningslista";
            }
        }

        /// <summary>
        /// Handed to the report as avtcoll when Print_Avt builds it.
        /// </summary>
        public AvtalCollection Avtcol
        {
            get
            {
                return myavtcol;
            }

            set
            {
                myavtcol = value;
            }
        }

        /// <summary>
        /// Casts the selected combo item to Fastägare; an empty selection gives a null owner, which
        /// Print_Avt routes to the no-owner queries. The period comes from the same control.
        /// </summary>
        public SectionReport GetRapport(ADODB.Connection conn, bool showmess = true)
        {
            Conn = conn;
            visamess = showmess;
            if (myselektering is object)
                return Print_Avt((Fastägare)myselektering.ComboBox1.SelectedItem, myselektering.period, Avtcol);
            else
            {
                return default;
            }
        }

        public string nyckel
        {
            get
            {
                return "ALRIVEL20080331";
            }

            set
            {
                mynyckel = value;
            }
        }

        /// <summary>
        /// Handed to the report as progversion.
        /// </summary>
        public string version
        {
            get
            {
                return myver;
            }

            set
            {
                myver = value;
            }
        }

        public int stegversion
        {
            get
            {
                return 1;
            }

            set
            {
                mysteg = value;
            }
        }

        public bool tf
        {
            get
            {
                return false;
            }

            set
            {
                mytf = value;
            }
        }

        /// <summary>
        /// Must be assigned before the first GetRapportSelektering call, since that call copies it
        /// into the selection control. Print_Avt also reads CurrentUser from it to pick its query
        /// and passes it to the report.
        /// </summary>
        public progsettings progsettings
        {
            get
            {
                return myprog;
            }

            set
            {
                myprog = value;
            }
        }

        public bool brf
        {
            get
            {
                return false;
            }

            set
            {
                mybrf = value;
            }
        }

        public reportdata rapportinfo
        {
            get
            {
                return null;
            }

            set
            {
            }
        }

        public string PrintRapport(ADODB.Connection conn, string sqlexp, string dat, string from, string tom, string selektion)
        {
            {
                string PrintRapport = default;
                return PrintRapport;
            }
        }
    }
}
