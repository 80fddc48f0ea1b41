// Stand-in for the Sesam/Sage accounting SDK (SesamFibuSDK), a host program not available here:
// a plain stand-in that accepts what the exports hand it and writes it to the journal (see
// Journal.cs). Addresses and personal accounts are kept as the mandant's own store, a file
// Sesam-Mandant.txt in the mandant folder (the journal's folder when the path names no folder here),
// so reading them again, also in a later run, finds them; ledger accounts, VAT codes and payment
// terms are accepted as given.
// Return codes: 0 = done, 1 = not found. Only the members the program calls.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using AccountingStandIns;

namespace SesamFibuSDK
{
    public class OMandant
    {
        internal static readonly Dictionary<string, OAdres> Addresses = new Dictionary<string, OAdres>();
        internal static readonly Dictionary<string, OPkSet> Accounts = new Dictionary<string, OPkSet>();
        private static string storeFile;
        private int lastBeleg;

        public string Pfad { get; private set; } = "";
        public DateTime DatumAnfang { get { return new DateTime(DateTime.Today.Year, 1, 1); } }
        public DateTime DatumEnde { get { return new DateTime(DateTime.Today.Year, 12, 31); } }

        public int Login(int mode, string path, string password)
        {
            Pfad = string.IsNullOrEmpty(path) ? Journal.Folder : path;
            Journal.Write("Sesam", "Login", mode, Pfad);
            storeFile = Path.Combine(Directory.Exists(Pfad) ? Pfad : Journal.Folder, "Sesam-Mandant.txt");
            Addresses.Clear();
            Accounts.Clear();
            if (File.Exists(storeFile))
                foreach (string line in File.ReadAllLines(storeFile, Encoding.UTF8))
                {
                    string[] f = line.Split('\t');
                    if (f[0] == "A") Addresses[f[1]] = Fill(new OAdres(), f);
                    else if (f[0] == "P") Accounts[f[1]] = Fill(new OPkSet(), f);
                }
            return 0;
        }

        /// <summary>Adds a record to the store: kind, key, then every property in declaration order (URI-escaped).</summary>
        internal static void Keep(string kind, string key, object record)
        {
            var fields = record.GetType().GetProperties().Select(p => Uri.EscapeDataString(Convert.ToString(p.GetValue(record, null), CultureInfo.InvariantCulture) ?? ""));
            if (storeFile != null) File.AppendAllText(storeFile, kind + "\t" + key + "\t" + string.Join("\t", fields) + Environment.NewLine, Encoding.UTF8);
        }

        private static T Fill<T>(T record, string[] f)
        {
            var props = typeof(T).GetProperties();
            for (int i = 0; i < props.Length && i + 2 < f.Length; i++)
            {
                string v = Uri.UnescapeDataString(f[i + 2]);
                props[i].SetValue(record, Convert.ChangeType(v.Length == 0 && props[i].PropertyType != typeof(string) ? "0" : v, props[i].PropertyType, CultureInfo.InvariantCulture), null);
            }
            return record;
        }

        public OAdres NeuAdresse() { return new OAdres(); }
        public OPkSet NeuPK() { return new OPkSet(); }
        public OKonto NeuKonto() { return new OKonto(); }
        public OBeleg NeuBeleg() { return new OBeleg(); }
        public OSteuer NeuSteuer() { return new OSteuer(); }
        public OZabSet NeuZahlbed() { return new OZabSet(); }
        public OOpSet NeuOP() { return new OOpSet(); }

        public int FreieBelegNr(object wanted)
        {
            int n = Convert.ToInt32(wanted, CultureInfo.InvariantCulture);
            if (n <= lastBeleg) n = lastBeleg + 1;
            lastBeleg = n;
            return n;
        }

        public string FreieOpNr(string wanted) { return wanted; }

        /// <summary>The last voucher number used, or the given start when none was used yet.</summary>
        public int LetzteBlgNrLesen(string start)
        {
            int s;
            int.TryParse(start, out s);
            return Math.Max(s, lastBeleg);
        }

        public int BelegEinfügen(OBeleg beleg) { return beleg.Einfügen(this); }
    }

    public class OAdres
    {
        public string ID { get; set; }
        public string Anrede { get; set; }
        public string Briefanrede { get; set; }
        public string Code { get; set; }
        public string EMail { get; set; }
        public string Firma { get; set; }
        public string Homepage { get; set; }
        public string Land { get; set; }
        public string Ort { get; set; }
        public string PLZ { get; set; }
        public string SortID { get; set; }
        public string Sprache { get; set; }
        public string Strasse { get; set; }
        public string Telefon1 { get; set; }
        public string Telefon2 { get; set; }
        public string Telefon3 { get; set; }
        public string Telefon4 { get; set; }
        public string Zusatz1 { get; set; }
        public string Zusatz2 { get; set; }

        public int Lesen(string id)
        {
            OAdres a;
            if (!OMandant.Addresses.TryGetValue(id ?? "", out a)) return 1;
            foreach (var p in typeof(OAdres).GetProperties()) p.SetValue(this, p.GetValue(a, null), null);
            return 0;
        }

        /// <summary>Stores a new address; 1 when its ID is taken.</summary>
        public int Einfügen()
        {
            if (OMandant.Addresses.ContainsKey(ID ?? "")) return 1;
            return Store("NewAddress");
        }

        public int Schreiben() { return Store("Address"); }

        private int Store(string record)
        {
            var copy = new OAdres();
            foreach (var p in typeof(OAdres).GetProperties()) p.SetValue(copy, p.GetValue(this, null), null);
            OMandant.Addresses[ID ?? ""] = copy;
            OMandant.Keep("A", ID ?? "", copy);
            Journal.Write("Sesam", record, ID, SortID, Anrede, Firma, Strasse, PLZ, Ort, Land, EMail, Telefon1);
            return 0;
        }
    }

    public class OPkSet
    {
        public int PkNr { get; set; }
        public string PkIndex { get; set; }
        public string Bezeichnung { get; set; }
        public string Code { get; set; }
        public string BankId { get; set; }
        public string BankKto { get; set; }
        public string BankNr { get; set; }
        public DateTime BereinigtPer { get; set; }
        public double Budget { get; set; }
        public int DruckInfo { get; set; }
        public string EgIdent { get; set; }
        public string GKontoNr { get; set; }
        public string KontaktPerson { get; set; }
        public string KontaktTelefon { get; set; }
        public double Kreditlimite { get; set; }
        public string KundenNr { get; set; }
        public int Mahnlock { get; set; }
        public double Umsatz { get; set; }
        public double Umsatz1 { get; set; }
        public double Umsatz2 { get; set; }
        public double Vortrag { get; set; }
        public double VortragFW { get; set; }
        public int Zahlungsart { get; set; }
        public string Zahlungsbedingung { get; set; }
        public string AdressID { get; private set; }
        public string KontoNr { get; private set; }

        /// <summary>Reads the personal account with the lowest number; 1 when there is none.</summary>
        public int LesenErstes() { return LesenNach(int.MinValue); }

        /// <summary>Reads the personal account after this one in number order; 1 after the last.</summary>
        public int LesenNaechstes() { return LesenNach(PkNr); }

        private int LesenNach(int pkNr)
        {
            var next = OMandant.Accounts.Values.Where(a => a.PkNr > pkNr).OrderBy(a => a.PkNr).FirstOrDefault();
            return next == null ? 1 : Lesen(next.PkNr);
        }

        public int Lesen(object pkNr)
        {
            OPkSet a;
            if (!OMandant.Accounts.TryGetValue(Convert.ToString(pkNr, CultureInfo.InvariantCulture), out a)) return 1;
            foreach (var p in typeof(OPkSet).GetProperties()) if (p.CanWrite) p.SetValue(this, p.GetValue(a, null), null);
            AdressID = a.AdressID; KontoNr = a.KontoNr;
            return 0;
        }

        public int SetAdressID(string id) { AdressID = id; return 0; }
        public int SetKontoNr(string kontoNr) { KontoNr = kontoNr; return 0; }

        /// <summary>Stores a new personal account; 1 when its number is taken.</summary>
        public int Einfügen()
        {
            if (OMandant.Accounts.ContainsKey(Convert.ToString(PkNr, CultureInfo.InvariantCulture))) return 1;
            return Store("NewPersonalAccount");
        }

        public int Schreiben() { return Store("PersonalAccount"); }

        private int Store(string record)
        {
            var copy = (OPkSet)MemberwiseClone();
            OMandant.Accounts[Convert.ToString(PkNr, CultureInfo.InvariantCulture)] = copy;
            OMandant.Keep("P", Convert.ToString(PkNr, CultureInfo.InvariantCulture), copy);
            Journal.Write("Sesam", record, PkNr, Bezeichnung, Code, AdressID, KontoNr);
            return 0;
        }
    }

    public class OKonto
    {
        public string KontoNr { get; private set; } = "";
        /// <summary>Every ledger account is accepted.</summary>
        public int Lesen(string kontoNr) { KontoNr = kontoNr ?? ""; return 0; }
        /// <summary>The account browser: takes the number it starts on, as a user picking it would.</summary>
        public void Browser(string start) { KontoNr = start ?? ""; }
    }

    public class OSteuer
    {
        public string Code { get; private set; } = "";
        public int Lesen(string code) { Code = code ?? ""; return 0; }
    }

    public class OZabSet
    {
        public string Text { get; private set; } = "";
        public int Lesen(string code) { Text = code ?? ""; return 0; }
    }

    public class OOpSet
    {
        public string OpNr { get; set; }
        public int PkNr { get; set; }
        public double BetragFaktura { get; set; }
        public double BetragFakturaFW { get; set; }
        public string Code { get; set; }
        public int OpTyp { get; set; }
        public string Referenz { get; set; }
        public string Text { get; set; }
        public double Vortrag { get; set; }
        public string ZbID { get; set; }

        public int Initialisieren(int pkNr) { PkNr = pkNr; return 0; }

        public int Einfügen()
        {
            Journal.Write("Sesam", "OpenItem", OpNr, PkNr, BetragFaktura, BetragFakturaFW, OpTyp, Referenz, Text, ZbID);
            return 0;
        }
    }

    public class OBeleg
    {
        private readonly List<string> postings = new List<string>();
        public int BelegNr { get; private set; }

        public void SetBelegNr(object belegNr) { BelegNr = Convert.ToInt32(belegNr, CultureInfo.InvariantCulture); }

        public int Buchen(DateTime date, bool debit, string account, string text, double amount)
        {
            return Add(date, debit, account, "", text, amount, amount, 0, null);
        }

        public int Buchen2(DateTime date, bool debit, string account, string costCentre, string text, double amount, double amountFW)
        {
            return Add(date, debit, account, costCentre, text, amount, amountFW, 0, null);
        }

        public int BuchenSt(DateTime date, bool debit, string account, string costCentre, string text, double amount, double amountFW, double vat, OSteuer tax)
        {
            return Add(date, debit, account, costCentre, text, amount, amountFW, vat, tax);
        }

        private int Add(DateTime date, bool debit, string account, string costCentre, string text, double amount, double amountFW, double vat, OSteuer tax)
        {
            postings.Add(string.Join("\t", new[] {
                date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), debit ? "S" : "H", account, costCentre, text,
                amount.ToString(CultureInfo.InvariantCulture), amountFW.ToString(CultureInfo.InvariantCulture),
                vat.ToString(CultureInfo.InvariantCulture), tax == null ? "" : tax.Code }));
            return 0;
        }

        public int Einfügen(OMandant mandant) { return Flush("Voucher", ""); }

        public int BuchungAufOP(OMandant mandant, string opNr, bool invoice) { return Flush(invoice ? "InvoiceVoucher" : "PaymentVoucher", opNr); }

        private int Flush(string kind, string opNr)
        {
            foreach (string p in postings) Journal.Write("Sesam", kind, BelegNr, opNr, p);
            postings.Clear();
            return 0;
        }
    }
}
