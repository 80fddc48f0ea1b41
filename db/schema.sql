-- Schema of a company catalog, in T-SQL (SQL Server types). The SQL Server stand-in
-- (stubs/SqlServer) runs this file, then seed.sql, when a catalog is first asked for.
-- Tables and columns are those the program's SQL names; keys as the code uses them.

CREATE TABLE [dBank] (
    [BankId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [BankNummer] varchar(20) NULL,
    [BankCode] int NULL,
    [ESR1] varchar(20) NULL,
    [Bank] varchar(50) NULL,
    [BankPLZ] varchar(10) NULL,
    [BankOrt] varchar(40) NULL,
    [KundenName] varchar(50) NULL,
    [KundenStrasse] varchar(30) NULL,
    [KundenPLZ] varchar(10) NULL,
    [KundenOrt] varchar(40) NULL,
    [Konto] varchar(50) NULL,
    [ESR] varchar(50) NULL,
    [KundenHausnummer] varchar(5) NULL,
    [FirmaId] int NULL,
    [BankFlag] varchar(1) NULL,
    [UID] varchar(30) NULL,
    [IBAN] varchar(50) NULL,
    [Datei] varchar(50) NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [dLand] (
    [LandID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Code] varchar(50) NULL,
    [Name] varchar(81) NULL,
    [SpracheId] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [dMWST] (
    [Mwstid] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [MWSTCode] int NULL,
    [Satz] float NULL,
    [Satz2] float NULL,
    [vonDatumSatz2] datetime NULL,
    [BisDatumSatz2] datetime NULL,
    [ExportCode] varchar(50) NULL,
    [ExportCode2] varchar(50) NULL,
    [InklExkl] varchar(50) NULL,
    [FirmaId] int NULL,
    [VonDatumSatz] datetime NULL,
    [BisDatumSatz] datetime NULL,
    [Bezeichnung] varchar(100) NULL
)
GO

CREATE TABLE [dPost] (
    [Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [PLZ] varchar(10) NULL,
    [Ort] varchar(40) NULL,
    [Kanton] varchar(2) NULL
)
GO

CREATE TABLE [mAbteilung] (
    [AbteilungId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [FirmaId] int NULL,
    [AbteilungName] varchar(50) NULL
)
GO

CREATE TABLE [mAdressen] (
    [AdressenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] varchar(81) NULL,
    [Vorname] varchar(30) NULL,
    [Strasse] varchar(30) NULL,
    [Land] varchar(5) NULL,
    [PLZ] varchar(10) NULL,
    [Ort] varchar(40) NULL,
    [Zusatz1] varchar(50) NULL,
    [Zusatz2] varchar(50) NULL,
    [Homepage] varchar(100) NULL,
    [Email1] varchar(100) NULL,
    [Tel1B] varchar(1) NULL,
    [Tel1] varchar(20) NULL,
    [Tel2B] varchar(1) NULL,
    [Tel2] varchar(20) NULL,
    [Tel3B] varchar(1) NULL,
    [Tel3] varchar(20) NULL,
    [Tel4B] varchar(1) NULL,
    [Tel4] varchar(20) NULL,
    [Postfach] varchar(20) NULL,
    [SpracheId] int NULL,
    [Anrede] varchar(30) NULL,
    [FAdressenId] varchar(16) NULL,
    [Briefanrede1] varchar(50) NULL,
    [Hausnummer] varchar(5) NULL,
    [Suchschluessel] varchar(50) NULL,
    [Bemerkung1] varchar(50) NULL,
    [FrauName] varchar(30) NULL,
    [FrauVorname] varchar(30) NULL,
    [FrauVerwenden] varchar(1) NULL,
    [Briefanrede2] varchar(50) NULL,
    [FirmaId] int NULL,
    [Gesperrt] varchar(1) NULL DEFAULT '0',
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL,
    [AHV] varchar(14) NULL,
    [AHVN] varchar(17) NULL,
    [Bemerkung2] varchar(50) NULL,
    [Bemerkung3] varchar(50) NULL,
    [Bemerkung4] varchar(50) NULL,
    [EMail2] varchar(100) NULL,
    [EMail3] varchar(100) NULL,
    [EMail4] varchar(100) NULL,
    [UID] varchar(30) NULL,
    [Adressengruppen] varchar(60) NULL,
    [Status] varchar(1) NULL DEFAULT '0',
    [Geburtstag] datetime NULL,
    [kurzadresse] varchar(30) NULL,
    [FrauGeburtstag] smalldatetime NULL,
    [AHVF] varchar(14) NULL,
    [AHVFN] varchar(17) NULL,
    [AdresseSTE] int NULL
)
GO

CREATE TABLE [mAdressenAnsprechpersonen] (
    [AnsprechpersonenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AdressenId] int NULL,
    [FirmaId] int NULL,
    [Code] varchar(40) NULL,
    [Name] varchar(81) NULL,
    [Briefanrede] varchar(80) NULL,
    [Tel_direkt] varchar(50) NULL,
    [Tel_Natel] varchar(50) NULL,
    [EMail] varchar(50) NULL,
    [Bemerkungen] varchar(300) NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mAdressenBemerkung] (
    [AdressenId] int NULL,
    [Bemerkung] varchar(8000) NULL,
    [FirmaId] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mAdressenDetail] (
    [AdressenZusatzId] int NULL,
    [AdressenId] int NULL,
    [DetailText] varchar(100) NULL,
    [DetailText2] varchar(100) NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mAdressenDokumente] (
    [AdressenId] int NULL
)
GO

CREATE TABLE [mAdressenGruppen] (
    [AdressenGruppenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Code] varchar(50) NULL,
    [Beschreibung] varchar(200) NULL,
    [FirmaID] int NULL
)
GO

CREATE TABLE [mAdressenUnterAdressen] (
    [UnterAdressenCode] varchar(40) NULL,
    [UnterId] int NULL,
    [UnterAdressenId] int NULL,
    [HauptID] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mAdressenZusatz] (
    [AdressenZusatzId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Bezeichnung] varchar(100) NULL
)
GO

CREATE TABLE [mAnhang] (
    [AnhangId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AnhangDatenId] int NULL,
    [RapporteId] int NULL,
    [FakturenNummer] int NULL,
    [DateiName] varchar(200) NULL,
    [PendenzenListeId] int NULL,
    [ReferenzNummer] varchar(20) NULL,
    [Beschreibung] varchar(200) NULL,
    [MByte] int NULL,
    [Updatedby] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mAnhangDaten] (
    [AnhangDatenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Art] varchar(30) NULL,
    [Datei] varbinary(max) NULL,
    [DateiName] varchar(200) NULL,
    [RapporteId] int NULL,
    [Fakturennummer] int NULL,
    [ReferenzNummer] varchar(20) NULL,
    [Beschreibung] varchar(200) NULL,
    [MByte] int NULL,
    [PendenzenListeId] int NULL,
    [Updatedby] int NULL
)
GO

CREATE TABLE [mBank] (
    [BankID] int NULL,
    [BankCode] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [BankNummer] varchar(20) NULL,
    [Bank] varchar(50) NULL,
    [IBAN] varchar(50) NULL,
    [ESR] varchar(50) NULL,
    [Konto] varchar(50) NULL,
    [Datei] varchar(50) NULL
)
GO

CREATE TABLE [mBelege] (
    [BelegeId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DateiName] varchar(500) NULL,
    [RapporteId] int NULL,
    [PendenzenListeId] int NULL,
    [FakturenNummer] int NULL,
    [AnhangDatenId] int NULL,
    [DateiNameUrsprung] varchar(500) NULL,
    [ReferenzNummer] varchar(20) NULL,
    [Beschreibung] varchar(200) NULL,
    [MByte] int NULL,
    [Updatedby] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mBenutzer] (
    [BenutzerId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [BenutzerName] varchar(50) NULL,
    [FirmaId] int NULL,
    [MitarbeiterId] int NULL,
    [StatusId] int NULL,
    [Passwort] varchar(100) NULL,
    [StatusFlag] int NULL,
    [StatusIdTaxJ] int NULL
)
GO

CREATE TABLE [mCode] (
    [CodeId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Code] varchar(40) NULL,
    [Ansprechperson] bit NULL,
    [Unteradresse] bit NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL,
    [UnterAdressenCode] varchar(40) NULL
)
GO

CREATE TABLE [mEinstellungen] (
    [BenutzerId] int NULL,
    [BenutzerName] varchar(50) NULL
)
GO

CREATE TABLE [mFirma2012] (
    [Firma2012Id] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [MandantBuchhaltung] varchar(200) NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL,
    [FirmaName] varchar(50) NULL,
    [SiemiSperrenBis] datetime NULL,
    [BeginnGeschaeftsJahr] datetime NULL,
    [ProjektBezeichnungMZ] varchar(10) NULL,
    [ProjektBezeichnungEZ] varchar(10) NULL,
    [ProjektBezeichnungEW] varchar(10) NULL,
    [RapportJahr] varchar(4) NULL,
    [RapNrVorschlag] varchar(1) NULL,
    [FibuOderDebi] varchar(50) NULL,
    [RapportZusatz] varchar(14) NULL,
    [Visum1] bit NULL,
    [Visum2] bit NULL,
    [SIEMI_Linie] int NULL,
    [Schnittstelle] int NULL,
    [FirmaId] int NULL,
    [Version] int NULL,
    [MaxUsers] varchar(50) NULL,
    [LohnDatumAbrechnung] datetime NULL,
    [Lohnartenschluessel_h] int NULL,
    [Lohnartenschluessel_m] int NULL,
    [Strasse] varchar(30) NULL,
    [Land] varchar(5) NULL,
    [PLZ] varchar(10) NULL,
    [Ort] varchar(40) NULL,
    [SIEMI] varchar(50) NULL,
    [Fristenkontrolle] bit NULL,
    [Spezialformulare] bit NULL,
    [Waehrung] varchar(10) NULL,
    [PfadDokumente] varchar(200) NULL,
    [GRNA] int NULL,
    [GRJU] int NULL,
    [PlaetzeNA] varchar(50) NULL,
    [PlaetzeJU] varchar(50) NULL,
    [Option1] varchar(50) NULL,
    [Option2] varchar(50) NULL,
    [Option3] bit NULL,
    [Option4] bit NULL,
    [RapProAnzahl] bit NULL,
    [RapRabatt] bit NULL,
    [ProjektNrAktiv] bit NULL,
    [BudgetProjektdauer] bit NULL,
    [ProjekteSperrenMitOffenenLeistungen] bit NULL,
    [Release] float NULL,
    [UID] varchar(30) NULL,
    [FileStream] bit NULL,
    [TelArt] int NULL,
    [FreeNr] bit NULL,
    [Hausnummer] varchar(5) NULL,
    [Status] varchar(1) NULL,
    [DatumAbgleichAdressen] datetime NULL
)
GO

CREATE TABLE [mFunktionen] (
    [FunktionenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [FirmaId] int NULL,
    [Bezeichnung] varchar(100) NULL,
    [Text] varchar(3000) NULL,
    [Fenster] varchar(50) NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mLeistungen] (
    [LeistungenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LeistungenCode] int NULL,
    [FibuKonto] int NULL,
    [Kostenart] int NULL,
    [Kostenstelle] int NULL,
    [Bezeichnung] varchar(100) NULL,
    [FirmaId] int NULL,
    [gesperrt] varchar(1) NULL DEFAULT '0',
    [Einheit] varchar(4) NULL,
    [StundenAnsatz1] float NULL,
    [StundenAnsatz2] float NULL,
    [StundenAnsatz3] float NULL,
    [StundenAnsatz4] float NULL,
    [StundenAnsatz5] float NULL,
    [StundenAnsatz6] float NULL,
    [StundenAnsatz7] float NULL,
    [StundenAnsatz8] float NULL,
    [StundenAnsatzNr] int NULL,
    [Faktor] float NULL,
    [FuerSpesenpauschale] bit NULL,
    [MWSTId] int NULL,
    [Deutsch] varchar(100) NULL,
    [Franzoesisch] varchar(50) NULL,
    [Italienisch] varchar(50) NULL,
    [Englisch] varchar(50) NULL,
    [Gruppe] varchar(1) NULL,
    [Intern] float NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL,
    [Status] varchar(1) NULL,
    [Lohnartenschluessel] int NULL,
    [LohnAnsatz] bit NULL
)
GO

CREATE TABLE [mLeistungenGruppen] (
    [LeistungenGruppenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Bezeichnung] varchar(100) NULL
)
GO

CREATE TABLE [mLeistungenGruppenLeistungen] (
    [LeistungenId] int NULL,
    [LeistungenGruppenId] int NULL
)
GO

CREATE TABLE [mLogin] (
    [LoginId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [StartZeit] datetime NULL,
    [Produkt] varchar(10) NULL,
    [BenutzerName] varchar(50) NULL,
    [FirmaId] int NULL,
    [MitarbeiterId] int NULL
)
GO

CREATE TABLE [mMenu2] (
    [MenuId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Anzeige] varchar(50) NULL,
    [MenuLevel] varchar(50) NULL,
    [MenuName] varchar(50) NULL,
    [FirmaId] int NULL,
    [Version] int NULL,
    [Ziel] varchar(50) NULL,
    [Beschreibung] varchar(200) NULL
)
GO

CREATE TABLE [mMitarbeiter] (
    [MitarbeiterId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Kurzzeichen] varchar(50) NULL,
    [FirmaId] int NULL,
    [Status] varchar(1) NULL DEFAULT '0',
    [StundenAnsatz1] float NULL,
    [StundenAnsatz2] float NULL,
    [StundenAnsatz3] float NULL,
    [StundenAnsatz4] float NULL,
    [StundenAnsatz5] float NULL,
    [StundenAnsatz6] float NULL,
    [StundenAnsatz7] float NULL,
    [StundenAnsatz8] float NULL,
    [AdressenId] int NULL,
    [Stundenlohn] bit NULL,
    [Monatslohn] bit NULL,
    [Funktion] varchar(100) NULL,
    [Bemerkungen1] varchar(100) NULL,
    [Bemerkungen2] varchar(100) NULL,
    [Bemerkungen3] varchar(100) NULL,
    [Bemerkungen4] varchar(100) NULL,
    [AbteilungId] int NULL,
    [Eintritt] datetime NULL,
    [Austritt] datetime NULL,
    [DatumVisum1] datetime NULL,
    [Personalnummer] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mMitarbeiterAnsaetze] (
    [MitarbeiterAnsaetzeId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AnsatzNr] int NULL,
    [MitarbeiterId] int NULL,
    [Beschreibung] varchar(200) NULL,
    [Ansatz] float NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL,
    [FirmaId] int NULL
)
GO

CREATE TABLE [mMitarbeiterSollIst] (
    [Anstellung] float NULL,
    [Ferien] float NULL,
    [FerienVJ] float NULL,
    [SollZeitId] int NULL,
    [MitarbeiterId] int NULL,
    [GJahr] varchar(10) NULL,
    [FirmaId] int NULL,
    [Vorjahr] float NULL,
    [Anstellung1] float NULL,
    [Anstellung2] float NULL,
    [Anstellung3] float NULL,
    [Anstellung4] float NULL,
    [Anstellung5] float NULL,
    [Anstellung6] float NULL,
    [Anstellung7] float NULL,
    [Anstellung8] float NULL,
    [Anstellung9] float NULL,
    [Anstellung10] float NULL,
    [Anstellung11] float NULL,
    [Anstellung12] float NULL,
    [Frei1] float NULL,
    [Frei2] float NULL
)
GO

CREATE TABLE [mPendenzArten] (
    [PendenzArtenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Art] varchar(30) NULL,
    [Status] varchar(1) NULL,
    [WiederholungAddJahre] int NULL,
    [DatumEingang] bit NULL,
    [DatumErfassung] bit NULL,
    [DatumErledigt] bit NULL,
    [Prioritaet] bit NULL,
    [PrioritaetDef] varchar(3) NULL,
    [Wiederholung] bit NULL,
    [WiederholungDef] int NULL,
    [Monat1] bit NULL,
    [Monat2] bit NULL,
    [FallNr] bit NULL,
    [Jahr] bit NULL,
    [AusblendenNachTage] bit NULL,
    [TageAusblenden] int NULL,
    [ProzentErledigt] bit NULL,
    [TageVorherAnzeigen] bit NULL,
    [AnzeigeTageVorher] int NULL,
    [FristIntern] bit NULL,
    [Dauer] bit NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mPendenzenListe] (
    [PendenzenListeId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [gelesen] bit NULL,
    [Status] varchar(1) NULL DEFAULT '0',
    [PendenzArtenId] int NULL,
    [MitarbeiterId] int NULL,
    [ProjekteId] int NULL,
    [Prioritaet] varchar(3) NULL,
    [Bemerkung] varchar(8000) NULL,
    [Kommentar] varchar(3000) NULL,
    [Jahr] varchar(10) NULL,
    [ProzentErledigt] int NULL,
    [FallNr] int NULL,
    [VerantwortlicherId] int NULL,
    [AbteilungId] int NULL,
    [DatumEingang] datetime NULL,
    [DatumErfassung] datetime NULL,
    [DatumFrist] datetime NULL,
    [DatumErledigt] datetime NULL,
    [FristIntern] datetime NULL,
    [Monat1] varchar(10) NULL,
    [Monat2] varchar(10) NULL,
    [AnzeigeTageVorher] int NULL,
    [WiederholungAnzMte] int NULL,
    [AusblendenNachTage] int NULL,
    [DatumNeu] datetime NULL,
    [Neu] varchar(1) NULL,
    [Dauer] float NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mProjekte] (
    [ProjekteId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ProjekteNummer] varchar(50) NULL,
    [FirmaId] int NULL,
    [Gesperrt] varchar(1) NULL DEFAULT '0',
    [ProjekteCode] varchar(50) NULL,
    [MWSTBerechnen] varchar(1) NULL,
    [PersonenKonto] int NULL,
    [FibuKonto] int NULL,
    [AdressenId] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL,
    [Budget] float NULL,
    [Bemerkungen1] varchar(100) NULL,
    [AnsatzNummer] int NULL,
    [AnsatzBetrag] float NULL,
    [Bemerkungen2] varchar(100) NULL,
    [Bemerkungen3] varchar(100) NULL,
    [Bemerkungen4] varchar(100) NULL,
    [Zustaendig] int NULL,
    [AbteilungId] int NULL,
    [Rapportjahr] varchar(4) NULL,
    [FakJa] bit NULL,
    [FakRe] bit NULL,
    [FakSaldo] float NULL,
    [WaehrungId] int NULL,
    [ProjekteGruppen] varchar(40) NULL,
    [BudgetStd] float NULL,
    [Limite] float NULL,
    [LimiteStd] float NULL,
    [Versandart] int NULL,
    [Bemerkungen5] varchar(100) NULL,
    [Bemerkungen6] varchar(100) NULL,
    [RabattRechnungen] float NULL,
    [RabattLeistungen] float NULL,
    [LeistungenGruppenId] int NULL,
    [Auftragseingang] datetime NULL,
    [Auftragsende] datetime NULL,
    [Status] varchar(1) NULL DEFAULT '0'
)
GO

CREATE TABLE [mProjekteGruppen] (
    [ProjekteGruppenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Code] varchar(50) NULL,
    [Beschreibung] varchar(200) NULL,
    [FirmaID] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mProjekteLeistungen] (
    [ProjekteLeistungenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LeistungenId] int NULL,
    [FirmaId] int NULL,
    [ProjekteID] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mProjekteMitarbeiter] (
    [ProjekteMitarbeiterId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ProjekteID] int NULL,
    [MitarbeiterId] int NULL,
    [FirmaId] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mRapporte] (
    [RapporteId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LeistungenId] int NULL,
    [FakturenNummer] int NULL,
    [RapporteDatum] datetime NULL,
    [AnsatzNummer] int NULL,
    [Jahr] varchar(10) NULL,
    [Anzahl] float NULL,
    [ZeitIn] varchar(8) NULL,
    [ZeitOut] varchar(8) NULL,
    [FakturenArt] varchar(1) NULL,
    [Kommentar] varchar(3000) NULL,
    [AnsatzBetrag] float NULL,
    [WaehrungId] int NULL,
    [AnzahlFW] float NULL,
    [ProAnzahl] float NULL,
    [Rabatt] float NULL,
    [Bemerkung] varchar(8000) NULL,
    [Visum1] bit NULL DEFAULT 0,
    [FixSpesen] varchar(1) NULL,
    [ProjekteId] int NULL,
    [MitarbeiterId] int NULL,
    [RapporteNummer] varchar(20) NULL,
    [AnhangDatenId] int NULL,
    [BelegeId] int NULL,
    [LeistungenFaktor] float NULL,
    [Visum2] bit NULL DEFAULT 0,
    [LeistungenFlag] varchar(1) NULL,
    [MWSTId] int NULL,
    [SternFak] bit NULL DEFAULT 0,
    [SessionId] varchar(100) NULL,
    [Completed] bit NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL,
    [FakturenDatum] datetime NULL,
    [WaehrungFaktor] float NULL,
    [LohnFlag] bit NULL
)
GO

CREATE TABLE [mRapporteZeit] (
    [RapporteZeitId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [MitarbeiterId] int NULL,
    [Datum] datetime NULL,
    [von1] varchar(8) NULL,
    [bis1] varchar(8) NULL,
    [von2] varchar(8) NULL,
    [bis2] varchar(8) NULL,
    [von3] varchar(8) NULL,
    [bis3] varchar(8) NULL,
    [von4] varchar(8) NULL,
    [bis4] varchar(8) NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mRechnung] (
    [FakturenNummer] int NULL,
    [ProjekteId] int NULL,
    [FakturenArt] varchar(1) NULL,
    [ZahlungFibu] varchar(1) NULL DEFAULT '0',
    [FakturenDatum] datetime NULL,
    [FakturenBetrag] float NULL,
    [FakturenBetragFW] float NULL,
    [MWSTB1] float NULL,
    [MWSTB2] float NULL,
    [MWSTB3] float NULL,
    [WaehrungId] int NULL,
    [FakturenText] varchar(50) NULL,
    [UpdatedDate] datetime NULL,
    [Bankid] int NULL,
    [UpdatedBy] int NULL,
    [BuchungFibu] varchar(1) NULL DEFAULT '0',
    [MWSTB6] float NULL,
    [MWSTB7] float NULL,
    [MWSTB9] float NULL,
    [Kommentar] varchar(3000) NULL,
    [DatumVon] varchar(8) NULL,
    [DatumBis] varchar(8) NULL,
    [MWSTB4] float NULL,
    [Transfer] bit NULL DEFAULT 0,
    [FakturenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AdressenId] int NULL
)
GO

CREATE TABLE [mReports] (
    [ReportsId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [ReportLink] varchar(50) NULL
)
GO

CREATE TABLE [mSollZeit] (
    [SollZeitId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Month1] float NULL,
    [Month2] float NULL,
    [Month3] float NULL,
    [Month4] float NULL,
    [Month5] float NULL,
    [Month6] float NULL,
    [Month7] float NULL,
    [Month8] float NULL,
    [Month9] float NULL,
    [Month10] float NULL,
    [Month11] float NULL,
    [Month12] float NULL,
    [SollZeitCode] varchar(6) NULL,
    [FirmaId] int NULL,
    [Status] varchar(1) NULL
)
GO

CREATE TABLE [mSprache] (
    [SpracheId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [SpracheName] varchar(20) NULL,
    [Status] varchar(1) NULL
)
GO

CREATE TABLE [mStatus] (
    [StatusId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [StatusName] varchar(50) NULL,
    [StatusFlag] varchar(1) NULL
)
GO

CREATE TABLE [mStatusFunktion2] (
    [StatusId] int NULL,
    [MenuId] int NULL,
    [StatusFlag] varchar(1) NULL,
    [FirmaId] int NULL
)
GO

CREATE TABLE [mStatusFunktionTaxJ] (
    [StatusId] int NULL,
    [MenuId] int NULL,
    [StatusFlag] varchar(1) NULL,
    [FirmaId] int NULL
)
GO

CREATE TABLE [mStatusFunktionTaxN] (
    [StatusId] int NULL,
    [MenuId] int NULL,
    [StatusFlag] varchar(1) NULL,
    [FirmaId] int NULL
)
GO

CREATE TABLE [mTextkonserven] (
    [TextKonservenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Code] varchar(10) NULL,
    [Text] varchar(3000) NULL,
    [Anzahl] float NULL,
    [FirmaId] int NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL
)
GO

CREATE TABLE [mWaehrung] (
    [WaehrungId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [WaehrungFlag] int NULL,
    [FirmaId] int NULL,
    [Code] varchar(50) NULL,
    [Faktor] decimal(18,6) NULL,
    [UpdatedBy] int NULL,
    [UpdatedDate] datetime NULL,
    [Version] int NULL
)
GO

CREATE TABLE [m_SteuerDaten] (
    [SteuernId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [AdressenId] int NULL,
    [GemeindenId] int NULL,
    [Art] varchar(10) NULL,
    [VertreterId] int NULL,
    [Passwort] varchar(100) NULL
)
GO

CREATE TABLE [m_SteuerFristen] (
    [FristenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [GemeindenId] int NULL
)
GO

CREATE TABLE [m_SteuerDauer] (
    [AdressenId] int NULL,
    [Dauer1_von] datetime NULL,
    [Dauer1_bis] datetime NULL,
    [Dauer2_von] datetime NULL,
    [Dauer2_bis] datetime NULL
)
GO

CREATE TABLE [m_SteuerGemeinden] (
    [GemeindenId] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Suchschluessel] varchar(50) NULL,
    [GemeindeNummer] varchar(10) NULL,
    [Kanton] varchar(2) NULL,
    [Adresse1] varchar(50) NULL,
    [Adresse2] varchar(50) NULL,
    [Adresse3] varchar(50) NULL,
    [Adresse4] varchar(50) NULL,
    [Strasse] varchar(50) NULL,
    [PLZ] varchar(10) NULL,
    [Ort] varchar(40) NULL
)
GO

-- one row per month (frmAusRapArbD joins every employee with every month)
CREATE TABLE [mMonths] (
    [MonthNo] int NOT NULL PRIMARY KEY
)
GO
