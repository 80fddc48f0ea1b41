// Stand-in for the Topal accounting server API (TopalServerAPI, TopalTypes), a host program and
// server not available here: a plain stand-in that accepts what the export hands it and writes
// it to the journal (see Journal.cs). After a login the server offers one client, named as the
// login's client id, with fiscal years named by year; accounts, VAT rates, payment terms,
// countries and languages are accepted as given; parties, debtors and invoices saved in this
// process are kept, so looking them up again finds them. Return codes: 0 = done, 1 = not found,
// 2 = not logged in. Only the members the program calls.
using System;
using System.Collections.Generic;
using System.Globalization;
using AccountingStandIns;

namespace TopalTypes
{
    public enum TzPersonRole { prCustomer = 1, prSupplier = 2 }
}

namespace TopalServerAPI
{
    using TopalTypes;

    public class TopalList<T> : List<T>
    {
        private int cursor = -1;
        public T GetItem(int index) { return this[index]; }
        public void Reset() { cursor = -1; }
        public bool MoveNext() { cursor++; return cursor < Count; }
        public T Current { get { return cursor >= 0 && cursor < Count ? this[cursor] : default(T); } }
    }

    public class FiscalYear
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public DateTime DateFrom { get; set; }
        public DateTime DateUntil { get; set; }
    }

    public interface IClient
    {
        int ID { get; }
        string Name { get; }
        TopalList<FiscalYear> FiscalYears { get; }
    }

    public class Client : IClient
    {
        public int ID { get; set; }
        public string Name { get; set; }
        public TopalList<FiscalYear> FiscalYears { get; } = new TopalList<FiscalYear>();
    }

    // Declared by the debtor export (FrmFakturenExportDebiTopal.KontiTesten.vb), not used further.
    public class Project { }

    public class Account { public int ID { get; set; } public string Code { get; set; } public string Name { get; set; } }
    public class VAT { public int ID { get; set; } public string Code { get; set; } }
    public class PayTerm { public int ID { get; set; } public string Code { get; set; } public string Description { get; set; } }
    public class Country { public int ID { get; set; } public string Name { get; set; } }
    public class Language { public int ID { get; set; } public string Code { get; set; } }
    public class PayMethod { public int AccountFID { get; set; } public int PayTypeFID { get; set; } public int PersonRoleFID { get; set; } }
    public class Person { public string FirstName { get; set; } public string LastName { get; set; } public string Mobile { get; set; } }

    public class Debtor
    {
        public int ID { get; set; }
        public int PartyFID { get; set; }
        public string FreeCode { get; set; }
        public int PayTermFID { get; set; }
        public Person Person { get; } = new Person();
        public List<PayMethod> PayMethods { get; } = new List<PayMethod>();
        public void InvokeUpdate() { }
    }

    public class Party
    {
        public int ID { get; set; }
        public int PartyNum { get; set; }
        public string FreePartyNum { get; set; } = "";
        public string Name { get; set; }
        public string ShortName { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string AddressBlock { get; set; }
        public string Line1 { get; set; }
        public string Line2 { get; set; }
        public string Zip { get; set; }
        public string City { get; set; }
        public string Email { get; set; }
        public string Web { get; set; }
        public string Telephone { get; set; }
        public string Telefax { get; set; }
        public string Remarks { get; set; }
        public int CountryFID { get; set; }
        public int LanguageFID { get; set; }
        public bool IsPrivate { get; set; }
        public Person Person { get; } = new Person();
        public Debtor Debtor { get; set; }
        public bool IsHaveDebtor { get { return Debtor != null; } }
    }

    public class Posting
    {
        public int AccountFID { get; set; }
        public string Text { get; set; }
        public string FreeCode { get; set; }
        public double Amount { get; set; }
        public double FcAmount { get; set; }
        public double ExchangeRate { get; set; }
        public bool IsDebit { get; set; }
        public bool IsInclusive { get; set; }
        public double VatAmount { get; set; }
        public double VatFcAmount { get; set; }
        public int VatFID { get; set; }
        public decimal VatPercent { get; set; }
    }

    public class Transaction
    {
        public DateTime DocDate { get; set; }
        public string DocNum { get; set; }
        public string DocType { get; set; }
        public List<Posting> Postings { get; } = new List<Posting>();
    }

    public class Invoice
    {
        public int ID { get; set; }
        public string InvoiceNum { get; set; }
        public string FreeInvoiceNum { get; set; }
        public DateTime InvoiceDate { get; set; }
        public int PartyFID { get; set; }
        public TzPersonRole PersonRole { get; set; }
        public string Text { get; set; }
        public string PayslipCode { get; set; }
        public string Remarks { get; set; }
        public double TotalAmount { get; set; }
        public double TotalAmountFC { get; set; }
        public Transaction Transaction { get; } = new Transaction();
    }

    public class Manager
    {
        private static readonly List<Party> parties = new List<Party>();
        private static readonly List<Invoice> invoices = new List<Invoice>();
        private static int nextId = 1;

        public bool UseSSL { get; set; }
        public bool IsConnected { get; private set; }
        public bool IsLogined { get; private set; }
        public Client Client { get; private set; }
        public FiscalYear FiscalYear { get; private set; }
        public TopalList<Client> Clients { get; } = new TopalList<Client>();
        public TopalList<Account> Accounts { get; } = new TopalList<Account>();
        public TopalList<PayTerm> PayTerms { get; } = new TopalList<PayTerm>();
        public TopalList<Party> Parties { get; } = new TopalList<Party>();

        private static int NewId() { lock (parties) return nextId++; }

        public bool Login(string clientId, string user, string password, ref string error)
        {
            Clients.Clear();
            var client = new Client { ID = 1, Name = clientId ?? "" };
            int year = DateTime.Today.Year;
            for (int y = year - 2; y <= year + 1; y++)
                client.FiscalYears.Add(new FiscalYear { ID = y, Name = y.ToString(CultureInfo.InvariantCulture), DateFrom = new DateTime(y, 1, 1), DateUntil = new DateTime(y, 12, 31) });
            Clients.Add(client);
            Client = client;
            IsConnected = true;
            IsLogined = true;
            error = "";
            Journal.Write("Topal", "Login", clientId, user);
            return true;
        }

        public int Logout() { IsLogined = false; return 0; }
        public void Close() { IsLogined = false; IsConnected = false; }

        public string GetErrorMessage(int code)
        {
            switch (code)
            {
                case 0: return "";
                case 1: return "Nicht gefunden.";
                case 2: return "Nicht angemeldet.";
                default: return "Fehler " + code;
            }
        }
        public string ErrorMessage(int code) { return GetErrorMessage(code); }

        public int LoadGlobalClients() { return IsLogined ? 0 : 2; }
        public int SetGlobalClient(Client client) { Client = client; return 0; }
        public int SetGlobalFiscalYear(FiscalYear fiscalYear) { FiscalYear = fiscalYear; return 0; }
        public int LoadAccounts() { return IsLogined ? 0 : 2; }
        public int LoadPayTerms() { return IsLogined ? 0 : 2; }
        public int LoadLanguages() { return IsLogined ? 0 : 2; }
        public int LoadInvoices() { return IsLogined ? 0 : 2; }

        public int LoadParties()
        {
            Parties.Clear();
            lock (parties) Parties.AddRange(parties);
            return 0;
        }

        public Account FindAccount(object code)
        {
            string c = Convert.ToString(code, CultureInfo.InvariantCulture);
            foreach (var a in Accounts) if (a.Code == c) return a;
            var account = new Account { ID = NewId(), Code = c, Name = c };
            Accounts.Add(account);
            return account;
        }

        public int FindAccountID(object code) { return FindAccount(code).ID; }
        public VAT FindVAT(object rate) { return new VAT { ID = NewId(), Code = Convert.ToString(rate, CultureInfo.InvariantCulture) }; }
        public Country FindCountry(string name) { return new Country { ID = NewId(), Name = name }; }
        public int FindLanguageID(string code) { return 1 + Math.Abs((code ?? "").ToUpperInvariant().GetHashCode() % 1000); }

        public PayTerm FindPayTerm(string code)
        {
            foreach (var p in PayTerms) if (p.Code == code) return p;
            var term = new PayTerm { ID = NewId(), Code = code, Description = code };
            PayTerms.Add(term);
            return term;
        }

        public int FindParty(object partyNum, ref Party party)
        {
            int n = Convert.ToInt32(partyNum, CultureInfo.InvariantCulture);
            lock (parties) foreach (var p in parties) if (p.PartyNum == n) { party = p; return 0; }
            return 1;
        }

        public int FindFreeParty(object freePartyNum, ref Party party)
        {
            string n = Convert.ToString(freePartyNum, CultureInfo.InvariantCulture);
            lock (parties) foreach (var p in parties) if (p.FreePartyNum == n) { party = p; return 0; }
            return 1;
        }

        public int LoadParty(ref Party party) { return party == null ? 1 : 0; }

        public int SaveParty(Party party)
        {
            if (!IsLogined) return 2;
            lock (parties) if (party.ID <= 0) { party.ID = NewId(); parties.Add(party); }
            Journal.Write("Topal", "Party", party.ID, party.PartyNum, party.FreePartyNum, party.Name, party.Address1, party.Zip, party.City, party.Email);
            return 0;
        }

        public int SaveDebtor(Debtor debtor)
        {
            if (!IsLogined) return 2;
            if (debtor.ID <= 0) debtor.ID = NewId();
            lock (parties) foreach (var p in parties) if (p.ID == debtor.PartyFID) p.Debtor = debtor;
            Journal.Write("Topal", "Debtor", debtor.ID, debtor.PartyFID, debtor.PayTermFID, debtor.FreeCode, debtor.Person.FirstName, debtor.Person.LastName);
            return 0;
        }

        public int FindInvoice(object invoiceNum, bool withTransaction, ref Invoice invoice)
        {
            string n = Convert.ToString(invoiceNum, CultureInfo.InvariantCulture);
            lock (parties) foreach (var i in invoices) if (i.InvoiceNum == n) { invoice = i; return 0; }
            return 1;
        }

        public int FindFreeInvoice(object freeInvoiceNum, bool withTransaction, ref Invoice invoice)
        {
            string n = Convert.ToString(freeInvoiceNum, CultureInfo.InvariantCulture);
            lock (parties) foreach (var i in invoices) if (i.FreeInvoiceNum == n) { invoice = i; return 0; }
            return 1;
        }

        public int SaveInvoice(Invoice invoice)
        {
            if (!IsLogined) return 2;
            lock (parties) if (invoice.ID <= 0) { invoice.ID = NewId(); invoices.Add(invoice); }
            Journal.Write("Topal", "Invoice", invoice.InvoiceNum ?? invoice.FreeInvoiceNum, invoice.InvoiceDate, invoice.PartyFID, invoice.Text,
                invoice.TotalAmount, invoice.TotalAmountFC, invoice.PayslipCode, invoice.Transaction.DocType, invoice.Transaction.DocNum);
            foreach (var p in invoice.Transaction.Postings)
                Journal.Write("Topal", "Posting", invoice.InvoiceNum ?? invoice.FreeInvoiceNum, p.AccountFID, p.IsDebit ? "D" : "C", p.Amount, p.FcAmount, p.VatFID, p.VatPercent, p.VatAmount, p.Text);
            return 0;
        }
    }
}
