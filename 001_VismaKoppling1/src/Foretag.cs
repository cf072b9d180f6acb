using System.Collections.Generic;

namespace VismaKoppling1
{
    /// <summary>
    /// A company of the accounting program, as hittaFöretagsnamn finds it in a company folder.
    /// The texts come from fixed-length ADK buffers, so padding is trimmed. Fields the company
    /// data has no counterpart for (Postnr, Ort, Epostadress, Bankgiro, Postgiro) stay empty.
    /// </summary>
    public class Foretag
    {
        public Foretag(string namn, string sökväg, string orgnr, string väg, string utdatum, string ekonomiutdatum,
            string version, string besöksadress, string telefon, string hemsida, string kommentar)
        {
            Namn = Clean(namn);
            Sökväg = Clean(sökväg);
            Organisationsnr = Clean(orgnr);
            Postadress = Clean(väg);
            Utdatum = Clean(utdatum);
            Ekonomiutdatum = Clean(ekonomiutdatum);
            Version = Clean(version);
            Besöksadress = Clean(besöksadress);
            Telefonhem = Clean(telefon);
            Hemsida = Clean(hemsida);
            Kommentar = Clean(kommentar);
        }

        private static string Clean(string s)
        {
            return s == null ? "" : s.Trim(' ', '\0');
        }

        public string Namn { get; set; }
        public string Sökväg { get; set; }
        public string Organisationsnr { get; set; }
        public string Postadress { get; set; }
        public string Postnr { get; set; } = "";
        public string Ort { get; set; } = "";
        public string Telefonhem { get; set; }
        public string Epostadress { get; set; } = "";
        public string Bankgiro { get; set; } = "";
        public string Postgiro { get; set; } = "";
        public string Utdatum { get; set; }
        public string Ekonomiutdatum { get; set; }
        public string Version { get; set; }
        public string Besöksadress { get; set; }
        public string Hemsida { get; set; }
        public string Kommentar { get; set; }
    }

    /// <summary>
    /// An account of the accounting program's chart: number, name and internal type code.
    /// </summary>
    public class Konto
    {
        public Konto(string namn, string beskrivning, string typkod)
        {
            Kontonummer = (namn ?? "").Trim(' ', '\0');
            Benämning = (beskrivning ?? "").Trim(' ', '\0');
            Typkod = (typkod ?? "").Trim(' ', '\0');
        }
        public string Kontonummer { get; set; }
        public string Benämning { get; set; }
        public string Typkod { get; set; }
    }

    /// <summary>
    /// A voucher series of the accounting program: its name and its code (the series vouchers go to).
    /// </summary>
    public class Serie
    {
        public Serie(string namn, string kod)
        {
            Namn = (namn ?? "").Trim(' ', '\0');
            Verifikationsserie = (kod ?? "").Trim(' ', '\0');
        }
        public string Namn { get; set; }
        public string Verifikationsserie { get; set; }
    }

    /// <summary>
    /// One SIE row of a voucher passed in memory: date, journal, account, cost centre and the
    /// debit and credit amounts as text.
    /// </summary>
    public class siepost
    {
        public string mydatum;
        public string mydebet;
        public string mykredit;
        public string myjournal;
        public string mykonto;
        public string mykst;
    }

    /// <summary>
    /// A voucher passed in memory: its series, whether rows carry a cost centre, the voucher's
    /// debit and credit sums, and its rows.
    /// </summary>
    public class newverifikation
    {
        public string serie;
        public bool kst;
        public double sadebet;
        public double sakredit;
        public List<siepost> sierader = new List<siepost>();
    }

    /// <summary>
    /// The name callers use for the bridge (007 Class1.Konton, 055 minahyresgäster: New VismaKoppling1.Class1).
    /// </summary>
    public class Class1 : VismaBridge { }
}
