// Stand-in for the accounting program's COM object CreateObject("FibuNT.Mandant") (a host program,
// not available here): a plain stand-in found by its ProgId. Login opens the given ledger; the
// account browsers take the number they start on, as a user picking it would; each choice is
// written to the journal (see Journal.cs). Only the members the program calls.
using System;
using System.Runtime.InteropServices;
using AccountingStandIns;

namespace FibuNT
{
    [ComVisible(true)]
    [ProgId("FibuNT.Mandant")]
    public class Mandant
    {
        public string Pfad { get; private set; } = "";

        /// <summary>0 = logged in.</summary>
        public int Login(int mode, string path)
        {
            Pfad = string.IsNullOrEmpty(path) ? Journal.Folder : path;
            Journal.Write("FibuNT", "Login", mode, Pfad);
            return 0;
        }

        public PersonenKonto NeuPK() { return new PersonenKonto(); }
        public Konto NeuKonto() { return new Konto(); }
    }

    public class PersonenKonto
    {
        public int PKNr { get; private set; }
        public void Browser(int start) { PKNr = start; Journal.Write("FibuNT", "PK chosen", start); }
    }

    public class Konto
    {
        public string KontoNr { get; private set; } = "";
        public void Browser(int start) { KontoNr = Convert.ToString(start); Journal.Write("FibuNT", "Account chosen", start); }
    }
}
