Imports System.Data.SqlClient
Imports INIFileInteropVB
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports branevo.SIEMI2023.Common
Imports GemBox.Document
Imports System.IO

Partial Public Class FrmFakturenBearbeiten
    Inherits Form

#Region "Fakturen erstellen"


    ''' <summary>
    ''' Fakturen erstellen
    ''' </summary>
    ''' <param name="sender1"></param>
    ''' <param name="e1"></param>
    ''' <remarks></remarks>
    Private Sub BtnOK_Click(sender1 As Object, e1 As EventArgs) Handles BtnOK.Click

        ' datVon and datBis are declared once for the whole click, outside the invoice loop. They
        ' are assigned only when the first data row holds DatumVon or DatumBis. In a range, an
        ' invoice with null dates therefore prints the dates of the invoice before it, and the
        ' first invoice prints the Date default value.
        Dim datVon As Date
        Dim datBis As Date
        ' i first indexes the template array loops and then holds the invoice number of the main
        ' loop. The array loops end before the main loop starts, so the reuse does not clash. As
        ' the invoice number, i is also passed to BESRerstellen and Detail1Erstellen.
        Dim i As Integer
        Dim bolMonenPercentage As Boolean = True
        ' Adressen holds the parts of the LbAdressen text after it is split at " >> ". It is
        ' filled only when a single invoice is processed, never for a range.
        Dim Adressen() As String
        Dim Zusatz2 As String = ""
        Dim strBetreff As String = ""
        ' MiscAktuellesDatum is read once, before the loop, and passed unchanged to every
        ' SQLFakturaDetail call. All invoices of one click, including the detail-sheet reload, are
        ' therefore queried with the same value.
        Dim MiscAktuellesDatum As Date = LesenDatumSatz2(3)
        Dim bolDesign As Boolean
        ' Merker is passed as the third argument of every InsertTotal and InsertSubGroupTotal call
        ' in the body, so all totals of one invoice carry the same Code. The reminder layout
        ' builds its amount columns from the Code column directly instead.
        Dim Merker As String
        ' dtmHeute holds the invoice date of the first row, or today when the row has none. The
        ' internal layout adds 14 days to it for the payment deadline; reminders ignore it and
        ' count from today.
        Dim dtmHeute As Date
        Dim DatumLZahlung As Date
        ' Datumrechnung receives the formatted date: day, month name from FncMonat and year. It is
        ' then combined into vsDatum with the tDatum prefix or with the internal short-code
        ' reference.
        Dim Datumrechnung As String
        ' vsbold is either empty or "%", and it is put in front of each address line and the
        ' detail-sheet address lines. It is cleared for every invoice before hSchriftAFett is
        ' checked again.
        Dim vsbold As String
        Dim Vnam As String
        Dim vsPLZOrt As String
        ' vsDatum collects the whole date line: optional prefix, formatted date and reference
        ' text. Every branch appends to it, so it is emptied at the start of each invoice.
        Dim vsDatum As String
        ' vsDokVorlage is the full path of the Word template that is copied as the starting point
        ' of each newly built document.
        Dim vsDokVorlage As String
        Dim vsBriefanrede As String
        Dim strText As String
        ' strSQLCmd holds the filter text passed to BillingCalculations. It uses the plain column
        ' names LeistungenCode and MWSTCode, while the load filters strWhereFakturaH_Bereinigung1
        ' and 2 qualify the code with mLeistungen.
        Dim strSQLCmd As String
        ' Two load filters for the per-day listing: the first selects fee codes, the second the
        ' codes loaded by the second query. Both are rebuilt for every invoice from the current
        ' checkbox states, and the first is built once more for the detail sheet.
        Dim strWhereFakturaH_Bereinigung1 As String
        Dim strWhereFakturaH_Bereinigung2 As String
        ' totbetrag is the difference between the freshly computed gross total and the stored
        ' invoice amount. Only a difference strictly between 0 and 0.06 is absorbed into a VAT
        ' amount; larger ones are shown as their own line.
        Dim totbetrag As Double
        ' strPercentage carries the extended VAT label to InsertTotal as its last argument. It is
        ' set back to empty whenever a VAT line has no taxable base.
        Dim strPercentage As String
        ' The six field numbers are the target rows of the letter parts: address, date, intro
        ' block, title, salutation and period line. They come from the per-invoice copies of the
        ' template values, with defaults where the template gives 0.
        Dim AdressFeldNr As Integer
        Dim DatumFeldNr As Integer
        Dim EinleitungFeldNr As Integer
        Dim RechnungFeldNr As Integer
        Dim ZeitTextFeldNr As Integer
        Dim BriefanredeFeldNr As Integer
        ' Anred holds the paragraph properties whose PageBreakBefore starts the detail sheet on a
        ' new page.
        Dim Anred As Wordprocessing.ParagraphProperties

        ' Holding Ctrl while clicking starts design mode, which forces rebuilding and is passed on
        ' to BESRerstellen.
        If My.Computer.Keyboard.CtrlKeyDown = True Then
            ' The message only informs; after it is closed, design mode carries on and affects
            ' deleting, report opening and every BESRerstellen call.
            MsgBox("Design Modus wird gestartet!", MsgBoxStyle.Information, "TAX SOFTware")
            bolDesign = True
        Else
            bolDesign = False
        End If

        ' The wait cursor is set before the template and database work starts.
        Cursor.Current = Cursors.AppStarting

        'wird benötigt, damit die Drucksymbole nicht eingeblendet werden.
        ComponentInfo.SetLicense("YOUR-LICENSE-KEY")


        ' ContinueAsTrial lets GemBox.Document carry on in trial mode instead of throwing when the
        ' free limit is reached.
        AddHandler ComponentInfo.FreeLimitReached, Sub(sender, e) e.FreeLimitReachedAction = FreeLimitReachedAction.ContinueAsTrial


        ' bolRechnungIntern is a shared field, so it is cleared here before the firm check;
        ' otherwise the value from an earlier click would persist.
        bolRechnungIntern = False

        ' Only one configured firm name switches on the internal invoice layout
        ' (bolRechnungIntern).
        If gFirmaName = "SIEMI Branevo AG" Then
            bolRechnungIntern = True
        End If


        ' These flags are shared fields and keep their values from the previous run, so they are
        ' reset before the template is read.
        bolAkontoSchluss = False
        bolAkontoNurTotal = True
        bolAkontoDrucken = False
        bolAkontoZahlungen = False
        bolAkontoRechnung = False
        bolLand = True

        ' FncVariablenNull runs before the start number is checked, so it runs even when the click
        ' ends at the first message below.
        FncVariablenNull()

        ' A start number is required. CInt throws on input that is not numeric.
        If UneVonFakNr.Text.Length > 0 Then

            intVonFakNr = CInt(UneVonFakNr.Text)

        Else

            ' Without a start number nothing is created; the method returns before the template is
            ' even read.
            MsgBox("Keine Faktura vorhanden!", MsgBoxStyle.Critical, "SIEMI")
            Exit Sub

        End If

        ' Index 0 of the end list counts as no end number, which leaves a single invoice.
        If UneBisFakNr.SelectedIndex > 0 Then
            ' An end number below the start number gives a For loop that runs no times, so nothing
            ' is produced and no message appears.
            intBisFakNr = CInt(UneBisFakNr.Text)
        Else
            intBisFakNr = intVonFakNr
        End If


        ' The language text selects the month names and the date format of the invoice date, and
        ' it is also used to look up the language id for the country name.
        strSprache = UneSprache.Text

        If strSprache.Trim Is "" Then
            strSprache = "deutsch"
        End If


        'überprüfen ob eine Vorlage gewählt wurde
        If UneVorlage.Text.Trim.Length < 1 Then

            ' The template name is required, because every margin, row number and label below is
            ' read from that file.
            MsgBox("Bitte Vorlage wählen!", MsgBoxStyle.Exclamation, "SIEMI")

            ' Focus returns to the template field so the user can choose one and click again.
            UneVorlage.Focus()

            Exit Sub

        End If

        ''***************************************
        '*  Einlesen der INI-Datei & Variable
        ''***************************************


        INIFilePath = gstrHauptPfad & "Vorlagen\" & UneVorlage.Text.Trim

        ' The template is looked up in the shared data folder first and then in the application
        ' folder. The Word template below uses the same order.
        If Not File.Exists(INIFilePath) Then
            INIFilePath = gPfadAnwendung & "Vorlagen\" & UneVorlage.Text.Trim
        End If

        ' When neither folder holds the template, the run ends before any invoice is touched.
        If Not File.Exists(INIFilePath) Then

            MsgBox("Vorlage '" & INIFilePath & "' nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")

            Exit Sub

        End If

        'Vorlagendatei einlesen
        lrandAdresse = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandAdresse")
        ' The margins are kept as text here. Each one is converted with CInt only where it is
        ' placed into arrTab, so a non-numeric margin throws only when the row that uses it is
        ' written.
        lrandDatum = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandDatum")
        lrandEinleitung = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandEinleitung")
        lrandFr = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandFr")
        lrandBetrag = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandBetrag")
        lrandFrSp = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandFrSp")
        lrandBetragSp = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandBetragSp")
        lrandFuss = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandFuss")
        lrandChr1 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandChr1")
        lrandChr2 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandChr2")
        lrandChr3 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandChr3")
        lrandChr4 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandChr4")
        lrandChr5 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandChr5")
        lrandChr6 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandChr6")
        lrandChr7 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandChr7")
        lrandMWST = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandMWST")
        lrandMWST_Total = INIWrapper.GetINIValue(INIFilePath, "Raender", "lrandMWST_Total")

        ' lRandMahnung1 to lRandMahnung5 are the tab positions of the five reminder columns, used
        ' for both the heading row and the data row.
        lRandMahnung1 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lRandMahnung1")
        lRandMahnung2 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lRandMahnung2")
        lRandMahnung3 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lRandMahnung3")
        lRandMahnung4 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lRandMahnung4")
        lRandMahnung5 = INIWrapper.GetINIValue(INIFilePath, "Raender", "lRandMahnung5")

        ' These values go through CInt or CShort and must be present and numeric; converting an
        ' empty or non-numeric text throws InvalidCastException.
        zAdresseBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "zAdresse"))
        ' These base row numbers are copied into zAdresse, zDatum and the others at the start of
        ' each invoice. A value of 0 makes the layout code choose a default row.
        zDatumBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "zDatum"))
        zEinleitungBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "zEinleitung"))
        zRechnungBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "zRechnung"))
        zZeitTextBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "zZeitText"))
        zBriefanredeBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "zBriefanrede"))

        ' Blank-line counts: AnzZvGT goes before group totals, AnzZvZT before subtotals, AnzZvMWST
        ' before the first VAT line, AnzZvEBetr before the final total and AnzZvRabatt before each
        ' discount line.
        AnzZvGTBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "AnzZvGT"))
        AnzZvZTBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "AnzZvZT"))
        AnzZvMWSTBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "AnzZvMWST"))
        AnzZvEBetrBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "AnzZvEBetr"))
        AnzZvRabattBasis = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "AnzZvRabatt"))
        ' AnzZvMahnTage is not changed anywhere in this method, so unlike the other counts it
        ' needs no base copy. It sets the blank lines after the reminder data row.
        AnzZvMahnTage = CInt(INIWrapper.GetINIValue(INIFilePath, "Raender", "AnzZvMahnTage"))
        ' tLinieEinfach is written as a whole line of its own wherever a rule is needed: under the
        ' internal column headings, before rate-2 and final totals on internal invoices, and under
        ' internal reminder headings.
        tLinieEinfach = INIWrapper.GetINIValue(INIFilePath, "Raender", "tLinieEinfach")
        tLinieDoppelt = INIWrapper.GetINIValue(INIFilePath, "Raender", "tLinieDoppelt")

        ' A value of 1 sets the flag and any other number clears it. EZamSchluss and
        ' tFakZeilenAbstand follow the same pattern.
        If INIWrapper.GetINIValue(INIFilePath, "Texte", "AnhangEinPDF") = 1 Then
            bolEinPDF = True
        Else
            bolEinPDF = False
        End If

        If INIWrapper.GetINIValue(INIFilePath, "Texte", "EZamSchluss") = 1 Then
            bolEZamSchluss = True
        Else
            bolEZamSchluss = False
        End If

        ' strPreFixVorlage can override the default file prefix; the choice is made after all
        ' template values are read, just before the loop.
        strPreFixVorlage = INIWrapper.GetINIValue(INIFilePath, "Texte", "PreFixDokument")

        ' IniRechnungLLPdf names the report template used when URbReport is checked. An entry that
        ' is Nothing stops report mode with a message.
        IniRechnungLLPdf = INIWrapper.GetINIValue(INIFilePath, "Texte", "tLLVorlage")

        'Texte einlesen
        IniWordVorlage = INIWrapper.GetINIValue(INIFilePath, "Texte", "tWordVorlage")
        IniWordVorlagePdf = INIWrapper.GetINIValue(INIFilePath, "Texte", "tWordVorlagePdf")

        ' The font sizes are stored as text and converted with CDbl at every write, so they must
        ' be numeric. hSchriftT may be empty, in which case titles fall back to hSchrift.
        hSchrift = INIWrapper.GetINIValue(INIFilePath, "Texte", "hSchrift")
        hSchriftA = INIWrapper.GetINIValue(INIFilePath, "Texte", "hSchriftA")
        hSchriftAFett = INIWrapper.GetINIValue(INIFilePath, "Texte", "hSchriftAFett")
        hSchriftT = INIWrapper.GetINIValue(INIFilePath, "Texte", "hSchriftT")
        hSchriftF = INIWrapper.GetINIValue(INIFilePath, "Texte", "hSchriftF")
        oSchrift = INIWrapper.GetINIValue(INIFilePath, "Texte", "oSchrift")
        oSchriftF = INIWrapper.GetINIValue(INIFilePath, "Texte", "oSchriftF")
        LeistSchriftF = INIWrapper.GetINIValue(INIFilePath, "Texte", "LeistSchriftF")
        ' tZusatz2Del and tZusatz2FDel are numeric switches: 0 keeps the Zusatz2 line or the
        ' partner-name line, any other value suppresses it.
        tZusatz2Del = CInt(INIWrapper.GetINIValue(INIFilePath, "Texte", "tZusatz2Del"))
        tZusatz2FDel = CInt(INIWrapper.GetINIValue(INIFilePath, "Texte", "tZusatz2FDel"))
        ' A tMahnung of "1" switches the whole run into reminder mode: prefix "MA", today's date,
        ' a single-query load and the reminder table in place of the invoice body.
        tMahnung = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung")
        tMahnungRechnungsnummer = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnungRechnungsnummer")
        ' tMahnTage is the number of days added to the invoice date for the due-date column of the
        ' reminder.
        tMahnTage = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnTage")
        tMahnung1 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung1")
        tMahnung2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung2")
        tMahnung3 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung3")
        tMahnung4 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung4")
        tMahnung5 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung5")
        tMahnung6 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnung6")
        tMahnungBetrag = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMahnungBetrag")

        tDatumBasis = INIWrapper.GetINIValue(INIFilePath, "Texte", "tDatum")
        ' A non-zero tBriefanrede1 or tBriefanrede2 enables the first or second salutation line.
        ' CShort throws on empty or non-numeric text, so both keys must hold numbers.
        tBriefan1 = CShort(INIWrapper.GetINIValue(INIFilePath, "Texte", "tBriefanrede1"))
        tBriefan2 = CShort(INIWrapper.GetINIValue(INIFilePath, "Texte", "tBriefanrede2"))

        ' The labels from tBetreff to tGJahr each control one line of the external info block; a
        ' line is printed only when its label is non-empty.
        tBetreff = INIWrapper.GetINIValue(INIFilePath, "Texte", "tBetreff")
        tProjekt = INIWrapper.GetINIValue(INIFilePath, "Texte", "tProjekt")
        tProjektNr = INIWrapper.GetINIValue(INIFilePath, "Texte", "tProjektNr")
        tEMail = INIWrapper.GetINIValue(INIFilePath, "Texte", "tEMail")
        tProjektBemerkungen = CShort(INIWrapper.GetINIValue(INIFilePath, "Texte", "tProjektBemerkungen"))
        tUnserZeichen = INIWrapper.GetINIValue(INIFilePath, "Texte", "tUnserZeichen")
        tFakNr = INIWrapper.GetINIValue(INIFilePath, "Texte", "tFakNr")
        tZeitBereich = INIWrapper.GetINIValue(INIFilePath, "Texte", "tZeitBereich")
        tMWST = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMWST")
        tMWSTNr = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMWSTNr")
        tRechnung = INIWrapper.GetINIValue(INIFilePath, "Texte", "tRechnung")
        tRechnungKommentar = INIWrapper.GetINIValue(INIFilePath, "Texte", "tRechnungKommentar")
        tZeitText1 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tZeitText1")
        tZeitText2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tZeitText2")
        tZeitTextBis = INIWrapper.GetINIValue(INIFilePath, "Texte", "tZeitTextBis")
        ' tPCKonto1t to tPCKonto6t are labels and tPCKonto1 to tPCKonto6 the matching values; each
        ' pair gives one two-column info line.
        tPCKonto1t = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto1t")
        tPCKonto2t = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto2t")
        tPCKonto3t = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto3t")
        tPCKonto4t = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto4t")
        tPCKonto5t = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto5t")
        tPCKonto6t = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto6t")
        tPCKonto1 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto1")
        tPCKonto2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto2")
        tPCKonto3 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto3")
        tPCKonto4 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto4")
        tPCKonto5 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto5")
        tPCKonto6 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tPCKonto6")
        tGJahr = INIWrapper.GetINIValue(INIFilePath, "Texte", "tGJahr")

        ' The key name is the index plus one, so index 0 reads "tKopf1".
        For i = LBound(tKopf) To UBound(tKopf)
            tKopf(i) = INIWrapper.GetINIValue(INIFilePath, "Texte", "tKopf" & i + 1)
        Next
        ' tFakZwischentotale is compared with the text "1", not converted, so a missing key simply
        ' leaves the flag False instead of throwing.
        tFakZwischentotale = INIWrapper.GetINIValue(INIFilePath, "Texte", "tFakZwischentotale")

        If INIWrapper.GetINIValue(INIFilePath, "Texte", "tFakZeilenAbstand") = 1 Then
            bolZeilenAbstand = True
        Else
            bolZeilenAbstand = False
        End If

        ' tOhneNurEinZwischentotal set to "1" hides all subtotals on invoices that have a single
        ' data row.
        tOhneNurEinZwischentotal = INIWrapper.GetINIValue(INIFilePath, "Texte", "tOhneNurEinZwischentotal")
        ' CInt runs before the default check, so this entry must be numeric; the default of 50
        ' below only replaces a value of 0.
        tAnzahlZeichenBemerkung = CInt(INIWrapper.GetINIValue(INIFilePath, "Texte", "tAnzahlZeichenBemerkung"))

        'Akonto am Schluss
        If CDbl(INIWrapper.GetINIValue(INIFilePath, "Texte", "tFakAkontoAmSchluss")) = 1 Then
            bolAkontoSchluss = True
        Else
            bolAkontoSchluss = False
        End If

        'Akonto kein Totalbetrag
        If CDbl(INIWrapper.GetINIValue(INIFilePath, "Texte", "tFakAkontoKeinTotal")) = 1 Then
            bolAkontoKeinTotal = True
        Else
            bolAkontoKeinTotal = False
        End If


        ' Only an exact 0 clears bolAkontoNurTotal, which was set True before the template was
        ' read. The flag decides whether the code-8 prepayment total is printed after the final
        ' amount.
        If INIWrapper.GetINIValue(INIFilePath, "Texte", "tFakAkontoNurTotal") = 0 Then
            bolAkontoNurTotal = False
        Else
            bolAkontoNurTotal = True
        End If

        ' Only an exact 0 hides the country line; any other number keeps it.
        If INIWrapper.GetINIValue(INIFilePath, "Texte", "tLand") = 0 Then
            bolLand = False
        Else
            bolLand = True

        End If

        'Texte für MWST
        tEinMWSTSatz = INIWrapper.GetINIValue(INIFilePath, "Texte", "tEinMWSTSatz")
        tInklMWST = INIWrapper.GetINIValue(INIFilePath, "Texte", "tInklMWST")

        ' tInklStd is saved and forced to 1 around the detail sheet and restored afterwards, so
        ' the template value stays in effect for the invoice pages of every number.
        tInklStd = INIWrapper.GetINIValue(INIFilePath, "Texte", "tInklStd")
        tInklaFr = INIWrapper.GetINIValue(INIFilePath, "Texte", "tInklaFr")
        tInklAnz = INIWrapper.GetINIValue(INIFilePath, "Texte", "tInklAnz")
        tInklFaktor = INIWrapper.GetINIValue(INIFilePath, "Texte", "tInklFaktor")
        tInklPosRabatt = INIWrapper.GetINIValue(INIFilePath, "Texte", "tInklPosRabatt")
        tInklFr = INIWrapper.GetINIValue(INIFilePath, "Texte", "tInklFr")
        ' tmitDetailproTag of 1 adds the per-day detail sheet to every invoice of the run;
        ' CbDetailWord does the same from the form.
        tmitDetailproTag = CInt(INIWrapper.GetINIValue(INIFilePath, "Texte", "tmitDetailproTag"))

        ' v1000 to v3900 are the labels of the code blocks. Each is passed both to
        ' BillingCalculations and to InsertSubGroupTotal for its own block.
        v1000 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1000")
        v1100 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1100")
        v1200 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1200")
        v1300 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1300")
        v1400 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1400")
        v1500 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1500")
        v1600 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1600")
        v1700 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1700")
        v1800 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1800")
        v1900 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v1900")
        v2900 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v2900")
        v3900 = INIWrapper.GetINIValue(INIFilePath, "Texte", "v3900")
        tGruppenTotal = INIWrapper.GetINIValue(INIFilePath, "Texte", "tGruppenTotal")

        ' tEinBemerkung is the prefix put in front of project remarks chosen through the tKopf
        ' entries.
        tEinBemerkung = INIWrapper.GetINIValue(INIFilePath, "Texte", "tEinBemerkung")
        tEinKommentar = INIWrapper.GetINIValue(INIFilePath, "Texte", "tEinKommentar")
        tKommentarK = INIWrapper.GetINIValue(INIFilePath, "Texte", "tKommentarK")

        tKommentarTab = CInt(INIWrapper.GetINIValue(INIFilePath, "Texte", "tKommentarTab"))

        'Wort Titel für Detail Leistungen
        tTitelDetail = INIWrapper.GetINIValue(INIFilePath, "Texte", "tTitelDetail")

        'Texte für Totalbetraege
        TtverrL0 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tverrL0")
        ' TtverrL0 to TtverrL3 label the fee totals of the four VAT groups, in the same order as
        ' tverrL0 to tverrL3.
        TtverrL1 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tverrL1")
        TtverrL2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tverrL2")
        TtverrL3 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tverrL3")

        ' TtverrL1Z labels the combined total used when fees and expenses are shown together, and
        ' also every group total in that mode.
        TtverrL1Z = INIWrapper.GetINIValue(INIFilePath, "Texte", "tverrL1Z")

        'Texte für Auslagen
        Ttbar0 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tbar0")
        ' Ttbar0 to Ttbar3 label the expense totals of the four VAT groups.
        Ttbar1 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tbar1")
        Ttbar2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tbar2")
        Ttbar3 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tbar3")

        'Texte für Akontozahlungen
        Ttakonto0 = INIWrapper.GetINIValue(INIFilePath, "Texte", "takonto0")
        ' Ttakonto0 to Ttakonto3 label the prepayment totals of the four VAT groups.
        Ttakonto1 = INIWrapper.GetINIValue(INIFilePath, "Texte", "takonto1")
        Ttakonto2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "takonto2")
        Ttakonto3 = INIWrapper.GetINIValue(INIFilePath, "Texte", "takonto3")

        'Texte für Skonto
        TtRabSak0 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tRabSak0")
        ' TtRabSak0 to TtRabSak3 label the discount totals of the four VAT groups.
        TtRabSak1 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tRabSak1")
        TtRabSak2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tRabSak2")
        TtRabSak3 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tRabSak3")

        'Texte für Zwischentotal
        TtzTotal = INIWrapper.GetINIValue(INIFilePath, "Texte", "tzTotal")
        ' TtzTotal labels the first subtotal; TtzTotal2 labels the subtotal after prepayments, the
        ' one after discounts and the final line when prepayments come at the end.
        TtzTotal2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tzTotal2")

        TtMWST1Basis = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMwst1")
        TtMWST2Basis = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMwst2")
        TtMWST1XBasis = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMwst1X")
        TtMWST2XBasis = INIWrapper.GetINIValue(INIFilePath, "Texte", "tMwst2X")

        'Texte für Total Betraege
        TtTotalinkl = INIWrapper.GetINIValue(INIFilePath, "Texte", "tTotalinkl")
        ' TtTotalinkl labels the final total of domestic invoices and TtTotalomwst that of foreign
        ' ones.
        TtTotalomwst = INIWrapper.GetINIValue(INIFilePath, "Texte", "tTotalomwst")

        TtTotalinkl2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tTotalinkl2")
        TtTotalomwst2 = INIWrapper.GetINIValue(INIFilePath, "Texte", "tTotalomwst2")

        ' The keys are index + 1, index + 11 and index + 21. Each array must hold at most 10
        ' entries, or two arrays read the same keys.
        For i = LBound(tFuss1) To UBound(tFuss1)
            tFuss1(i) = INIWrapper.GetINIValue(INIFilePath, "Texte", "tFuss" & i + 1)
        Next

        For i = LBound(tFuss11) To UBound(tFuss11)
            tFuss11(i) = INIWrapper.GetINIValue(INIFilePath, "Texte", "tFuss" & i + 11)
        Next

        For i = LBound(tFuss21) To UBound(tFuss21)
            tFuss21(i) = INIWrapper.GetINIValue(INIFilePath, "Texte", "tFuss" & i + 21)
        Next

        If tFakZwischentotale = "1" Then
            FakZwischentotale = True
        Else
            FakZwischentotale = False
        End If

        ' 0 means not set and becomes 50 characters.
        If tAnzahlZeichenBemerkung = 0 Then
            tAnzahlZeichenBemerkung = 50
        ElseIf tAnzahlZeichenBemerkung = Nothing Then
            tAnzahlZeichenBemerkung = 50
        End If


        ' A missing tInklPosRabatt becomes "0".
        If tInklPosRabatt Is Nothing Then
            tInklPosRabatt = "0"
        End If

        'Texte für OCR-B Zahlteil einlesen
        txtBESR = INIWrapper.GetINIValue(INIFilePath, "OCRB", "BESR")
        ' Wherever a payment slip is decided, txtBESR or strQR equal to "1" is enough. Both are
        ' compared as text, so a missing key counts as off.
        txtESR = INIWrapper.GetINIValue(INIFilePath, "OCRB", "ESR")
        txtVorlage = INIWrapper.GetINIValue(INIFilePath, "OCRB", "Vorlage")
        txtSchacht = INIWrapper.GetINIValue(INIFilePath, "OCRB", "Schacht")

        'Einlesen QR-Code
        strQR = INIWrapper.GetINIValue(INIFilePath, "QR", "QR")
        strQRESRNR = INIWrapper.GetINIValue(INIFilePath, "QR", "ESR")
        strQRVorlage = INIWrapper.GetINIValue(INIFilePath, "QR", "Vorlage")
        strQRSchacht = INIWrapper.GetINIValue(INIFilePath, "QR", "Schacht")
        strQRNON = INIWrapper.GetINIValue(INIFilePath, "QR", "QRNON")

        ' An empty QRNON value becomes 0.
        If strQRNON = vbNullString Then
            strQRNON = 0
        End If


        'FakZwischentotalen ja/nein
        If tFakZwischentotale = "1" Then
            FakZwischentotale = True
        Else
            FakZwischentotale = False
        End If

        ' The prefix starts every file name below. Changing it means earlier documents of the same
        ' invoice are no longer found, and a new one is built.
        If tMahnung <> vbNullString AndAlso tMahnung = "1" Then

            ' An empty or blank prefix entry falls back to "MA" for reminders and "RE" for
            ' invoices. Example: entry "GS" and invoice 77 give GS77.DOCX, GS77.PDF and the
            ' related files.
            If strPreFixVorlage = vbNullString Then
                strPreFix = "MA"
            ElseIf strPreFixVorlage.Trim.Length > 0 Then
                strPreFix = strPreFixVorlage
            Else
                strPreFix = "MA"
            End If

        ElseIf strPreFixVorlage = vbNullString Then
            strPreFix = "RE"
        ElseIf strPreFixVorlage.Trim.Length > 0 Then
            strPreFix = strPreFixVorlage
        Else
            strPreFix = "RE"
        End If

        ' tMahnungRechnungsnummer is later passed to CDbl. Forcing a numeric text here keeps that
        ' conversion from throwing.
        If Not IsNumeric(tMahnungRechnungsnummer) Then
            tMahnungRechnungsnummer = "0"
        End If

        ' Numbers whose invoice no longer exists are skipped silently. Any Exit Sub inside this
        ' loop also drops the remaining numbers.
        For i = intVonFakNr To intBisFakNr

            'Prüfung ob die Rechnung i überhaupt noch existiert
            Dim check As Boolean = LesenFakturaVorhanden(i)

            ' LesenFakturaVorhanden decides per number, so a gap in the numbering just produces
            ' nothing for that number.
            If check = True Then
                ' dblBetragDB is the stored invoice amount; the printed gross total is matched to
                ' it at the end of the body.
                dblBetragDB = LesenBetragFaktura(i, "")
                ' dblBetragDBFW is the stored foreign-currency amount, read with the "FW"
                ' argument; 0 means the invoice has none.
                dblBetragDBFW = LesenBetragFaktura(i, "FW")
                ' dblTotalStunden is cleared per invoice and again before the detail sheet, where
                ' its value after the detail call is printed as the total hours.
                dblTotalStunden = 0
                dblTotalStundenBetrag = 0

                ' A non-zero foreign-currency amount is the base for the payment-slip split;
                ' otherwise the base-currency amount is used.
                If System.Math.Abs(dblBetragDBFW) > 0 Then
                    Call BerechnenAufteilungEZ(dblBetragDBFW)
                Else
                    Call BerechnenAufteilungEZ(dblBetragDB)
                End If


                ' The four VAT labels are copied again from the template values for every invoice.
                ' The VAT section appends the taxable base to TtMwst1, TtMwst2, TtMwst1X and
                ' TtMwst2X, so without this copy a range of invoices would pile one base amount
                ' onto the next label.
                TtMwst1 = TtMWST1Basis
                TtMwst2 = TtMWST2Basis
                TtMwst1X = TtMWST1XBasis
                TtMwst2X = TtMWST2XBasis

                ' The date prefix is taken fresh from the template value for each invoice.
                tDatum = tDatumBasis

                'Felder initialisieren
                tverrL0 = 0 : tverrL1 = 0 : tverrL2 = 0 : tverrL3 = 0 : tverrL1X = 0 : tverrL2X = 0
                ' All totals are shared fields that keep their values between invoices. Several
                ' are built by adding to themselves (tverrL1X, tverrL2X and the H parts), so every
                ' one of them must be zero before the first BillingCalculations call of each
                ' invoice.
                tbar0 = 0 : tbar1 = 0 : tbar2 = 0 : tbar3 = 0
                takonto0 = 0 : takonto1 = 0 : takonto2 = 0 : takonto3 = 0

                ' Block totals: the number after tverrL gives the code block (1 is 100000–109999,
                ' up to 10 for 190000–199999, 11 for 200000–299999, 12 for 300000–399999) and the
                ' last digit the VAT group 0 to 3. Example: a row with code 115000 and VAT code 4
                ' lands in tverrL21.
                tverrL10 = 0
                tverrL11 = 0
                tverrL12 = 0
                tverrL13 = 0

                tverrL20 = 0
                tverrL21 = 0
                tverrL22 = 0
                tverrL23 = 0

                tverrL30 = 0
                tverrL31 = 0
                tverrL32 = 0
                tverrL33 = 0

                tverrL40 = 0
                tverrL41 = 0
                tverrL42 = 0
                tverrL43 = 0

                tverrL50 = 0
                tverrL51 = 0
                tverrL52 = 0
                tverrL53 = 0

                tverrL60 = 0
                tverrL61 = 0
                tverrL62 = 0
                tverrL63 = 0

                tverrL70 = 0
                tverrL71 = 0
                tverrL72 = 0
                tverrL73 = 0

                tverrL80 = 0
                tverrL81 = 0
                tverrL82 = 0
                tverrL83 = 0

                tverrL90 = 0
                tverrL91 = 0
                tverrL92 = 0
                tverrL93 = 0

                tverrL100 = 0
                tverrL101 = 0
                tverrL102 = 0
                tverrL103 = 0

                tverrL110 = 0
                tverrL111 = 0
                tverrL112 = 0
                tverrL113 = 0

                tverrL120 = 0
                tverrL121 = 0
                tverrL122 = 0
                tverrL123 = 0

                tverrL0 = 0
                ' tverrL0H, tverrL1H and tverrL2H hold the 600000–699999 part of internal
                ' invoices, which is computed on its own and added to the group total afterwards.
                tverrL0H = 0
                tverrL1 = 0
                tverrL1H = 0
                tverrL1X = 0
                tverrL1XH = 0
                tverrL2 = 0
                tverrL2H = 0
                tverrL2X = 0
                tverrL2XH = 0
                tverrL3 = 0
                ' tverrL1Z is the combined fee total shown with CbHonorarSpesen, and the fee total
                ' of foreign invoices.
                tverrL1Z = 0
                tbar0 = 0
                tbar1 = 0
                tbar2 = 0
                tbar3 = 0
                takonto0 = 0 : takonto1 = 0 : takonto2 = 0 : takonto3 = 0
                tRabSak0 = 0
                tRabSak1 = 0
                tRabSak2 = 0
                tRabSak3 = 0
                ' The subtotals form a chain: tzTotal1 is fees plus expenses, tzTotal2 adds
                ' prepayments, tzTotal3 adds discounts, and the VAT amounts are added to tzTotal3
                ' for the gross total.
                tzTotal1 = 0
                tzTotal2 = 0
                tzTotal3 = 0
                ' tMWST1 to tMWST2X are zeroed here and, apart from the rounding correction, not
                ' assigned again in this method, so the values read in the VAT section come from
                ' the calls made in between.
                tMWST1 = 0
                tMWST2 = 0
                ' The "On" values are the taxable bases printed after the VAT labels; they are
                ' zeroed so an invoice without such a base shows none.
                tMWST1On = 0
                tMWST2On = 0
                tMWST1X = 0
                tMWST2X = 0
                tMWST1XOn = 0
                tMWST2XOn = 0
                ' tTotalinkl is the gross total that the final line prints.
                tTotalinkl = 0
                tTotaloMWST = 0

                ' Row numbers and blank-line counts are taken fresh from the template values for
                ' each invoice.
                zAdresse = zAdresseBasis : zDatum = zDatumBasis : zEinleitung = zEinleitungBasis : zRechnung = zRechnungBasis : zZeitText = zZeitTextBasis
                zBriefanrede = zBriefanredeBasis

                AnzZvGT = AnzZvGTBasis
                AnzZvZT = AnzZvZTBasis
                AnzZvMWST = AnzZvMWSTBasis
                AnzZvEBetr = AnzZvEBetrBasis
                AnzZvRabatt = AnzZvRabattBasis

                'die Rechnungsnummer einlesen
                intFakNr = i
                ' strFakNr is the text form of the number, used in the file names and in the SQL
                ' calls.
                strFakNr = CStr(intFakNr)

                ' For a range, the billing address comes from each invoice. For a single invoice,
                ' the address selected in LbAdressen wins: "A >> B" takes B, and text without " >>
                ' " is taken as it is.
                If Not intVonFakNr = intBisFakNr Then

                    strSuchschluessel = AdressenLesenZuFakNr(intFakNr, "R")
                Else
                    'Adresse zuerst aus den Projektadressen suchen, dann erst aus den normalen Adressen
                    strSuchschluessel = AdressenLesenZuFakNr(intFakNr, "")

                    ' The project address id is used below only to read the subject line
                    ' (Betreff).
                    intAdressenIdProjekt = AdressenIdLesen(strSuchschluessel)

                    ' Example: "A >> B" splits into two parts and B becomes the search key. An
                    ' empty selection gives one empty part, so the search key becomes empty.
                    Adressen = Split(LbAdressen.Text, " >> ")

                    If Adressen.Length > 0 Then

                        If Adressen.Length = 1 Then

                            strSuchschluessel = Adressen(0)

                        Else

                            strSuchschluessel = Adressen(1)

                        End If

                    Else
                        strSuchschluessel = AdressenLesenZuFakNr(intFakNr, "R")
                    End If
                End If

                ' intAdressenId identifies the billing address and is used for the write-back to
                ' the invoice, Zusatz2, the e-mail line, the contact salutation and the SQL load.
                intAdressenId = AdressenIdLesen(strSuchschluessel)
                ' A stored id of 0 or less counts as no address on the invoice, which sends the
                ' run to the write-back branch.
                intAdressenIdDB = LesenFakturenAdressenIdDB(intFakNr)

                ' A different address already stored on the invoice needs confirmation, and "No"
                ' ends the whole run. Otherwise the selected address is written to the invoice.
                If intAdressenIdDB > 0 And Not intAdressenIdDB = intAdressenId Then

                    strFrage = "Die vorhandene Rechnungsadresse entspricht nicht der gewählten Adresse." & vbLf & "Wollen Sie trotzdem fortfahren?"

                    ' Only Yes continues; any other answer returns from the click without touching
                    ' the remaining numbers.
                    Antwort = MsgBox(strFrage, MsgBoxStyle.YesNo)

                    If Antwort <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If

                Else
                    ' Writes the selected address to the invoice when none is stored or when the
                    ' stored one is the same. The label shows the address that will be used.
                    Call RechnungsAdresseInDBSchreiben(intAdressenId, 0, CStr(intFakNr))
                    LblAdresseAktuell.Text = AdressenLesen(intAdressenId, False, False, True, True)
                End If

                ' Zusatz2 comes from the billing address; it takes precedence over the Zusatz2 of
                ' the data row.
                Zusatz2 = AdressenZusatz2Lesen(intAdressenId, "R")
                ' strBetreff is read through the project address id with the "B" argument, and it
                ' appears only in the external layout's info block.
                strBetreff = AdressenBetreffLesen(intAdressenIdProjekt, "B")

                AdressenEMailLesen(intAdressenId, "R")

                ' TxtOrdner.Text is concatenated directly, so it must end with a path separator.
                ' Files go to TxtOrdner, then Suchschluessel, then the Fakturen folder.
                strSaveVerzDateiDocx = TxtOrdner.Text & strSuchschluessel & "\"

                ' strSaveVerzDateiDocx is reused as a scratch path here: first the customer
                ' folder, then its Fakturen folder, then the Word template, and only after that
                ' the target document.
                If Not Directory.Exists(strSaveVerzDateiDocx) Then
                    Directory.CreateDirectory(strSaveVerzDateiDocx)
                End If

                strSaveVerzDateiDocx = TxtOrdner.Text & strSuchschluessel & "\Fakturen"

                If Not Directory.Exists(strSaveVerzDateiDocx) Then
                    Directory.CreateDirectory(strSaveVerzDateiDocx)
                End If

                'Vorlage
                strSaveVerzDateiDocx = gstrHauptPfad & "Vorlagen\" & IniWordVorlage

                ' Same lookup order as for the INI template: shared data folder first, then
                ' application folder.
                If Not File.Exists(strSaveVerzDateiDocx) Then
                    strSaveVerzDateiDocx = gPfadAnwendung & "Vorlagen\" & IniWordVorlage
                End If

                ' A missing Word template stops the whole run, including the remaining numbers.
                If Not File.Exists(strSaveVerzDateiDocx) Then

                    MsgBox("Word-Vorlage " & strSaveVerzDateiDocx & " nicht vorhanden!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")

                    Exit Sub

                End If

                'Word-Datei die gespeichert wird
                strDateiDOCX = ".DOCX"

                'in diese Datei werden Rechnungen erstellt
                strSaveVerzDateiDocx = TxtOrdner.Text & strSuchschluessel & "\Fakturen\" & strPreFix & strFakNr & strDateiDOCX

                ' Example with prefix "RE" and invoice 1234: RE1234.DOCX, RE1234PDF.DOCX,
                ' RE1234.PDF, RE1234EZ.PDF and RE1234LL.PDF, all in the same folder.
                strSaveVerzDateiDocxFuerPdf = TxtOrdner.Text & strSuchschluessel & "\Fakturen\" & strPreFix & strFakNr & "PDF" & strDateiDOCX

                strSaveVerzDateiPdf = TxtOrdner.Text & strSuchschluessel & "\Fakturen\" & strPreFix & strFakNr
                ' The payment-slip PDF shares the base name, with "EZ" appended.
                strSaveVerzDateiEZPdf = strSaveVerzDateiPdf & "EZ.PDF"

                strSaveVerzDateiPdf += ".PDF"

                'in diese Datei werden Rechnungen erstellt
                strSaveVerzDateiLLPdf = TxtOrdner.Text & strSuchschluessel & "\Fakturen\" & strPreFix & strFakNr
                strSaveVerzDateiLLPdf += "LL.PDF"

                ' Payment-slip options. CbEZ creates only the slip and skips the invoice itself,
                ' including Detail1 at the end of the loop. CbEZDirekt creates the slip and then
                ' carries on with the invoice. A template without BESR or QR set to "1" stops the
                ' run.
                If CbEZ.Checked = True Or CbEZDirekt.Checked = True Then
                    'BESR einfügen.

                    If txtBESR = "1" Or strQR = "1" Then

                        If intVonFakNr = intBisFakNr Then
                            ' The second argument is True only when a range is processed. The last
                            ' argument is True on the payment-slip path and False on the report
                            ' path.
                            Call BESRerstellen(i, False, bolDesign, True)
                        Else
                            Call BESRerstellen(i, True, bolDesign, True)
                        End If

                        ' The slip-only option ends the work for this number here.
                        If CbEZ.Checked = True Then
                            Continue For
                        End If

                    Else

                        MsgBox("Bitte für diese Vorlage zuerst einen Einzahlungsschein einrichten!", MsgBoxStyle.Exclamation, "SIEMI")
                        Exit Sub

                    End If

                End If

                'Prüfen ob Fakturen neu erstellt werden sollen

                If CbReplace.Checked = True Or bolDesign = True Then

                    ' Design mode (Ctrl held) behaves like CbReplace: an existing output is
                    ' deleted after confirmation, so it is rebuilt.
                    If URbReport.Checked = True Then
                        ' In report mode the file checked and deleted is the report PDF; in Word
                        ' mode it is the DOCX, and the question adds that manual Word edits are
                        ' lost.
                        strFakturaUeberschreiben = strSaveVerzDateiLLPdf
                        strFrage = "Wollen Sie die Faktura <" & strFakturaUeberschreiben & "> nochmals neu erstellen?"
                    Else
                        strFakturaUeberschreiben = strSaveVerzDateiDocx
                        strFrage = "Wollen Sie die Faktura <" & strFakturaUeberschreiben & "> nochmals neu erstellen?" & vbLf &
                               "Alle bereits gemachten Anpassungen im Worddokument werden dabei überschrieben."
                    End If

                    ' The question is asked only when the output already exists; otherwise the
                    ' document is simply built.
                    If File.Exists(strFakturaUeberschreiben) Then

                        ' Answering No keeps the file, so the branches below open it as it is.
                        Antwort = MsgBox(strFrage, MsgBoxStyle.YesNo)

                        If Antwort = MsgBoxResult.Yes Then

                            Try
                                File.Delete(strFakturaUeberschreiben)
                            Catch ex As IOException
                                ' A locked file is only reported. It then still exists, so the
                                ' branch below opens the old document instead of rebuilding it.
                                MsgBox("Die Datei " & strFakturaUeberschreiben & " ist geöffnet und kann nicht überschrieben werden!", MsgBoxStyle.Exclamation, "SIEMI")
                            End Try

                            ' Mid(..., Length - 1) drops the final "X", so this removes an older
                            ' "RE1234.DOC" that sits next to the new "RE1234.DOCX".
                            If File.Exists(Mid(strSaveVerzDateiDocx, 1, strSaveVerzDateiDocx.Length - 1)) Then
                                Try
                                    File.Delete(Mid(strSaveVerzDateiDocx, 1, strSaveVerzDateiDocx.Length - 1))
                                Catch ex As IOException
                                    MsgBox("Die Datei " & Mid(strSaveVerzDateiDocx, 1, strSaveVerzDateiDocx.Length - 1) & " ist geöffnet und kann nicht überschrieben werden!", MsgBoxStyle.Exclamation, "SIEMI")
                                End Try
                            End If

                            ' The slip PDF of the same invoice is removed together with the
                            ' document; a locked slip file is only reported and stays.
                            If File.Exists(strSaveVerzDateiEZPdf) Then
                                Try
                                    File.Delete(strSaveVerzDateiEZPdf)
                                Catch ex As IOException
                                    MsgBox("Der Einzahlungsschein " & strSaveVerzDateiEZPdf & " ist geöffnet und kann nicht gelöscht werden!", MsgBoxStyle.Exclamation, "SIEMI")
                                End Try
                            End If

                        End If

                    End If

                End If

                ' Report mode. An existing report PDF is opened unless design mode is on;
                ' otherwise the report is produced through BESRerstellen from the tLLVorlage
                ' template, which must exist.
                If URbReport.Checked = True Then

                    If File.Exists(strSaveVerzDateiLLPdf) And bolDesign = False Then
                        ' An existing report PDF is only opened in this branch; nothing is
                        ' regenerated and no slip is created.
                        Process.Start(strSaveVerzDateiLLPdf)

                    Else

                        ' The report template name must be set in the template file (tLLVorlage).
                        If Not IsNothing(IniRechnungLLPdf) Then
                            ' The resolved path is tested with File.Exists right after, so
                            ' GetAuswertung must return a file path for report mode to proceed.
                            strRechnungsVorlageLL = GetAuswertung(IniRechnungLLPdf, True)
                        Else
                            MsgBox("Die Vorlagedatei für Report ist in der INI-Datei nicht definiert (tLLVorlage)!", MsgBoxStyle.Information, "SIEMI")
                            Exit Sub
                        End If

                        ' A missing report template ends the whole run, including any remaining
                        ' numbers.
                        If File.Exists(strRechnungsVorlageLL) Then

                            If intVonFakNr = intBisFakNr Then
                                Call BESRerstellen(i, False, bolDesign, False)
                            Else
                                Call BESRerstellen(i, True, bolDesign, False)
                            End If


                        Else
                            MsgBox("Die Vorlagedatei " & strRechnungsVorlageLL & " ist nicht vorhanden!", MsgBoxStyle.Information, "SIEMI")
                            Exit Sub
                        End If

                    End If

                ElseIf File.Exists(strSaveVerzDateiDocx) Then

                    ' An existing document is opened or printed as it is, which keeps manual edits
                    ' made in Word. It is rebuilt only after the delete above.
                    If CbDirektDoc.Checked = True Then

                        Try

                            Dim start = New ProcessStartInfo() With {
                                .UseShellExecute = True,
                                .Verb = "print",
                                .WindowStyle = ProcessWindowStyle.Hidden,
                                .FileName = strSaveVerzDateiDocx
                            }

                            ' The "print" verb hands the file to the program registered for it.
                            ' Win32Exception is what Process.Start raises when the start fails,
                            ' for example when no program handles the verb.
                            Process.Start(start)

                        Catch ex As System.ComponentModel.Win32Exception
                            MsgBox("Fehler beim Drucken des Dokumentes (1): " & strSaveVerzDateiDocx & " : " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                        End Try

                    Else

                        Try
                            ' Without CbDirektDoc the existing document is opened for viewing
                            ' instead of printed.
                            Process.Start(strSaveVerzDateiDocx)

                        Catch ex As System.ComponentModel.Win32Exception
                            MsgBox("Fehler beim Öffnen des Dokumentes " & strSaveVerzDateiDocx & " : " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                        End Try

                    End If

                    ' After an existing document is opened, the slip is created too, unless a slip
                    ' option was already handled above or slips are switched off with CbEZOhne.
                    If txtBESR = "1" Or strQR = "1" Then
                        If CbEZOhne.Checked = False And CbEZDirekt.Checked = False And CbEZ.Checked = False Then
                            If intVonFakNr = intBisFakNr Then
                                Call BESRerstellen(i, False, bolDesign, True)
                            Else
                                Call BESRerstellen(i, True, bolDesign, True)
                            End If
                        End If
                    End If

                Else

                    ' The connection is opened before the loads; a DataAdapter leaves an already
                    ' open connection open, so it is closed explicitly after the loads.
                    Dim myConnection As New SqlConnection With {.ConnectionString = myConnectionString}
                    myConnection.Open()

                    ' The second command is needed only for the per-day listing, which loads its
                    ' two filtered queries separately.
                    Dim mySqlCommand As New SqlCommand
                    Dim mySqlCommand2 As New SqlCommand

                    Dim daFaktura As New SqlDataAdapter
                    Dim dsFaktura As New DataSet

                    ' dsFaktura1 receives only the second query's rows, before they are merged
                    ' into dsFaktura.
                    Dim daFaktura1 As New SqlDataAdapter
                    Dim dsFaktura1 As New DataSet

                    ' Reminders and the plain layout load everything with one query. The per-day
                    ' listing loads two queries with complementary service-code filters and merges
                    ' them.
                    If CbMitLstProTag.Checked = False Or tMahnung = "1" Then

                        ' The SQL text is built by SQLFakturaDetail; an empty first argument
                        ' selects the plain query without a code filter.
                        strSQL = CStr(SQLFakturaDetail("", strFakNr, MiscAktuellesDatum, intAdressenId, ""))
                        'Verbindung des SQLCMD-Objektes zur Datenbank
                        mySqlCommand.Connection = myConnection

                        'Übergabe des SQL-Statements an das SQLCmd-Objekt
                        mySqlCommand.CommandText = strSQL

                        'Verbindung der DataAdapters mit dem SQLCmd-Objekt
                        daFaktura.SelectCommand = mySqlCommand

                        'Ausführung des SQL-Statements und Abfüllung in das DataSet
                        daFaktura.Fill(dsFaktura, "Fak_BB")
                        ' The connection is closed as soon as the single load is done; everything
                        ' after works on the DataSet in memory.
                        myConnection.Close()

                        ' SetWaehrungFaktor runs on the filled DataSet before any total is
                        ' computed, so every sum below works on the set as it leaves this call.
                        SetWaehrungFaktor(dsFaktura, strFakNr)

                    Else

                        ' CbHonorarSpesen moves the expense codes between the two load filters.
                        ' Both variants load the same codes in total: 100000–699999,
                        ' 700000–700499, 800000–899999, and 900000 and up when non-billed services
                        ' are included.
                        If CbHonorarSpesen.Checked = False Then

                            ' Filter 1 covers fees: 100000–399999, 600000–699999 and
                            ' 700100–700299, plus 900000 and up when non-billed services are
                            ' included. Filter 2 covers expenses (400000–599999 and
                            ' 700000–700099), prepayments (800000–899999) and discounts
                            ' (700300–700499). The two must not overlap, or rows appear twice
                            ' after the merge.
                            strWhereFakturaH_Bereinigung1 = " ((mLeistungen.LeistungenCode>=100000 and  mLeistungen.LeistungenCode<400000) or (mLeistungen.LeistungenCode>=600000 and mLeistungen.LeistungenCode<700000) or (mLeistungen.LeistungenCode>=700100 and mLeistungen.LeistungenCode<700300)"

                            ' The closing parenthesis is added in both branches because the filter
                            ' text opened an outer parenthesis at its start; only the 900000
                            ' condition is optional.
                            If CbMitNichtVerrLst.Checked Then
                                strWhereFakturaH_Bereinigung1 += " or (mLeistungen.LeistungenCode>=900000))"
                            Else
                                strWhereFakturaH_Bereinigung1 += ")"
                            End If

                            strWhereFakturaH_Bereinigung2 = " ((mLeistungen.LeistungenCode>=400000 and  mLeistungen.LeistungenCode<=599999) or (mLeistungen.LeistungenCode>=800000 and mLeistungen.LeistungenCode<900000) or (mLeistungen.LeistungenCode>=700000 and mLeistungen.LeistungenCode<700100) or (mLeistungen.LeistungenCode>=700300 and mLeistungen.LeistungenCode<700500))"

                        Else

                            ' With fees and expenses combined, the expenses move into filter 1,
                            ' and filter 2 keeps only prepayments and discounts.
                            strWhereFakturaH_Bereinigung1 = " ((mLeistungen.LeistungenCode>=100000 and  mLeistungen.LeistungenCode<=699999) or (mLeistungen.LeistungenCode>=700000 and mLeistungen.LeistungenCode<700300)"

                            If CbMitNichtVerrLst.Checked Then
                                strWhereFakturaH_Bereinigung1 += " or (mLeistungen.LeistungenCode>=900000))"
                            Else
                                strWhereFakturaH_Bereinigung1 += ")"
                            End If

                            strWhereFakturaH_Bereinigung2 = " ((mLeistungen.LeistungenCode>=800000 and  mLeistungen.LeistungenCode<=899999) or (mLeistungen.LeistungenCode>=700300 and  mLeistungen.LeistungenCode<700500))"

                        End If

                        ' "proTag" and "proTag2" select the two query forms of SQLFakturaDetail;
                        ' the last argument is the code filter built just above.
                        strSQL = CStr(SQLFakturaDetail("proTag", strFakNr, MiscAktuellesDatum, intAdressenId, strWhereFakturaH_Bereinigung1))

                        'Verbindung des SQLCMD-Objektes zur Datenbank
                        mySqlCommand.Connection = myConnection

                        'Übergabe des SQL-Statements an das SQLCmd-Objekt
                        mySqlCommand.CommandText = strSQL
                        mySqlCommand.CommandType = CommandType.Text

                        'Verbindung der DataAdapters mit dem SQLCmd-Objekt
                        daFaktura.SelectCommand = mySqlCommand
                        'Ausführung des SQL-Statements und Abfüllung in das DataSet
                        daFaktura.Fill(dsFaktura, "Fak_BB")

                        ' The second query uses filter 2, so its rows are exactly the codes left
                        ' out of the first.
                        strSQL = CStr(SQLFakturaDetail("proTag2", strFakNr, MiscAktuellesDatum, intAdressenId, strWhereFakturaH_Bereinigung2))

                        mySqlCommand2.Connection = myConnection

                        mySqlCommand2.CommandText = strSQL

                        mySqlCommand2.ExecuteNonQuery()

                        ' The same adapter is pointed at the second command so that the second
                        ' result can be filled into its own DataSet before the merge.
                        daFaktura.SelectCommand = mySqlCommand2

                        daFaktura.Fill(dsFaktura1, "Fak_BB")

                        ' Both fills use the table name "Fak_BB", so Merge puts the rows of the
                        ' second result into the same table that dView reads.
                        dsFaktura.Merge(dsFaktura1)

                        ' After both loads the connection is closed and the merged DataSet is used
                        ' from memory.
                        myConnection.Close()

                        ' Applied to the merged set, so rows from both queries pass through it.
                        SetWaehrungFaktor(dsFaktura, strFakNr)

                    End If

                    ' All header data (address, dates, remarks, codes) below is read from the
                    ' first row only.
                    dView = dsFaktura.Tables(0).DefaultView

                    ' Only IOException is caught here; any other exception ends the whole click
                    ' handler.
                    Try


                        ' With no rows a message is shown and the remaining numbers of the range
                        ' are not processed.
                        If dView.Count > 0 Then

                            ' A single-row invoice may hide all subtotals when the template sets
                            ' tOhneNurEinZwischentotal to "1".
                            If dView.Count = 1 Then
                                If tOhneNurEinZwischentotal = "1" Then
                                    bolOhneNurEinZwischentotal = True
                                Else
                                    bolOhneNurEinZwischentotal = False
                                End If
                            Else
                                bolOhneNurEinZwischentotal = False
                            End If

                            ' Merker is reset per invoice, so a first row without a Code does not
                            ' inherit the previous invoice's value.
                            Merker = ""
                            Dim intZwischentotal As Integer = 0
                            vsbold = ""
                            ' ZwischenTZaehlerAkonto is read at the second subtotal; it is zeroed
                            ' here for each invoice.
                            ZwischenTZaehlerBar = 0
                            ZwischenTZaehlerAkonto = 0
                            ' intAnzZeilen is only reset or set in this method, so a non-zero
                            ' value after a BillingCalculations call comes from that call. Group
                            ' totals below are written only when it is non-zero.
                            intAnzZeilen = 0

                            ' Merker takes the first row's Code. It is passed to every total line,
                            ' and the reminder prints the same Code before its amounts.
                            If dView.Item(0).Item("Code") IsNot System.DBNull.Value Then
                                Merker = CStr(dView.Item(0).Item("Code"))
                            End If

                            'Faktura Art 2=Rechnung
                            If dView.Item(0).Item("FakturenArt") IsNot System.DBNull.Value AndAlso dView.Item(0).Item("FakturenArt") = "2" Then
                                ' FakturenArt "2" marks a prepayment invoice, which changes where
                                ' and whether prepayment lines are shown.
                                bolAkontoRechnung = True
                            Else
                                bolAkontoRechnung = False
                            End If

                            'Ausländer
                            If dView.Item(0).Item("MWSTberechnen") IsNot System.DBNull.Value AndAlso dView.Item(0).Item("MWSTberechnen") = "1" Then
                                ' MWSTberechnen "1" sets the foreign flag. VAT-code filters are
                                ' then dropped and the totals are labelled without VAT.
                                bolAusland = True
                            Else
                                bolAusland = False
                            End If

                            'Öffnen des WordDokumentes, damit die Vorlage neu aufgebaut werden kann
                            Try
                                Dim tabfeldname As New Wordprocessing.TabStop
                                Dim tabfeldadresse As New Wordprocessing.TabStop
                                Dim tabfelddatum As New Wordprocessing.TabStop
                                Dim tabfeldtotal As New Wordprocessing.TabStop
                                Dim tabfeldtotalreportappzwischentotal As New Wordprocessing.TabStop

                                Dim tabfeldnamewd As New Wordprocessing.Tabs
                                Dim tabfeldadressewd As New Wordprocessing.Tabs
                                Dim tabfelddatumwd As New Wordprocessing.Tabs
                                Dim tabfeldtotalwd As New Wordprocessing.Tabs
                                Dim tabcharwd As New Wordprocessing.TabChar
                                Dim tabcharwd1 As New Wordprocessing.TabChar
                                Dim runfontswd As New Wordprocessing.RunFonts
                                Dim hschrwd As New Wordprocessing.FontSize
                                Dim hschr1wd As New Wordprocessing.FontSizeComplexScript
                                Dim TextWdTab1 As New Wordprocessing.Text
                                Dim TextWdTab2 As New Wordprocessing.Text
                                Dim tabfusswd As New Wordprocessing.PositionalTab
                                Dim FettRunWd0 As New Wordprocessing.Bold
                                Dim FettRunWd As New Wordprocessing.RunProperties

                                ' The shared data folder is tried first, then the application
                                ' folder. The copy after this runs only in the branch where
                                ' strSaveVerzDateiDocx did not exist, so copying without overwrite
                                ' never meets an existing target. A failure to copy or open ends
                                ' the whole range (Exit For).
                                vsDokVorlage = gstrHauptPfad & "Vorlagen\" & IniWordVorlage

                                If Not File.Exists(vsDokVorlage) Then
                                    vsDokVorlage = gPfadAnwendung & "Vorlagen\" & IniWordVorlage
                                End If

                                'kopieren der Word-Vorlage nach strSaveVerzDateiDocx
                                File.Copy(vsDokVorlage, strSaveVerzDateiDocx)

                                ' Opened for editing. The document stays open until it is closed
                                ' near the end of this block, and the shell open or print runs
                                ' only after that.
                                _WordDokument = WordprocessingDocument.Open(strSaveVerzDateiDocx, True)
                                ' The body is kept in a shared field; the detail sheet later
                                ' appends its page-break paragraph directly to it.
                                _WordBody = _WordDokument.MainDocumentPart.Document.Body

                            Catch ex As IOException
                                ' The message names the template path in the shared folder even
                                ' when the application folder was used.
                                MsgBox(String.Format("Fehler beim Öffnen des Dokumentes 2: {0} Fehler: {1} Exception: {2} ", gstrHauptPfad & "Vorlagen\" & IniWordVorlage, ex.Message, If(ex.InnerException IsNot Nothing, ex.InnerException.Message, "")))

                                Exit For

                            End Try

                            'Definition der Anredeposition und Schrift
                            AdressFeldNr = 0
                            DatumFeldNr = 0
                            EinleitungFeldNr = 0
                            RechnungFeldNr = 0
                            ZeitTextFeldNr = 0
                            BriefanredeFeldNr = 0
                            Dim vsParagraphProperties As New Wordprocessing.ParagraphProperties

                            ' Vnam, vsPLZOrt and vsDatum are built by appending, so they are
                            ' emptied for each invoice first.
                            Vnam = ""
                            vsPLZOrt = ""
                            vsDatum = ""
                            vsbold = ""

                            'Füllen der Felder
                            intZNr = 0

                            ' Template row numbers, where 0 selects a default: date 10, intro 14,
                            ' title 20, salutation at title + 2, period text 22. An address row of
                            ' 0 or 1 writes no leading blank lines.
                            If zAdresse <> 0 Then
                                AdressFeldNr = zAdresse
                            Else
                                ' An address row of 0 keeps the field number at 0, so no blank
                                ' lines are written before the address.
                                AdressFeldNr = 0
                            End If

                            If zDatum <> 0 Then
                                DatumFeldNr = zDatum
                            Else
                                ' The default rows apply only when the template gives 0; any other
                                ' value is used as it is, even when it lies before the rows
                                ' already written.
                                DatumFeldNr = 10
                            End If

                            If zEinleitung <> 0 Then
                                EinleitungFeldNr = zEinleitung
                            Else
                                EinleitungFeldNr = 14
                            End If

                            If zRechnung <> 0 Then
                                RechnungFeldNr = zRechnung
                            Else
                                RechnungFeldNr = 20
                            End If

                            If zBriefanrede <> 0 Then
                                BriefanredeFeldNr = zBriefanrede
                            Else
                                ' When the template sets no salutation row, the salutation goes
                                ' two rows below the title.
                                BriefanredeFeldNr = RechnungFeldNr + 2
                            End If

                            If zZeitText <> 0 Then
                                ZeitTextFeldNr = zZeitText
                            Else
                                ZeitTextFeldNr = 22
                            End If

                            ' ClearArrayXML is called here, and before each later change of column
                            ' layout, before the arrays are filled again.
                            ClearArrayXML()

                            ' intZNr tracks the row reached. The address lines below are not added
                            ' to it, so the gap before the date row depends only on the configured
                            ' row numbers, not on how many address lines were written.
                            If AdressFeldNr > 1 Then
                                ' Example: address row 5 writes 4 blank lines and sets intZNr to
                                ' 5, so the address starts on row 5.
                                ZeileSchreibenXMLleer(AdressFeldNr - 1)
                                intZNr = AdressFeldNr
                            End If


                            ' "%" in front of a line is the bold marker used here (vsbold). The
                            ' same prefix appears on "%Total" of the detail sheet.
                            If hSchriftAFett <> vbNullString Then
                                ' When present, hSchriftAFett is compared with the number 1, so it
                                ' must be numeric text.
                                If hSchriftAFett = 1 Then
                                    vsbold = "%"
                                End If
                            End If

                            ' Address lines use a single column at lrandAdresse.
                            arrTab(0) = CInt(lrandAdresse)
                            arrTabArt(0) = 0

                            'Anrede
                            If dView.Item(0).Item("Anrede") IsNot System.DBNull.Value Then
                                strText = dView.Item(0).Item("Anrede")
                                ' Every address line below follows the same rule: a null or blank
                                ' value writes nothing, so missing parts leave no empty lines.
                                If strText.Trim.Length > 0 Then
                                    arrString(0) = vsbold & strText
                                    ' The first argument is the number of filled array slots, as
                                    ' the reminder rows show by passing iAnzTab.
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                End If
                            End If

                            'Vorname und Name
                            If dView.Item(0).Item("Vorname") IsNot System.DBNull.Value Then
                                strText = dView.Item(0).Item("Vorname")

                                If strText.Trim.Length > 0 Then
                                    ' Example: first name "A" and name "B" give "A B"; a name
                                    ' without a first name gives just "B".
                                    Vnam = strText & " "
                                End If

                            End If
                            If dView.Item(0).Item("Name") IsNot System.DBNull.Value Then
                                ' The name is appended even when it is blank, so a first name
                                ' alone leaves a trailing space in Vnam.
                                Vnam = Vnam & dView.Item(0).Item("Name")
                            End If

                            If Not Vnam = vbNullString Then
                                arrString(0) = vsbold & Vnam
                                ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                            End If

                            'Adresse2
                            If dView.Item(0).Item("Zusatz1") IsNot System.DBNull.Value Then
                                strText = dView.Item(0).Item("Zusatz1")
                                If strText.Trim.Length > 0 Then
                                    arrString(0) = vsbold & strText
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                End If
                            End If

                            'Adresse3
                            If tZusatz2Del = 0 Then
                                ' With tZusatz2Del = 0, the address-level Zusatz2 wins over the
                                ' row's Zusatz2. Any other value suppresses both, together with
                                ' the partner name.
                                If Zusatz2.Trim.Length > 0 Then
                                    arrString(0) = vsbold & Zusatz2
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")

                                ElseIf dView.Item(0).Item("Zusatz2") IsNot System.DBNull.Value Then
                                    strText = dView.Item(0).Item("Zusatz2")
                                    If strText.Trim.Length > 0 Then
                                        arrString(0) = vsbold & strText
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If
                                End If

                                If tZusatz2FDel = 0 Then
                                    ' FrauVerwenden must equal 1 for the partner line to be added.
                                    If dView.Item(0).Item("FrauVerwenden") IsNot System.DBNull.Value AndAlso dView.Item(0).Item("FrauVerwenden") = 1 Then

                                        ' Vnam is overwritten with this name. The detail sheet
                                        ' below reuses Vnam, so it then shows this name instead of
                                        ' the first one.
                                        Vnam = ""

                                        If dView.Item(0).Item("FrauVorname") IsNot System.DBNull.Value Then
                                            strText = dView.Item(0).Item("FrauVorname")
                                            If strText.Trim.Length > 0 Then
                                                ' Built like the main name: first name and a space,
                                                ' then the name.
                                                Vnam = strText & " "
                                            End If
                                        End If
                                        If dView.Item(0).Item("FrauName") IsNot System.DBNull.Value Then
                                            Vnam = Vnam & dView.Item(0).Item("FrauName")
                                        End If

                                        If Not Vnam = vbNullString Then
                                            arrString(0) = vsbold & Vnam
                                            ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                        End If

                                    End If
                                End If
                            End If

                            'Strasse
                            If dView.Item(0).Item("Strasse") IsNot System.DBNull.Value Then
                                strText = dView.Item(0).Item("Strasse")
                                If strText.Trim.Length > 0 Then
                                    ' A house number is appended after a space. A blank street is
                                    ' skipped in either case.
                                    If dView.Item(0).Item("Hausnummer") IsNot System.DBNull.Value Then
                                        ' Example: street "S" and house number "12" give "S 12".
                                        strText = strText & " " + dView.Item(0).Item("Hausnummer")
                                        If strText.Trim.Length > 0 Then
                                            arrString(0) = vsbold & strText
                                            ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                        End If
                                    Else
                                        ' Without a house number the street is written alone.
                                        arrString(0) = vsbold & strText
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If
                                End If
                            End If

                            'Postfach
                            If dView.Item(0).Item("Postfach") IsNot System.DBNull.Value Then
                                strText = dView.Item(0).Item("Postfach")
                                If strText.Trim.Length > 0 Then
                                    arrString(0) = vsbold & strText
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                End If
                            End If

                            'PLZ
                            If dView.Item(0).Item("PLZ") IsNot System.DBNull.Value Then
                                ' Postcode and place go on one line, separated by a space. The
                                ' line is skipped only when both are missing.
                                vsPLZOrt = vsPLZOrt & dView.Item(0).Item("PLZ") & " "
                            End If
                            'Ort
                            If dView.Item(0).Item("Ort") IsNot System.DBNull.Value Then
                                ' Example: PLZ "1234" and Ort "O" give "1234 O"; a postcode alone
                                ' leaves a trailing space.
                                vsPLZOrt = vsPLZOrt & dView.Item(0).Item("Ort")
                            End If
                            If Not vsPLZOrt = vbNullString Then
                                arrString(0) = vsbold & vsPLZOrt
                                ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                            End If

                            'Land
                            If bolLand = True Then

                                ' The country line appears only when the template's tLand is not
                                ' 0. The country name is looked up in the language chosen in
                                ' UneSprache.
                                If dView.Item(0).Item("Land") IsNot System.DBNull.Value Then
                                    strText = dView.Item(0).Item("Land")
                                    ' The language id is looked up again for every invoice from
                                    ' the current UneSprache text.
                                    intSpracheId = SpracheIdLesen(UneSprache.Text)

                                    arrString(0) = LandLesen(strText, intSpracheId)
                                    ' The country line is written without the vsbold prefix,
                                    ' unlike the other address lines.
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                End If
                            End If

                            ' The service period comes from the first row and feeds the info block
                            ' and the period line.
                            If dView.Item(0).Item("DatumVon") IsNot System.DBNull.Value Then
                                datVon = CDate(dView.Item(0).Item("DatumVon"))
                            End If
                            If dView.Item(0).Item("DatumBis") IsNot System.DBNull.Value Then
                                datBis = CDate(dView.Item(0).Item("DatumBis"))
                            End If

                            'Datum
                            If dView.Item(0).Item("FakturenDatum") IsNot System.DBNull.Value Then
                                dtmHeute = CDate(dView.Item(0).Item("FakturenDatum"))

                                ' Reminders are dated today; invoices show their stored invoice
                                ' date.
                                If tMahnung <> vbNullString AndAlso tMahnung = "1" Then

                                    ' English drops the dot after the day; every other value
                                    ' writes "day. month year". An unknown language falls back to
                                    ' the German month names.
                                    If strSprache = "englisch" Then

                                        ' Example for English: day 5 gives "5 " followed by the
                                        ' month name and the year; the other languages give "5. "
                                        ' and then the month name and year.
                                        Datumrechnung = Date.Today.Day & " " & FncMonat(Date.Today.Month, "englisch") & " " & Date.Today.Year

                                    ElseIf strSprache = "französisch" Then

                                        Datumrechnung = Date.Today.Day & ". " & FncMonat(Date.Today.Month, "französisch") & " " & Date.Today.Year

                                    ElseIf strSprache = "italienisch" Then

                                        Datumrechnung = Date.Today.Day & ". " & FncMonat(Date.Today.Month, "italienisch") & " " & Date.Today.Year

                                    Else

                                        ' Any language text other than the three named ones,
                                        ' including "deutsch", uses German month names.
                                        Datumrechnung = Date.Today.Day & ". " & FncMonat(Date.Today.Month, "deutsch") & " " & Date.Today.Year

                                    End If

                                ElseIf strSprache = "englisch" Then

                                    Datumrechnung = dtmHeute.Day & " " & FncMonat(dtmHeute.Month, "englisch") & " " & dtmHeute.Year

                                ElseIf strSprache = "französisch" Then

                                    Datumrechnung = dtmHeute.Day & ". " & FncMonat(dtmHeute.Month, "französisch") & " " & dtmHeute.Year

                                ElseIf strSprache = "italienisch" Then

                                    Datumrechnung = dtmHeute.Day & ". " & FncMonat(dtmHeute.Month, "italienisch") & " " & dtmHeute.Year

                                Else

                                    Datumrechnung = dtmHeute.Day & ". " & FncMonat(dtmHeute.Month, "deutsch") & " " & dtmHeute.Year

                                End If

                                ' An empty tDatum gives the date alone, "leer" gives no date text
                                ' at all, and any other value is put in front of the date.
                                ' Internal invoices instead append the user's short code in lower
                                ' case, with one code mapped to a fixed pair.
                                If Not tDatum = vbNullString Then
                                    ' Internal invoices ignore the tDatum prefix text and print
                                    ' the date followed by the short-code pair.
                                    If bolRechnungIntern = True Then

                                        If gKurzz.ToLower = "cad" Then
                                            vsDatum = vsDatum & Datumrechnung & "  cad/mc"
                                        Else
                                            vsDatum = vsDatum & Datumrechnung & "  cad/" & gKurzz.ToLower
                                        End If

                                    Else
                                        If Not tDatum = "leer" Then
                                            ' Example: tDatum "X" gives "X " followed by the
                                            ' formatted date.
                                            vsDatum = vsDatum & tDatum & " " & Datumrechnung
                                        Else
                                            ' With "leer", vsDatum stays empty here, but the
                                            ' reference text below can still be appended to it.
                                            vsDatum = ""
                                        End If

                                    End If
                                Else
                                    ' An empty tDatum gives the formatted date alone.
                                    vsDatum = vsDatum & Datumrechnung
                                End If

                            Else

                                ' Without an invoice date, today is used later for the due date.
                                dtmHeute = Date.Today

                            End If

                            'Unser Zeichen
                            If bolRechnungIntern = False And tUnserZeichen <> vbNullString Then

                                ' "Mitarbeiter" is a keyword for the current user's short code;
                                ' any other value is printed as it is.
                                If tUnserZeichen = "Mitarbeiter" Then
                                    ' Example: short code "ab" turns vsDatum into the date
                                    ' followed by " / ab".
                                    vsDatum = vsDatum & " / " & gKurzz
                                Else
                                    ' Any other reference text is appended after a single space.
                                    vsDatum = vsDatum & " " & tUnserZeichen
                                End If

                                ' For one configured firm name, the invoice number is added to the
                                ' reference.
                                If gFirmaName = "drararen group" Then
                                    vsDatum = vsDatum & " / " & CStr(dView.Item(0).Item("FakturenNummer"))
                                End If

                            End If

                            ' In VB, a string compared with vbNullString matches both Nothing and
                            ' the empty string, so these tests throughout the method mean "empty"
                            ' rather than "missing".
                            If tZeitTextBis = vbNullString Then
                                ' An empty tZeitTextBis becomes "bis", which joins the two period
                                ' dates in every line that shows them.
                                tZeitTextBis = "bis"
                            End If


                            ' The external layout writes the date row, the info block and then the
                            ' title. The internal layout (Else) writes the title first, then a
                            ' compact block with date, period, due date and VAT text, followed by
                            ' column headings.
                            If bolRechnungIntern = False Then

                                ' Each gap is the target row minus intZNr. The configured rows
                                ' must therefore rise in the order they are written (address,
                                ' date, intro, title), or the gap becomes zero or negative.
                                ZeileSchreibenXMLleer(DatumFeldNr - intZNr - 1)
                                ' Example: address at row 5 and date at row 10 give 10 - 5 - 1 = 4
                                ' blank lines before the date line; intZNr then becomes 10.
                                intZNr = DatumFeldNr
                                ClearArrayXML()

                                'Abgabedatum ausgeben
                                arrTab(0) = CInt(lrandDatum)
                                ' The date line is a single column at lrandDatum.
                                arrString(0) = vsDatum.ToString

                                ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                ' Unlike the gap before the date, no 1 is subtracted here; with
                                ' date row 10 and intro row 14 this writes 4 blank lines.
                                ZeileSchreibenXMLleer(EinleitungFeldNr - intZNr)
                                intZNr = EinleitungFeldNr
                                ClearArrayXML()

                                ' The intro block has two columns: labels at the left margin,
                                ' values at lrandEinleitung.
                                arrTab(0) = 0
                                arrTab(1) = CInt(lrandEinleitung)


                                If tGJahr <> vbNullString AndAlso tGJahr.Trim.Length > 0 Then
                                    ' The fiscal-year line prints the label with an empty value
                                    ' column.
                                    arrString(0) = tGJahr
                                    arrString(1) = ""
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                    ' Only the fiscal-year line advances intZNr. The other lines
                                    ' of this block do not, so the gap before the title row does
                                    ' not account for them.
                                    intZNr += 1
                                End If

                                'Projektnotiz
                                tProjektBemText = ""
                                ' Only the value 1 uses remarks 1 and 2 as the project note; any
                                ' other non-zero value leaves the note empty.
                                If tProjektBemerkungen <> 0 Then

                                    If tProjektBemerkungen = 1 Then

                                        If dView.Item(0).Item("Bemerkungen1") IsNot System.DBNull.Value Then
                                            ' Example: remark 1 "A" and remark 2 "B" give "A B";
                                            ' with only remark 2, the note starts with a space.
                                            tProjektBemText = CStr(dView.Item(0).Item("Bemerkungen1"))
                                        End If
                                        If dView.Item(0).Item("Bemerkungen2") IsNot System.DBNull.Value Then
                                            tProjektBemText += " " & CStr(dView.Item(0).Item("Bemerkungen2"))
                                        End If

                                    End If
                                End If

                                ' The subject line needs both the template label and a subject
                                ' stored for the project.
                                If tBetreff <> vbNullString AndAlso tBetreff.Trim.Length > 0 And strBetreff.Trim.Length > 0 Then
                                    ' strBetreff must not be Nothing here, since Trim is called on
                                    ' it.
                                    arrString(0) = tBetreff
                                    arrString(1) = strBetreff
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If

                                If tProjekt <> vbNullString Then

                                    ' A project note, when present, replaces the project code
                                    ' after the tProjekt label.
                                    If tProjektBemText.Trim.Length > 0 Then

                                        arrString(0) = tProjekt
                                        arrString(1) = tProjektBemText

                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    ElseIf tProjekt.Trim.Length > 0 Then

                                        arrString(0) = tProjekt
                                        ' ProjekteCode must not be null in this case, because CStr
                                        ' of DBNull.Value throws.
                                        arrString(1) = CStr(dView.Item(0).Item("ProjekteCode"))
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    End If
                                End If

                                'ProjekteNummer
                                If tProjektNr <> vbNullString AndAlso tProjektNr.Trim.Length > 0 Then
                                    arrString(0) = tProjektNr
                                    ' The same requirement holds for ProjekteNummer.
                                    arrString(1) = CStr(dView.Item(0).Item("ProjekteNummer"))
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If


                                'AdresseEMail
                                If tEMail <> vbNullString AndAlso tEMail.Trim.Length > 0 Then

                                    arrString(0) = tEMail
                                    ' The e-mail address is read for the billing address with the
                                    ' "R" argument.
                                    arrString(1) = AdressenEMailLesen(intAdressenId, "R")
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If

                                'Rechnungsnummer
                                If tMahnung <> vbNullString AndAlso tMahnung = "1" Then
                                    ' tMahnungRechnungsnummer was forced to numeric text before
                                    ' the loop, so CDbl here does not throw.
                                    If CDbl(tMahnungRechnungsnummer) = 1 Then
                                        arrString(0) = tFakNr
                                        arrString(1) = CStr(dView.Item(0).Item("FakturenNummer"))
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If

                                ElseIf tFakNr <> vbNullString AndAlso tFakNr.Trim.Length > 0 Then
                                    arrString(0) = tFakNr
                                    ' On invoices the number line is printed whenever tFakNr is
                                    ' set.
                                    arrString(1) = CStr(dView.Item(0).Item("FakturenNummer"))
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                End If


                                'Zeitbereich
                                If tZeitBereich <> vbNullString AndAlso tZeitBereich.Trim.Length > 0 Then
                                    arrString(0) = tZeitBereich
                                    ' CStr of a Date uses the current culture's short date format.
                                    arrString(1) = CStr(datVon) & " " & tZeitTextBis.Trim & " " & CStr(datBis)
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If

                                ' The VAT number line needs both the label and the number from the
                                ' template.
                                If tMWST <> vbNullString And tMWSTNr <> vbNullString AndAlso tMWST.Trim.Length > 0 And tMWSTNr.Trim.Length > 0 Then
                                    arrString(0) = tMWST
                                    arrString(1) = tMWSTNr
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If

                                'Kommentar zur Rechnung
                                If tRechnungKommentar <> vbNullString AndAlso tRechnungKommentar.Trim.Length > 0 Then

                                    ' An invoice comment is printed only when the template
                                    ' provides a label and the invoice has a non-blank comment.
                                    strText = LesenKommentarZuFakNr(intFakNr)

                                    ' A comment stored as blank text is treated like no comment.
                                    If strText.Trim.Length > 0 Then
                                        arrString(0) = tRechnungKommentar
                                        arrString(1) = strText
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If

                                End If

                                ' The label "Ihr Ansprechpartner" works as a trigger: its value is
                                ' replaced by the person responsible for the project.
                                If tPCKonto1t = "Ihr Ansprechpartner" Then
                                    ' Because tPCKonto1 is overwritten for each invoice, every
                                    ' invoice shows its own project's person; the label keeps its
                                    ' template text.
                                    tPCKonto1 = ProjektZustaendigLesen(CStr(dView.Item(0).Item("ProjekteCode")))
                                End If

                                If tPCKonto1t <> vbNullString And tPCKonto1 <> vbNullString AndAlso tPCKonto1.Length > 0 Then

                                    arrString(0) = tPCKonto1t
                                    arrString(1) = tPCKonto1
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    If tPCKonto2t <> vbNullString And tPCKonto2 <> vbNullString AndAlso tPCKonto2.Length > 0 Then

                                        arrString(0) = tPCKonto2t
                                        arrString(1) = tPCKonto2
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    End If

                                    If tPCKonto3t <> vbNullString And tPCKonto3 <> vbNullString AndAlso tPCKonto3.Length > 0 Then

                                        arrString(0) = tPCKonto3t
                                        arrString(1) = tPCKonto3
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    End If

                                    If tPCKonto4t <> vbNullString And tPCKonto4 <> vbNullString AndAlso tPCKonto4.Length > 0 Then

                                        arrString(0) = tPCKonto4t
                                        arrString(1) = tPCKonto4
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    End If

                                    If tPCKonto5t <> vbNullString And tPCKonto5 <> vbNullString AndAlso tPCKonto5.Length > 0 Then

                                        arrString(0) = tPCKonto5t
                                        arrString(1) = tPCKonto5
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    End If

                                    If tPCKonto6t <> vbNullString And tPCKonto6 <> vbNullString AndAlso tPCKonto6.Length > 0 Then

                                        arrString(0) = tPCKonto6t
                                        arrString(1) = tPCKonto6
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    End If

                                End If

                                ' Gap from the last row counted to the title row.
                                ZeileSchreibenXMLleer(RechnungFeldNr - intZNr)
                                intZNr = RechnungFeldNr

                                ClearArrayXML()

                                ' With an empty tRechnung no title line is written, but the gap to
                                ' the title row has already been written.
                                If tRechnung <> vbNullString Then

                                    ' When the info block has no invoice-number line (tFakNr
                                    ' empty), the number is appended to the title instead. On
                                    ' reminders that happens only when tMahnungRechnungsnummer is
                                    ' "1".
                                    If tFakNr = vbNullString Then

                                        If tMahnung <> vbNullString AndAlso tMahnung = "1" Then
                                            If tMahnungRechnungsnummer = "1" Then
                                                arrString(0) = tRechnung & " " & CStr(dView.Item(0).Item("FakturenNummer"))
                                            Else
                                                arrString(0) = tRechnung
                                            End If

                                        Else

                                            arrString(0) = tRechnung & " " & CStr(dView.Item(0).Item("FakturenNummer"))

                                        End If

                                    Else

                                        ' When tFakNr is set, the number is already in the info
                                        ' block, so the title stays plain.
                                        arrString(0) = tRechnung

                                    End If


                                    ' hSchriftT is an optional title font size; without it the
                                    ' normal size is used.
                                    If Not hSchriftT = vbNullString Then
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchriftT), arrTab, arrTabArt, 0, False, False, False, "")
                                    Else
                                        ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    End If

                                End If

                            Else

                                ' The internal layout writes the title first, at RechnungFeldNr,
                                ' so that row must lie above EinleitungFeldNr for the next gap to
                                ' be positive.
                                ZeileSchreibenXMLleer(RechnungFeldNr - intZNr)
                                intZNr = RechnungFeldNr

                                ClearArrayXML()

                                If tRechnung <> vbNullString Then

                                    If tFakNr = vbNullString Then
                                        If tMahnung <> vbNullString AndAlso tMahnung = "1" Then
                                            If tMahnungRechnungsnummer = "1" Then
                                                arrString(0) = tRechnung & " " & CStr(dView.Item(0).Item("FakturenNummer"))
                                            Else
                                                arrString(0) = tRechnung
                                            End If
                                        Else
                                            arrString(0) = tRechnung & " " & CStr(dView.Item(0).Item("FakturenNummer"))
                                        End If
                                    Else
                                        arrString(0) = tRechnung
                                    End If


                                    If Not hSchriftT = vbNullString Then

                                        ' In the internal layout the title is written before the
                                        ' compact block.
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchriftT), arrTab, arrTabArt, 0, False, False, False, "")
                                    Else

                                        ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    End If
                                End If

                                ' Gap from the title row down to the intro row, where the compact
                                ' block begins.
                                ZeileSchreibenXMLleer(EinleitungFeldNr - intZNr)
                                intZNr = EinleitungFeldNr
                                ClearArrayXML()

                                ' Date row of the compact block: a fixed "Datum" label, the date
                                ' at lrandChr1 and the VAT text right-aligned at lrandChr7.
                                arrString(0) = "Datum"
                                arrTab(1) = CInt(lrandChr1)
                                arrString(1) = vsDatum.ToString
                                arrTab(2) = CInt(lrandChr7)
                                arrTabArt(2) = 2
                                ' tMWST is the VAT label text from the template, placed at the
                                ' right of the date row.
                                arrString(2) = tMWST
                                ' The internal block uses a font 2 points smaller than hSchrift.
                                ZeileSchreibenXML(3, arrString, CDbl(hSchrift) - 2, arrTab, arrTabArt, 0, False, False, False, "")

                                ' The second row keeps the tab layout of the first: period at
                                ' lrandChr1 and the due date at lrandChr7.
                                arrString(0) = ""
                                arrString(1) = ""
                                If tZeitBereich <> vbNullString AndAlso tZeitBereich.Trim.Length > 0 Then

                                    arrString(0) = tZeitBereich

                                    arrString(1) = CStr(datVon) & " " & tZeitTextBis.Trim & " " & CStr(datBis)
                                End If

                                If tMahnung <> vbNullString AndAlso tMahnung = "1" Then
                                    ' Reminders are due 10 days from today. Invoices are due 14
                                    ' days from the invoice date, or from today when the invoice
                                    ' has no date.
                                    DatumLZahlung = Today.AddDays(10)
                                Else
                                    DatumLZahlung = dtmHeute.AddDays(14)
                                End If

                                ' Example: invoice date plus 14 days, printed in the culture's
                                ' short date format after "Zahlbar bis".
                                arrString(2) = "Zahlbar bis " & CStr(DatumLZahlung)

                                arrString(3) = ""

                                ZeileSchreibenXML(3, arrString, CDbl(hSchrift) - 2, arrTab, arrTabArt, 0, False, False, False, "")

                                If tProjekt <> vbNullString AndAlso tProjekt.Trim.Length > 0 Then

                                    arrString(0) = tProjekt
                                    ' The internal layout shows the name from the project's
                                    ' address here, instead of the project code.
                                    arrString(1) = AdresseNameZuProjektLesen(CStr(dView.Item(0).Item("ProjekteCode")))
                                    arrString(2) = ""
                                    arrString(3) = ""
                                    ' This row uses a font 1 point smaller than hSchrift; the two
                                    ' rows above use 2 points smaller.
                                    ZeileSchreibenXML(3, arrString, CDbl(hSchrift) - 1, arrTab, arrTabArt, 0, False, False, False, "")
                                End If

                                ' intZNr is not updated after this gap, so later gaps still count
                                ' from EinleitungFeldNr. Example: intro row 14 and period row 22
                                ' write 9 blank lines here.
                                ZeileSchreibenXMLleer(ZeitTextFeldNr + 1 - intZNr)

                                ' Column headings and the rule under them are written only for
                                ' invoices, not for reminders.
                                If tMahnung = vbNullString OrElse Not tMahnung = "1" Then

                                    arrTab(2) = CInt(lrandChr2)
                                    arrTabArt(2) = 1
                                    arrTab(3) = CInt(lrandChr5)
                                    arrTabArt(3) = 3
                                    ' Headings: "Dat./Anz." at the margin, "Bezeichnung" at
                                    ' lrandChr1, an empty third column at lrandChr2 and "Betrag"
                                    ' at lrandChr5.
                                    arrString(0) = "Dat./Anz."
                                    arrString(1) = "Bezeichnung"
                                    If tZeitBereich <> vbNullString Then
                                        If tZeitBereich.Trim.Length > 0 Then
                                            arrString(2) = ""
                                        Else
                                            arrString(2) = ""
                                        End If
                                    Else
                                        arrString(2) = ""
                                    End If
                                    arrString(3) = "Betrag"
                                    ZeileSchreibenXML(4, arrString, CDbl(hSchrift), arrTab, arrTabArt, 100, False, False, False, "")
                                    ClearArrayXML()

                                    ' The rule under the headings is one line of tLinieEinfach
                                    ' text.
                                    arrString(0) = tLinieEinfach
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                End If

                            End If

                            ' The salutation fields are cleared for each invoice, so an empty
                            ' salutation never shows the previous invoice's text.
                            vsBriefanrede = ""
                            tBriefanrede1 = ""
                            tBriefanrede2 = ""

                            ' The salutation of the contact person at the billing address comes
                            ' first. The data row's Briefanrede1 is only the fallback.
                            If tBriefan1 <> 0 Then
                                ' Example: title row 20 and no salutation row give row 22, so 2
                                ' blank lines are written after the title.
                                ZeileSchreibenXMLleer(BriefanredeFeldNr - intZNr)
                                intZNr = BriefanredeFeldNr
                                ' The contact person's salutation is read for the billing address
                                ' with the "R" argument.
                                vsBriefanrede = LesenAnsprechPerson(intAdressenId, "Briefanrede", "R")
                                If vsBriefanrede.Trim.Length > 0 Then
                                    arrString(0) = vsBriefanrede
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                ElseIf Not dView.Item(0).Item("Briefanrede1") Is System.DBNull.Value Then

                                    tBriefanrede1 = CStr(dView.Item(0).Item("Briefanrede1"))
                                    If tBriefanrede1.Trim.Length > 0 Then
                                        arrString(0) = tBriefanrede1
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If
                                Else
                                    tBriefanrede1 = ""
                                End If
                            End If

                            ' The second salutation line follows directly, without a gap.
                            If tBriefan2 <> 0 Then

                                If Not dView.Item(0).Item("Briefanrede2") Is System.DBNull.Value Then

                                    tBriefanrede2 = CStr(dView.Item(0).Item("Briefanrede2"))

                                    If tBriefanrede2.Trim.Length > 0 Then
                                        arrString(0) = tBriefanrede2
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If

                                Else
                                    tBriefanrede2 = ""
                                End If

                            End If


                            ClearArrayXML()

                            ' Period line: tZeitText1, then the two dates joined by tZeitTextBis,
                            ' then tZeitText2. A tZeitText2 that starts with a comma is attached
                            ' without a space.
                            If tZeitText1 <> vbNullString Then
                                ' The gap is written whenever tZeitText1 is non-empty, even when
                                ' it contains only spaces; the line itself needs visible text.
                                ZeileSchreibenXMLleer(ZeitTextFeldNr - intZNr)
                                intZNr = ZeitTextFeldNr

                                If tZeitText1.Trim.Length > 0 Then
                                    ' Example: tZeitText1 "T" and tZeitText2 ", U" give "T <from>
                                    ' bis <to>, U"; a tZeitText2 without a leading comma is added
                                    ' after a space.
                                    arrString(0) = tZeitText1 & " " & CStr(datVon) & " " & tZeitTextBis & " " & CStr(datBis)

                                    If tZeitText2 <> vbNullString AndAlso tZeitText2.Trim.Length > 0 Then
                                        If Mid(tZeitText2, 1, 1) = "," Then
                                            arrString(0) = arrString(0) & tZeitText2
                                        Else
                                            arrString(0) = arrString(0) & " " & tZeitText2
                                        End If
                                    End If

                                    ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If
                            End If

                            If tEinBemerkung <> vbNullString Then
                                If tEinBemerkung.Length > 0 Then
                                    ' A non-empty prefix gets a space appended, which separates it
                                    ' from the remark text joined to it below.
                                    tEinBemerkung += " "
                                Else
                                    tEinBemerkung = ""
                                End If
                            End If

                            'Füllen der Kopfzeilen, freie Texte, Bemerkungen
                            For b = LBound(tKopf) To UBound(tKopf)

                                Dim strba As String = ""

                                ' Empty tKopf entries are skipped entirely; each non-empty one
                                ' always writes a line.
                                If tKopf(b) <> vbNullString Then

                                    ' The entries "tBemerkung1" to "tBemerkung6" stand for the
                                    ' project remark fields, prefixed with tEinBemerkung; any
                                    ' other entry is printed literally. When the field is empty,
                                    ' ZeileSchreibenXML is still called with an empty text.
                                    Select Case tKopf(b)
                                        Case Is = "tBemerkung1"

                                            If Not dView.Item(0).Item("Bemerkungen1") Is System.DBNull.Value Then
                                                strba = tEinBemerkung & dView.Item(0).Item("Bemerkungen1")
                                            End If

                                        Case Is = "tBemerkung2"

                                            If Not dView.Item(0).Item("Bemerkungen2") Is System.DBNull.Value Then
                                                strba = tEinBemerkung & dView.Item(0).Item("Bemerkungen2")
                                            End If

                                        Case Is = "tBemerkung3"

                                            If Not dView.Item(0).Item("Bemerkungen3") Is System.DBNull.Value Then
                                                strba = tEinBemerkung & dView.Item(0).Item("Bemerkungen3")
                                            End If

                                        Case Is = "tBemerkung4"

                                            If Not dView.Item(0).Item("Bemerkungen4") Is System.DBNull.Value Then
                                                strba = tEinBemerkung & dView.Item(0).Item("Bemerkungen4")
                                            End If

                                        Case Is = "tBemerkung5"

                                            If Not dView.Item(0).Item("Bemerkungen5") Is System.DBNull.Value Then
                                                strba = tEinBemerkung & dView.Item(0).Item("Bemerkungen5")
                                            End If

                                        Case Is = "tBemerkung6"

                                            If Not dView.Item(0).Item("Bemerkungen6") Is System.DBNull.Value Then
                                                strba = tEinBemerkung & dView.Item(0).Item("Bemerkungen6")
                                            End If

                                        Case Else
                                            strba = tKopf(b)

                                    End Select

                                    arrString(0) = strba
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                End If

                            Next

                            ' intAnzZeilen starts at 0 for the body, so the first group total
                            ' counts only the body's own rows.
                            intAnzZeilen = 0

                            ' Invoice body. Service codes are summed by VAT group. Codes 0, 1, 6,
                            ' 7 and 9 go to the variables ending in 0. Codes 2 and 4 go to those
                            ' ending in 1, the base of tMWST1. Codes 3 and 5 go to those ending in
                            ' 2, the base of tMWST2. Code 8 goes to those ending in 3. Foreign
                            ' invoices drop the VAT filter and use only the ending 3.
                            If Not tMahnung = "1" Then

                                ' With the per-day listing, fees are summed per VAT group without
                                ' code-block subtotals. Without it, the ElseIf branch below splits
                                ' fees into code blocks.
                                If CbMitLstProTag.Checked = True Then
                                    If bolAusland = False Then

                                        If bolRechnungIntern = True Then
                                            strSQLCmd = "(LeistungenCode>=600000 and LeistungenCode <=699999) and MWSTCode in (0, 1, 6, 7, 9)"
                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL0H, 0, False, Nothing, False)

                                            'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                            If CbMitNichtVerrLst.Checked = True Then
                                                ' The four filter variants come from two switches:
                                                ' CbMitNichtVerrLst adds codes of 900000 and up,
                                                ' CbHonorarSpesen widens the fee range with the
                                                ' expenses 400000–599999 and 700000–700099. On
                                                ' internal invoices 600000–699999 stays out because
                                                ' tverrL0H already holds it.
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=599999) or (LeistungenCode>=900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                                End If
                                            Else
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=599999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                                End If
                                            End If

                                            ' On internal invoices the range 600000–699999 is
                                            ' computed on its own into tverrL0H, and the second
                                            ' filter leaves that range out. Adding tverrL0H here
                                            ' therefore counts nothing twice; keep both filters
                                            ' disjoint when changing either one.
                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL0, 0, False, Nothing, False)
                                            tverrL0 = tverrL0 + tverrL0H

                                        Else
                                            'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                            If CbMitNichtVerrLst.Checked = True Then
                                                ' The external variants include 600000–699999
                                                ' directly in the fee filter.
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode>=900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode>=900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                                End If
                                            Else
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode < 700000) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                                End If
                                            End If

                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL0, 0, False, Nothing, False)
                                        End If

                                        ' For a Double, "= Nothing" is the same as "= 0", so this
                                        ' test and the inner one both ask for a non-zero total.
                                        ' The line is also written only when intAnzZeilen shows
                                        ' rows since the last total, and only when subtotals are
                                        ' not suppressed for single-row invoices.
                                        If Not tverrL0 = Nothing Then
                                            If Not tverrL0 = 0 And intAnzZeilen > 0 And Not bolOhneNurEinZwischentotal Then

                                                ' AnzZvGT sets the blank lines before each group
                                                ' total.
                                                ZeileSchreibenXMLleer(AnzZvGT)

                                                If CbHonorarSpesen.Checked = True Then
                                                    ' In combined mode every group total carries the
                                                    ' TtverrL1Z label.
                                                    InsertTotal(tverrL0, TtverrL1Z, Merker, False, "")
                                                Else
                                                    InsertTotal(tverrL0, TtverrL0, Merker, False, "")
                                                End If

                                                If AnzZvMWST > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvMWST)
                                                End If

                                                ' Resetting intAnzZeilen makes the next group's
                                                ' total depend only on its own rows.
                                                ' intZwischentotal counts the subtotals printed; it
                                                ' later decides whether the combined subtotal is
                                                ' shown.
                                                intAnzZeilen = 0
                                                intZwischentotal = intZwischentotal + 1

                                            End If
                                        End If

                                        If bolRechnungIntern = True Then
                                            strSQLCmd = "(LeistungenCode>=600000 and LeistungenCode <=699999) and MWSTCode in (2, 4)"
                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL1H, tverrL1XH, False, Nothing, False)
                                            ' Every BillingCalculations call overwrites tverrL1XH,
                                            ' so its value must be added to tverrL1X straight
                                            ' after each call. The same pattern holds for
                                            ' tverrL2XH and tverrL2X throughout this method.
                                            tverrL1X = tverrL1X + tverrL1XH

                                            'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                            If CbMitNichtVerrLst.Checked = True Then
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=599999) or (LeistungenCode >=900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode >=900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                                End If
                                            Else
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=599999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                                End If
                                            End If

                                            ' Example: 300 in tverrL1H and 700 from this call give
                                            ' a tverrL1 of 1000.
                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL1, tverrL1XH, False, Nothing, False)
                                            tverrL1 = tverrL1 + tverrL1H
                                            tverrL1X = tverrL1X + tverrL1XH

                                        Else
                                            'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                            If CbMitNichtVerrLst.Checked = True Then
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >=900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >=900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                                End If
                                            Else
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                                End If
                                            End If

                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL1, tverrL1XH, False, Nothing, False)
                                            tverrL1X = tverrL1X + tverrL1XH
                                        End If

                                        ' Same printing rule as for the first VAT group.
                                        If Not tverrL1 = Nothing Then
                                            If Not tverrL1 = 0 And intAnzZeilen > 0 And Not bolOhneNurEinZwischentotal Then
                                                ZeileSchreibenXMLleer(AnzZvGT)

                                                If CbHonorarSpesen.Checked = True Then
                                                    InsertTotal(tverrL1, TtverrL1Z, Merker, False, "")
                                                Else
                                                    InsertTotal(tverrL1, TtverrL1, Merker, False, "")
                                                End If

                                                If AnzZvMWST > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvMWST)
                                                End If

                                                intAnzZeilen = 0
                                                intZwischentotal = intZwischentotal + 1

                                            End If
                                        End If

                                        If bolRechnungIntern = True Then
                                            strSQLCmd = "(LeistungenCode>=600000 and LeistungenCode <=699999) and MWSTCode in (3, 5)"
                                            ' Same split as for VAT codes 2 and 4: the
                                            ' 600000–699999 part first into tverrL2H, then the
                                            ' rest, then both are added.
                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL2H, tverrL2XH, False, Nothing, False)
                                            tverrL2X = tverrL2X + tverrL2XH
                                            'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                            If CbMitNichtVerrLst.Checked = True Then
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=599999) or (LeistungenCode >= 900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode >= 900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                                End If
                                            Else
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=599999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                                End If
                                            End If
                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL2, tverrL2XH, False, Nothing, False)
                                            tverrL2 = tverrL2 + tverrL2H
                                            tverrL2X = tverrL2X + tverrL2XH
                                        Else
                                            'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                            If CbMitNichtVerrLst.Checked = True Then
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >= 900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                                End If
                                            Else
                                                If CbHonorarSpesen.Checked Then
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                                Else
                                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                                End If
                                            End If
                                            Call BillingCalculations(dsFaktura, strSQLCmd, tverrL2, tverrL2XH, False, Nothing, False)
                                            tverrL2X = tverrL2X + tverrL2XH
                                        End If

                                        If Not tverrL2 = Nothing Then
                                            If Not tverrL2 = 0 And intAnzZeilen > 0 And Not bolOhneNurEinZwischentotal Then
                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                ' Internal invoices get a rule before the rate-2
                                                ' subtotal.
                                                If bolRechnungIntern = True Then
                                                    ClearArrayXML()
                                                    arrString(0) = tLinieEinfach
                                                    ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                                End If

                                                If CbHonorarSpesen.Checked = True Then
                                                    InsertTotal(tverrL2, TtverrL1Z, Merker, False, "")
                                                Else
                                                    InsertTotal(tverrL2, TtverrL2, Merker, False, "")
                                                End If

                                                ' No AnzZvMWST gap follows the rate-2 total in this
                                                ' layout.
                                                intAnzZeilen = 0
                                                intZwischentotal = intZwischentotal + 1

                                            End If
                                        End If
                                    End If


                                    If bolAusland = True Then
                                        ' The code-8 filter variants follow the same switches;
                                        ' foreign invoices drop the MWSTCode condition, so every
                                        ' fee row is included.
                                        If CbMitNichtVerrLst.Checked = True Then
                                            If CbHonorarSpesen.Checked Then
                                                strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >=900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300))"
                                            Else
                                                strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >=900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300))"
                                            End If
                                        Else
                                            If CbHonorarSpesen.Checked Then
                                                strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300))"
                                            Else
                                                strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300))"
                                            End If
                                        End If
                                    Else
                                        If CbMitNichtVerrLst.Checked = True Then
                                            If CbHonorarSpesen.Checked Then
                                                strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >=900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (8)"
                                            Else
                                                strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >=900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (8)"
                                            End If
                                        Else
                                            If CbHonorarSpesen.Checked Then
                                                strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (8)"
                                            Else
                                                strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (8)"
                                            End If
                                        End If
                                    End If


                                    If bolAusland = True Then
                                        ' For foreign invoices the whole fee range goes into one
                                        ' total, with no VAT filter. The total is shown only when
                                        ' the invoice has more than one row, not according to
                                        ' intAnzZeilen.
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL1Z, 0, bolAusland, Nothing, False)
                                        If Not tverrL1Z = Nothing Then
                                            If Not tverrL1Z = 0 And dView.Count > 1 And Not bolOhneNurEinZwischentotal Then
                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                If CbHonorarSpesen.Checked = True Then
                                                    InsertTotal(tverrL1Z, TtverrL1Z, Merker, False, "")
                                                Else
                                                    InsertTotal(tverrL1Z, TtverrL3, Merker, False, "")
                                                End If
                                                tverrL3 = tverrL1Z
                                                intZwischentotal = intZwischentotal + 1
                                            End If
                                        End If
                                    Else
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL3, 0, bolAusland, Nothing, False)
                                        If Not tverrL3 = Nothing Then
                                            If Not tverrL3 = 0 And intAnzZeilen > 0 And Not bolOhneNurEinZwischentotal Then
                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                If CbHonorarSpesen.Checked = True Then
                                                    InsertTotal(tverrL3, TtverrL1Z, Merker, False, "")
                                                Else
                                                    InsertTotal(tverrL3, TtverrL3, Merker, False, "")
                                                End If
                                                intAnzZeilen = 1
                                                intZwischentotal = intZwischentotal + 1
                                            End If
                                        End If

                                    End If

                                    ' Leaves the view ordered by service code for the steps that
                                    ' follow.
                                    dView.Sort = "LeistungenCode"

                                ElseIf bolAusland = False Then
                                    ' Layout without per-day listing. Each 10000-wide code block
                                    ' from 100000 to 199999, then 200000–299999 and 300000–399999,
                                    ' gets its own group total, labelled v1000 to v3900. This is
                                    ' repeated for each VAT group.
                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=109999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL10, 0, bolAusland, v1000, False)
                                    ' Each group total is written right after its own sum, so the
                                    ' groups appear in ascending code order.
                                    Call InsertSubGroupTotal(v1000, tverrL10, Merker)

                                    ' Example: code 115000 with VAT code 0 is summed here into
                                    ' tverrL20 and printed under v1100.
                                    strSQLCmd = "((LeistungenCode>=110000 and LeistungenCode <=119999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL20, 0, bolAusland, v1100, False)
                                    Call InsertSubGroupTotal(v1100, tverrL20, Merker)

                                    strSQLCmd = "((LeistungenCode>=120000 and LeistungenCode <=129999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL30, 0, bolAusland, v1200, False)
                                    Call InsertSubGroupTotal(v1200, tverrL30, Merker)

                                    strSQLCmd = "((LeistungenCode>=130000 and LeistungenCode <=139999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL40, 0, bolAusland, v1300, False)
                                    Call InsertSubGroupTotal(v1300, tverrL40, Merker)

                                    strSQLCmd = "((LeistungenCode>=140000 and LeistungenCode <=149999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL50, 0, bolAusland, v1400, False)
                                    Call InsertSubGroupTotal(v1400, tverrL50, Merker)

                                    strSQLCmd = "((LeistungenCode>=150000 and LeistungenCode <=159999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL60, 0, bolAusland, v1500, False)
                                    Call InsertSubGroupTotal(v1500, tverrL60, Merker)

                                    strSQLCmd = "((LeistungenCode>=160000 and LeistungenCode <=169999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL70, 0, bolAusland, v1600, False)
                                    Call InsertSubGroupTotal(v1600, tverrL70, Merker)

                                    strSQLCmd = "((LeistungenCode>=170000 and LeistungenCode <=179999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL80, 0, bolAusland, v1700, False)
                                    Call InsertSubGroupTotal(v1700, tverrL80, Merker)

                                    strSQLCmd = "((LeistungenCode>=180000 and LeistungenCode <=189999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL90, 0, bolAusland, v1800, False)
                                    Call InsertSubGroupTotal(v1800, tverrL90, Merker)

                                    strSQLCmd = "((LeistungenCode>=190000 and LeistungenCode <=199999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL100, 0, bolAusland, v1900, False)
                                    Call InsertSubGroupTotal(v1900, tverrL100, Merker)

                                    strSQLCmd = "((LeistungenCode>=200000 and LeistungenCode <=299999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    ' The whole 200000–299999 range forms one block, labelled
                                    ' v2900.
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL110, 0, bolAusland, v2900, False)
                                    Call InsertSubGroupTotal(v2900, tverrL110, Merker)

                                    'Alle mit verrechnen
                                    If CbMitNichtVerrLst.Checked = True Then
                                        ' With non-billed services included, codes of 900000 and
                                        ' up are counted in the last group (v3900).
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999) or (LeistungenCode>=900000)) and MWSTCode in (0, 1, 6, 7, 9)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL120, 0, bolAusland, v3900, False)
                                        Call InsertSubGroupTotal(v3900, tverrL120, Merker)
                                    Else
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999)) and MWSTCode in (0, 1, 6, 7, 9)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL120, 0, bolAusland, v3900, False)
                                        Call InsertSubGroupTotal(v3900, tverrL120, Merker)
                                    End If

                                    'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                    If CbHonorarSpesen.Checked = True Then
                                        ' The remaining fee filter: 600000–699999 and
                                        ' 700100–700299, plus the expenses 400000–599999 and
                                        ' 700000–700099 when fees and expenses are combined.
                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    Else
                                        strSQLCmd = "((LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (0, 1, 6, 7, 9)"
                                    End If

                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL0, 0, bolAusland, Nothing, False)
                                    ' The call above summed the remaining codes into tverrL0, and
                                    ' the group totals are added here. The group calls must run
                                    ' before this line, and their ranges must not overlap the
                                    ' remaining filter, or amounts are counted twice.
                                    tverrL0 = tverrL0 + tverrL10 + tverrL20 + tverrL30 + tverrL40 + tverrL50 + tverrL60 + tverrL70 + tverrL80 + tverrL90 + tverrL100 + tverrL110 + tverrL120

                                    ' Example: a residue of 0.00004 left from adding the block
                                    ' totals is not printed.
                                    If Not tverrL0 = Nothing Then
                                        If Not tverrL0 = 0 Then
                                            ' The 0.0001 threshold ignores floating-point residue.
                                            ' With fees and expenses combined this total is not
                                            ' printed; the combined total further down takes its
                                            ' place.
                                            If CbHonorarSpesen.Checked <> True _
                                                AndAlso System.Math.Abs(tverrL0) > 0.0001 _
                                                AndAlso Not bolOhneNurEinZwischentotal Then

                                                ZeileSchreibenXMLleer(AnzZvGT)

                                                InsertTotal(tverrL0, TtverrL0, Merker, False, "")
                                                If AnzZvMWST > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvMWST)
                                                End If

                                                intZwischentotal = intZwischentotal + 1
                                            End If

                                        End If
                                    End If

                                    ' Blocks for VAT codes 2 and 4; each call's X output is added
                                    ' to tverrL1X straight away.
                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=109999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL11, tverrL1XH, bolAusland, v1000, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1000, tverrL11, Merker)

                                    strSQLCmd = "((LeistungenCode>=110000 and LeistungenCode <=119999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL21, tverrL1XH, bolAusland, v1100, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1100, tverrL21, Merker)

                                    strSQLCmd = "((LeistungenCode>=120000 and LeistungenCode <=129999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL31, tverrL1XH, bolAusland, v1200, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1200, tverrL31, Merker)

                                    strSQLCmd = "((LeistungenCode>=130000 and LeistungenCode <=139999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL41, tverrL1XH, bolAusland, v1300, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1300, tverrL41, Merker)

                                    strSQLCmd = "((LeistungenCode>=140000 and LeistungenCode <=149999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL51, tverrL1XH, bolAusland, v1400, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1400, tverrL51, Merker)

                                    strSQLCmd = "((LeistungenCode>=150000 and LeistungenCode <=159999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL61, tverrL1XH, bolAusland, v1500, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1500, tverrL61, Merker)

                                    strSQLCmd = "((LeistungenCode>=160000 and LeistungenCode <=169999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL71, tverrL1XH, bolAusland, v1600, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1600, tverrL71, Merker)

                                    strSQLCmd = "((LeistungenCode>=170000 and LeistungenCode <=179999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL81, tverrL1XH, bolAusland, v1700, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1700, tverrL81, Merker)

                                    strSQLCmd = "((LeistungenCode>=180000 and LeistungenCode <=189999)) and MWSTCode in (2, 4)"

                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL91, tverrL1XH, bolAusland, v1800, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1800, tverrL91, Merker)

                                    strSQLCmd = "((LeistungenCode>=190000 and LeistungenCode <=199999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL101, tverrL1XH, bolAusland, v1900, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v1900, tverrL101, Merker)

                                    strSQLCmd = "((LeistungenCode>=200000 and LeistungenCode <=299999)) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL111, tverrL1XH, bolAusland, v2900, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    Call InsertSubGroupTotal(v2900, tverrL111, Merker)

                                    'Alle mit verrechnen
                                    If CbMitNichtVerrLst.Checked = True Then
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999) or (LeistungenCode>=900000)) and MWSTCode in (2, 4)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL121, tverrL1XH, bolAusland, v3900, False)
                                        tverrL1X = tverrL1X + tverrL1XH
                                        Call InsertSubGroupTotal(v3900, tverrL121, Merker)
                                    Else
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999)) and MWSTCode in (2, 4)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL121, tverrL1XH, bolAusland, v3900, False)
                                        tverrL1X = tverrL1X + tverrL1XH
                                        Call InsertSubGroupTotal(v3900, tverrL121, Merker)
                                    End If

                                    'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                    If CbHonorarSpesen.Checked = True Then
                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                    Else
                                        strSQLCmd = "((LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (2, 4)"
                                    End If

                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL1, tverrL1XH, bolAusland, Nothing, False)

                                    tverrL1X = tverrL1X + tverrL1XH
                                    tverrL1 = tverrL1 + tverrL11 + tverrL21 + tverrL31 + tverrL41 + tverrL51 + tverrL61 + tverrL71 + tverrL81 + tverrL91 + tverrL101 + tverrL111 + tverrL121

                                    If Not tverrL1 = Nothing Then
                                        If Not tverrL1 = 0 Then
                                            If CbHonorarSpesen.Checked <> True _
                                                AndAlso System.Math.Abs(tverrL1) > 0.0001 _
                                                AndAlso Not bolOhneNurEinZwischentotal Then

                                                ' This total is written without AnzZvGT blank lines
                                                ' before it, unlike the first VAT group.
                                                InsertTotal(tverrL1, TtverrL1, Merker, False, "")
                                                If AnzZvMWST > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvMWST)
                                                End If
                                                intZwischentotal = intZwischentotal + 1
                                            End If

                                        End If
                                    End If


                                    ' Blocks for VAT codes 3 and 5, built like the 2/4 group, with
                                    ' the X part collected in tverrL2X.
                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=109999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL12, tverrL2XH, bolAusland, v1000, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1000, tverrL12, Merker)

                                    strSQLCmd = "((LeistungenCode>=110000 and LeistungenCode <=119999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL22, tverrL2XH, bolAusland, v1100, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1100, tverrL22, Merker)

                                    strSQLCmd = "((LeistungenCode>=120000 and LeistungenCode <=129999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL32, tverrL2XH, bolAusland, v1200, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1200, tverrL32, Merker)

                                    strSQLCmd = "((LeistungenCode>=130000 and LeistungenCode <=139999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL42, tverrL2XH, bolAusland, v1300, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1300, tverrL42, Merker)

                                    strSQLCmd = "((LeistungenCode>=140000 and LeistungenCode <=149999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL52, tverrL2XH, bolAusland, v1400, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1400, tverrL52, Merker)

                                    strSQLCmd = "((LeistungenCode>=150000 and LeistungenCode <=159999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL62, tverrL2XH, bolAusland, v1500, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1500, tverrL62, Merker)

                                    strSQLCmd = "((LeistungenCode>=160000 and LeistungenCode <=169999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL72, tverrL2XH, bolAusland, v1600, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1600, tverrL72, Merker)

                                    strSQLCmd = "((LeistungenCode>=170000 and LeistungenCode <=179999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL82, tverrL2XH, bolAusland, v1700, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1700, tverrL82, Merker)

                                    strSQLCmd = "((LeistungenCode>=180000 and LeistungenCode <=189999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL92, tverrL2XH, bolAusland, v1800, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1800, tverrL92, Merker)

                                    strSQLCmd = "((LeistungenCode>=190000 and LeistungenCode <=199999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL102, tverrL2XH, bolAusland, v1900, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v1900, tverrL102, Merker)

                                    strSQLCmd = "((LeistungenCode>=200000 and LeistungenCode <=299999)) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL112, tverrL2XH, bolAusland, v2900, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    Call InsertSubGroupTotal(v2900, tverrL112, Merker)

                                    'Alle mit verrechnen
                                    If CbMitNichtVerrLst.Checked = True Then
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999) or (LeistungenCode>=900000)) and MWSTCode in (3, 5)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL122, tverrL2XH, bolAusland, v3900, False)
                                        tverrL2X = tverrL2X + tverrL2XH
                                        Call InsertSubGroupTotal(v3900, tverrL122, Merker)
                                    Else
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999)) and MWSTCode in (3, 5)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL122, tverrL2XH, bolAusland, v3900, False)
                                        tverrL2X = tverrL2X + tverrL2XH
                                        Call InsertSubGroupTotal(v3900, tverrL122, Merker)
                                    End If

                                    'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                    If CbHonorarSpesen.Checked = True Then
                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                    Else
                                        strSQLCmd = "((LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (3, 5)"
                                    End If


                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL2, tverrL2XH, bolAusland, Nothing, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    tverrL2 = tverrL2 + tverrL12 + tverrL22 + tverrL32 + tverrL42 + tverrL52 + tverrL62 + tverrL72 + tverrL82 + tverrL92 + tverrL102 + tverrL112 + tverrL122

                                    If Not tverrL2 = Nothing Then
                                        If Not tverrL2 = 0 Then
                                            If CbHonorarSpesen.Checked <> True _
                                                AndAlso System.Math.Abs(tverrL2) > 0.0001 _
                                                AndAlso Not bolOhneNurEinZwischentotal Then

                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                InsertTotal(tverrL2, TtverrL2, Merker, False, "")

                                                intZwischentotal = intZwischentotal + 1

                                            End If

                                        End If

                                    End If

                                    ' Blocks for VAT code 8; these calls take no X output and pass
                                    ' 0 instead.
                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=109999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL13, 0, bolAusland, v1000, False)
                                    Call InsertSubGroupTotal(v1000, tverrL13, Merker)

                                    strSQLCmd = "((LeistungenCode>=110000 and LeistungenCode <=119999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL23, 0, bolAusland, v1100, False)
                                    Call InsertSubGroupTotal(v1100, tverrL23, Merker)

                                    strSQLCmd = "((LeistungenCode>=120000 and LeistungenCode <=129999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL33, 0, bolAusland, v1200, False)
                                    Call InsertSubGroupTotal(v1200, tverrL33, Merker)

                                    strSQLCmd = "((LeistungenCode>=130000 and LeistungenCode <=139999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL43, 0, bolAusland, v1300, False)
                                    Call InsertSubGroupTotal(v1300, tverrL43, Merker)

                                    strSQLCmd = "((LeistungenCode>=140000 and LeistungenCode <=149999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL53, 0, bolAusland, v1400, False)
                                    Call InsertSubGroupTotal(v1400, tverrL53, Merker)

                                    strSQLCmd = "((LeistungenCode>=150000 and LeistungenCode <=159999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL63, 0, bolAusland, v1500, False)
                                    Call InsertSubGroupTotal(v1500, tverrL63, Merker)

                                    strSQLCmd = "((LeistungenCode>=160000 and LeistungenCode <=169999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL73, 0, bolAusland, v1600, False)
                                    Call InsertSubGroupTotal(v1600, tverrL73, Merker)

                                    strSQLCmd = "((LeistungenCode>=170000 and LeistungenCode <=179999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL83, 0, bolAusland, v1700, False)
                                    Call InsertSubGroupTotal(v1700, tverrL83, Merker)

                                    strSQLCmd = "((LeistungenCode>=180000 and LeistungenCode <=189999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL93, 0, bolAusland, v1800, False)
                                    Call InsertSubGroupTotal(v1800, tverrL93, Merker)

                                    strSQLCmd = "((LeistungenCode>=190000 and LeistungenCode <=199999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL103, 0, bolAusland, v1900, False)
                                    Call InsertSubGroupTotal(v1900, tverrL103, Merker)

                                    strSQLCmd = "((LeistungenCode>=200000 and LeistungenCode <=299999)) and MWSTCode in (8)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL113, 0, bolAusland, v2900, False)
                                    Call InsertSubGroupTotal(v2900, tverrL113, Merker)

                                    'Alle mit verrechnen
                                    If CbMitNichtVerrLst.Checked = True Then
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999) or (LeistungenCode>=900000)) and MWSTCode in (8)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL123, 0, bolAusland, v3900, False)
                                        Call InsertSubGroupTotal(v3900, tverrL123, Merker)
                                    Else
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999)) and MWSTCode in (8)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL123, 0, bolAusland, v3900, False)
                                        Call InsertSubGroupTotal(v3900, tverrL123, Merker)
                                    End If

                                    'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                    If CbHonorarSpesen.Checked = True Then
                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300)) and MWSTCode in (8)"
                                    Else
                                        strSQLCmd = "((LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300)) and MWSTCode in (8)"
                                    End If
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL3, 0, bolAusland, Nothing, False)
                                    tverrL3 = tverrL3 + tverrL13 + tverrL23 + tverrL33 + tverrL43 + tverrL53 + tverrL63 + tverrL73 + tverrL83 + tverrL93 + tverrL103 + tverrL113 + tverrL123

                                    If Not tverrL3 = Nothing Then
                                        If Not tverrL3 = 0 Then
                                            ' The code-8 total has no 0.0001 threshold; any
                                            ' non-zero amount is printed.
                                            If CbHonorarSpesen.Checked <> True _
                                                AndAlso Not bolOhneNurEinZwischentotal Then

                                                InsertTotal(tverrL3, TtverrL3, Merker, False, "")
                                                intZwischentotal = intZwischentotal + 1
                                            End If

                                        End If
                                    End If

                                    ' Combined layout: one total across all four VAT groups
                                    ' (tverrL0 + tverrL1 + tverrL2 + tverrL3), under the TtverrL1Z
                                    ' label.
                                    If CbHonorarSpesen.Checked = True Then
                                        tverrL1Z = tverrL0 + tverrL1 + tverrL2 + tverrL3
                                        If Not tverrL1Z = Nothing Then
                                            If Not tverrL1Z = 0 And Not bolOhneNurEinZwischentotal Then
                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                InsertTotal(tverrL1Z, TtverrL1Z, Merker, False, "")
                                                intZwischentotal = intZwischentotal + 1
                                            End If
                                        End If
                                    End If
                                Else

                                    ' Foreign layout with groups. There is no VAT filter, so every
                                    ' amount lands in the code-8 variables (tverrL13 to tverrL123
                                    ' and tverrL3).
                                    strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=109999))"

                                    ' Same block order as in the domestic layout.
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL13, 0, bolAusland, v1000, False)
                                    Call InsertSubGroupTotal(v1000, tverrL13, Merker)

                                    strSQLCmd = "((LeistungenCode>=110000 and LeistungenCode <=119999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL23, 0, bolAusland, v1100, False)
                                    Call InsertSubGroupTotal(v1100, tverrL23, Merker)

                                    strSQLCmd = "((LeistungenCode>=120000 and LeistungenCode <=129999))"

                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL33, 0, bolAusland, v1200, False)
                                    Call InsertSubGroupTotal(v1200, tverrL33, Merker)

                                    strSQLCmd = "((LeistungenCode>=130000 and LeistungenCode <=139999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL43, 0, bolAusland, v1300, False)
                                    Call InsertSubGroupTotal(v1300, tverrL43, Merker)

                                    strSQLCmd = "((LeistungenCode>=140000 and LeistungenCode <=149999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL53, 0, bolAusland, v1400, False)
                                    Call InsertSubGroupTotal(v1400, tverrL53, Merker)

                                    strSQLCmd = "((LeistungenCode>=150000 and LeistungenCode <=159999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL63, 0, bolAusland, v1500, False)
                                    Call InsertSubGroupTotal(v1500, tverrL63, Merker)

                                    strSQLCmd = "((LeistungenCode>=160000 and LeistungenCode <=169999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL73, 0, bolAusland, v1600, False)
                                    Call InsertSubGroupTotal(v1600, tverrL73, Merker)

                                    strSQLCmd = "((LeistungenCode>=170000 and LeistungenCode <=179999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL83, 0, bolAusland, v1700, False)
                                    Call InsertSubGroupTotal(v1700, tverrL83, Merker)

                                    strSQLCmd = "((LeistungenCode>=180000 and LeistungenCode <=189999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL93, 0, bolAusland, v1800, False)
                                    Call InsertSubGroupTotal(v1800, tverrL93, Merker)

                                    strSQLCmd = "((LeistungenCode>=190000 and LeistungenCode <=199999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL103, 0, bolAusland, v1900, False)
                                    Call InsertSubGroupTotal(v1900, tverrL103, Merker)

                                    strSQLCmd = "((LeistungenCode>=200000 and LeistungenCode <=299999))"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL113, 0, bolAusland, v2900, False)
                                    Call InsertSubGroupTotal(v2900, tverrL113, Merker)

                                    'Alle mit verrechnen
                                    If CbMitNichtVerrLst.Checked = True Then
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999) or (LeistungenCode>=900000))"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL123, 0, bolAusland, v3900, False)
                                        Call InsertSubGroupTotal(v3900, tverrL123, Merker)
                                    Else
                                        strSQLCmd = "((LeistungenCode>=300000 and LeistungenCode <=399999))"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tverrL123, 0, bolAusland, v3900, False)
                                        Call InsertSubGroupTotal(v3900, tverrL123, Merker)
                                    End If

                                    'Honorar- und Spesenleistungen werden in einem Total zusammengefasst
                                    If CbHonorarSpesen.Checked = True Then
                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300))"
                                    Else
                                        strSQLCmd = "((LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300))"
                                    End If
                                    ' Remaining foreign fee filter, built with the same
                                    ' CbHonorarSpesen switch but without VAT condition.
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL3, 0, bolAusland, Nothing, False)

                                    tverrL3 = tverrL3 + tverrL13 + tverrL23 + tverrL33 + tverrL43 + tverrL53 + tverrL63 + tverrL73 + tverrL83 + tverrL93 + tverrL103 + tverrL113 + tverrL123

                                    If Not tverrL3 = Nothing Then
                                        If Not tverrL3 = 0 And Not bolOhneNurEinZwischentotal Then
                                            If CbHonorarSpesen.Checked <> True Then

                                                ZeileSchreibenXMLleer(AnzZvGT)

                                                InsertTotal(tverrL3, TtverrL3, Merker, False, "")
                                                intZwischentotal = intZwischentotal + 1

                                            End If
                                        End If
                                    End If

                                    If CbHonorarSpesen.Checked = True Then
                                        ' For foreign invoices the combined total is simply
                                        ' tverrL3.
                                        tverrL1Z = tverrL3

                                        If Not tverrL1Z = Nothing Then

                                            If Not tverrL1Z = 0 And Not bolOhneNurEinZwischentotal Then
                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                InsertTotal(tverrL1Z, TtverrL1Z, Merker, False, "")
                                                intZwischentotal = intZwischentotal + 1
                                            End If

                                        End If

                                    End If

                                End If

                                ClearArrayXML()

                                ' Expenses (400000–599999 and 700000–700099) get their own totals
                                ' only when fees and expenses are not combined. Otherwise they are
                                ' already part of the fee totals above.
                                If CbHonorarSpesen.Checked = False Then

                                    ' Resetting intAnzZeilen makes each expense total depend only
                                    ' on expense rows.
                                    intAnzZeilen = 0

                                    If bolAusland = False Then
                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=599999) or (LeistungenCode>=700000 and LeistungenCode<=700099)) and MWSTCode in (0, 1, 6, 7, 9)"
                                        ' The expense calls pass False for the foreign flag, since
                                        ' this branch runs only for domestic invoices.
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tbar0, 0, False, Nothing, False)
                                        If Not tbar0 = Nothing Then
                                            If Not tbar0 = 0 And intAnzZeilen > 0 And Not bolOhneNurEinZwischentotal Then

                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                InsertTotal(tbar0, Ttbar0, Merker, False, "")
                                                intAnzZeilen = 0
                                                intZwischentotal = intZwischentotal + 1
                                                ' Expense totals get a single underline; VAT lines
                                                ' use style 2.
                                                InsertUnterstreichen(Ttbar0, 1)

                                                If AnzZvMWST > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvMWST)
                                                End If
                                            End If
                                        End If

                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=599999) or (LeistungenCode>=700000 and LeistungenCode<=700099)) and MWSTCode in (2, 4)"
                                        ' The X output of the expense calls goes into the same
                                        ' tverrL1X and tverrL2X as the fees.
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tbar1, tverrL1XH, False, Nothing, False)
                                        tverrL1X = tverrL1X + tverrL1XH
                                        If Not tbar1 = Nothing Then
                                            If Not tbar1 = 0 And intAnzZeilen > 0 And Not bolOhneNurEinZwischentotal Then

                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                InsertTotal(tbar1, Ttbar1, Merker, False, "")
                                                intAnzZeilen = 0
                                                intZwischentotal = intZwischentotal + 1
                                                InsertUnterstreichen(Ttbar1, 1)

                                                If AnzZvMWST > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvMWST)
                                                End If
                                            End If
                                        End If

                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=599999) or (LeistungenCode>=700000 and LeistungenCode<=700099)) and MWSTCode in (3, 5)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, tbar2, tverrL2XH, False, Nothing, False)
                                        tverrL2X = tverrL2X + tverrL2XH
                                        If Not tbar2 = Nothing Then
                                            If Not tbar2 = 0 And intAnzZeilen > 0 And Not bolOhneNurEinZwischentotal Then

                                                ZeileSchreibenXMLleer(AnzZvGT)
                                                InsertTotal(tbar2, Ttbar2, Merker, False, "")
                                                intAnzZeilen = 0
                                                intZwischentotal = intZwischentotal + 1
                                                InsertUnterstreichen(Ttbar2, 1)

                                            End If
                                        End If
                                    End If

                                    If bolAusland = True Then
                                        ' Foreign invoices take all expenses without a VAT filter;
                                        ' domestic ones take only VAT code 8 here.
                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=599999) or (LeistungenCode>=700000 and LeistungenCode<=700099))"
                                    Else
                                        strSQLCmd = "((LeistungenCode>=400000 and LeistungenCode <=599999) or (LeistungenCode>=700000 and LeistungenCode<=700099)) and MWSTCode in (8)"
                                    End If

                                    ' Foreign invoices sum all expenses without a VAT filter into
                                    ' tbar3.
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tbar3, 0, bolAusland, Nothing, False)
                                    If Not tbar3 = Nothing Then
                                        If Not tbar3 = 0 And intAnzZeilen > 0 And Not bolOhneNurEinZwischentotal Then

                                            ZeileSchreibenXMLleer(AnzZvGT)
                                            InsertTotal(tbar3, Ttbar3, Merker, False, "")
                                            intAnzZeilen = 0
                                            intZwischentotal = intZwischentotal + 1
                                            InsertUnterstreichen(Ttbar3, 1)

                                        End If
                                    End If

                                End If

                                ' First subtotal. Fees (tverrL0 to tverrL3) and expenses (tbar0 to
                                ' tbar3) are each summed and passed through FncConvertToDec05
                                ' before they are added, so the two blocks are rounded separately.
                                tzTotal1 = FncConvertToDec05(tverrL0 + tverrL1 + tverrL2 + tverrL3) + FncConvertToDec05(tbar0 + tbar1 + tbar2 + tbar3)
                                ' A zero first subtotal prints nothing, however many group totals
                                ' were written.
                                If Not tzTotal1 = 0 Then
                                    ' Printed only when more than one subtotal was written before
                                    ' it; with a single subtotal this line would only repeat the
                                    ' same amount.
                                    If intZwischentotal > 1 AndAlso Not bolOhneNurEinZwischentotal Then
                                        ZeileSchreibenXMLleer(AnzZvZT)
                                        InsertTotal(tzTotal1, TtzTotal, Merker, False, "")
                                        intZwischentotal = intZwischentotal + 1
                                        InsertUnterstreichen(TtzTotal, 1)
                                        intZwischentotal = intZwischentotal + 1
                                    End If
                                End If

                                ' bolAkontoZahlungen is cleared here and never set True in this
                                ' method, so the prepayments-after-total blocks below run only
                                ' when a call in between sets it.
                                bolAkontoZahlungen = False

                                'Akontozahlungen
                                If bolAkontoSchluss = True And Not bolAkontoRechnung = True Then
                                    ' With prepayments at the end, their lines are not printed
                                    ' here, except on a prepayment invoice (FakturenArt "2").
                                    bolAkontoDrucken = False
                                Else
                                    ' Without "at the end", or on a prepayment invoice, the
                                    ' prepayment lines are printed here in the body.
                                    bolAkontoDrucken = True

                                End If

                                If bolAusland = False Then
                                    strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999) and MWSTCode in (0, 1, 6, 7, 9)"
                                    ' The prepayment range is 800000–899999, split by VAT group
                                    ' like the fees.
                                    Call BillingCalculations(dsFaktura, strSQLCmd, takonto0, 0, False, Nothing, False)
                                    If Not takonto0 = Nothing Then
                                        ' A prepayment line appears only when all of these hold:
                                        ' printing is allowed at this point; the invoice is not a
                                        ' prepayment invoice, unless CbOhneLst is checked; the
                                        ' invoice is not internal; the template does not hide
                                        ' prepayment totals. The amounts are computed in every
                                        ' case.
                                        If bolAkontoDrucken = True AndAlso (Not bolAkontoRechnung = True Or CbOhneLst.Checked = True) AndAlso Not bolRechnungIntern = True AndAlso Not bolAkontoKeinTotal = True Then
                                            ZeileSchreibenXMLleer(AnzZvGT)
                                            InsertTotal(takonto0, Ttakonto0, Merker, False, "")
                                            intZwischentotal = intZwischentotal + 1

                                        End If
                                    End If


                                    strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, takonto1, tverrL1XH, False, Nothing, False)
                                    tverrL1X = tverrL1X + tverrL1XH
                                    If Not takonto1 = Nothing Then
                                        If bolAkontoDrucken = True AndAlso (Not bolAkontoRechnung = True Or CbOhneLst.Checked = True) AndAlso Not bolRechnungIntern = True AndAlso Not bolAkontoKeinTotal = True Then

                                            ZeileSchreibenXMLleer(AnzZvGT)
                                            InsertTotal(takonto1, Ttakonto1, Merker, False, "")
                                            intZwischentotal = intZwischentotal + 1

                                        End If
                                    End If


                                    strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, takonto2, tverrL2XH, False, Nothing, False)
                                    tverrL2X = tverrL2X + tverrL2XH
                                    If Not takonto2 = Nothing Then
                                        If bolAkontoDrucken = True AndAlso (Not bolAkontoRechnung = True Or CbOhneLst.Checked = True) AndAlso Not bolRechnungIntern = True AndAlso Not bolAkontoKeinTotal = True Then

                                            ZeileSchreibenXMLleer(AnzZvGT)
                                            InsertTotal(takonto2, Ttakonto2, Merker, False, "")
                                            intZwischentotal = intZwischentotal + 1

                                        End If
                                    End If
                                End If

                                If bolAusland = True Then
                                    strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999)"
                                Else
                                    strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999) and MWSTCode in (8)"
                                End If

                                ' Code-8 prepayments, or all prepayments on foreign invoices, are
                                ' computed even when prepayments are moved to the end.
                                Call BillingCalculations(dsFaktura, strSQLCmd, takonto3, 0, bolAusland, Nothing, False)
                                If Not takonto3 = Nothing Then
                                    If bolAkontoDrucken = True AndAlso (Not bolAkontoRechnung = True Or CbOhneLst.Checked = True) AndAlso Not bolRechnungIntern = True AndAlso Not bolAkontoKeinTotal = True Then

                                        ZeileSchreibenXMLleer(AnzZvGT)
                                        InsertTotal(takonto3, Ttakonto3, Merker, False, "")
                                        intZwischentotal = intZwischentotal + 1

                                    End If
                                End If

                                ' Prepayments enter tzTotal2 only when they are not moved to the
                                ' end, or on a prepayment invoice; otherwise tzTotal2 simply
                                ' equals tzTotal1.
                                If bolAkontoSchluss = False Or bolAkontoRechnung = True Then
                                    ' Example: tzTotal1 1000.00 and prepayments summing to -400.00
                                    ' give 600.00.
                                    tzTotal2 = tzTotal1 + FncConvertToDec05(takonto0 + takonto1 + takonto2 + takonto3)
                                    ' The second subtotal is printed only when prepayments exist
                                    ' and at least one earlier total was written.
                                    If Not takonto0 + takonto1 + takonto2 + takonto3 = 0 Then
                                        ' With no earlier total written and ZwischenTZaehlerAkonto
                                        ' at 0 or 1, the second subtotal is left out.
                                        If ZwischenTZaehlerAkonto > 1 Or intZwischentotal > 0 Then
                                            ZeileSchreibenXMLleer(AnzZvZT)
                                            InsertTotal(tzTotal2, TtzTotal2, Merker, False, "")
                                            intZwischentotal = intZwischentotal + 1
                                            InsertUnterstreichen(TtzTotal2, 1)

                                        End If
                                    End If

                                Else

                                    ' With prepayments at the end, the second subtotal takes over
                                    ' the first unchanged.
                                    tzTotal2 = tzTotal1

                                End If


                                If bolAusland = False Then

                                    'Skonto
                                    strSQLCmd = "(LeistungenCode>=700300 and LeistungenCode <700500) and MWSTCode in (0, 1, 6, 7, 9)"
                                    ' Discounts are codes 700300–700499, again split by VAT group.
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tRabSak0, 0, False, Nothing, False)

                                    ' Discount and cash-discount lines (700300–700499) are hidden
                                    ' without the service list, on internal invoices, or when
                                    ' bolRabattSkontoDetail is set. Their amounts still enter
                                    ' tzTotal3.
                                    If CbOhneLst.Checked = False And Not bolRechnungIntern = True And bolRabattSkontoDetail = False Then
                                        If Not tRabSak0 = Nothing Then
                                            If Not tRabSak0 = 0 Then
                                                If AnzZvRabatt > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvRabatt)
                                                End If
                                                InsertTotal(tRabSak0, TtRabSak0, Merker, False, "")
                                            End If
                                        End If
                                    End If
                                    strSQLCmd = "(LeistungenCode>=700300 and LeistungenCode <700500) and MWSTCode in (2, 4)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tRabSak1, tverrL1XH, False, Nothing, False)
                                    tverrL1X = tverrL1X + tverrL1XH

                                    If CbOhneLst.Checked = False And Not bolRechnungIntern = True And bolRabattSkontoDetail = False Then
                                        If Not tRabSak1 = Nothing Then
                                            If Not tRabSak1 = 0 Then
                                                If AnzZvRabatt > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvRabatt)
                                                End If
                                                InsertTotal(tRabSak1, TtRabSak1, Merker, False, "")
                                            End If
                                        End If
                                    End If

                                    strSQLCmd = "(LeistungenCode>=700300 and LeistungenCode <700500) and MWSTCode in (3, 5)"
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tRabSak2, tverrL2XH, False, Nothing, False)
                                    tverrL2X = tverrL2X + tverrL2XH

                                    If CbOhneLst.Checked = False And Not bolRechnungIntern = True And bolRabattSkontoDetail = False Then
                                        If Not tRabSak2 = Nothing Then
                                            If Not tRabSak2 = 0 Then
                                                If AnzZvRabatt > 0 Then
                                                    ZeileSchreibenXMLleer(AnzZvRabatt)
                                                End If
                                                InsertTotal(tRabSak2, TtRabSak2, Merker, False, "")
                                            End If
                                        End If
                                    End If

                                End If

                                If bolAusland = True Then
                                    strSQLCmd = "(LeistungenCode>=700300 and LeistungenCode <700500)"
                                Else
                                    strSQLCmd = "(LeistungenCode>=700300 and LeistungenCode <700500) and MWSTCode in (8)"
                                End If

                                ' Foreign invoices sum all discounts without a VAT filter into
                                ' tRabSak3.
                                Call BillingCalculations(dsFaktura, strSQLCmd, tRabSak3, 0, bolAusland, Nothing, False)
                                If CbOhneLst.Checked = False And Not bolRechnungIntern = True And bolRabattSkontoDetail = False Then
                                    If Not tRabSak3 = Nothing Then
                                        If Not tRabSak3 = 0 Then
                                            If AnzZvRabatt > 0 Then
                                                ZeileSchreibenXMLleer(AnzZvRabatt)
                                            End If
                                            InsertTotal(tRabSak3, TtRabSak3, Merker, False, "")
                                        End If
                                    End If
                                End If

                                ' Example: tzTotal2 of 1000.00 and discounts summing to -20.00
                                ' give 980.00.
                                tzTotal3 = tzTotal2 + FncConvertToDec05(tRabSak0 + tRabSak1 + tRabSak2 + tRabSak3)
                                If Not tRabSak0 + tRabSak1 + tRabSak2 + tRabSak3 = 0 Then
                                    ZeileSchreibenXMLleer(AnzZvZT)
                                    ' Printed under the TtzTotal2 label as well, with a single
                                    ' underline.
                                    InsertTotal(tzTotal3, TtzTotal2, Merker, False, "")
                                    InsertUnterstreichen(TtzTotal2, 1)
                                End If

                                ' Reset so that only the first VAT line gets the AnzZvMWST blank
                                ' lines before it. Each VAT line written raises the counter again.
                                intZwischentotal = 0

                                ' The VAT correction runs only when prepayments are not moved to
                                ' the end, or when there are none. With prepayments at the end the
                                ' gross total is not the amount the stored figure refers to.
                                If bolAkontoSchluss = False Or System.Math.Abs(takonto0 + takonto1 + takonto2 + takonto3) = 0 Then

                                    totbetrag = 0

                                    ' Difference between the freshly computed gross total and the
                                    ' amount stored for this invoice. Each VAT amount is passed
                                    ' through FncConvertToDec05 on its own before the parts are
                                    ' added, so the sum can differ from the stored figure by a few
                                    ' hundredths.
                                    totbetrag = FncConvertToDec05(tzTotal3 + FncConvertToDec05(tMWST1) + FncConvertToDec05(tMWST2) + FncConvertToDec05(tMWST1X) + FncConvertToDec05(tMWST2X)) - dblBetragDB

                                    'Rundungsdifferenz:
                                    If System.Math.Abs(totbetrag) > 0 And System.Math.Abs(totbetrag) < 0.06 Then

                                        ' Only a difference strictly between 0 and 0.06 counts as
                                        ' rounding. It is absorbed into the larger of the two
                                        ' rate-2 VAT amounts so that the printed VAT lines add up
                                        ' to the stored total. Example: computed 1077.05, stored
                                        ' 1077.00, totbetrag 0.05, so tMWST2 is lowered by 0.05.
                                        ' Larger differences are left to the "Rundungsdifferenz"
                                        ' line further down.
                                        If tMWST2 > tMWST2X Then
                                            ' The correction is applied to the rounded two-decimal
                                            ' VAT amount; the X amount is corrected instead when
                                            ' it is the larger one.
                                            tMWST2 = System.Math.Round(FncConvertToDec05(tMWST2), 2) - totbetrag
                                        Else
                                            tMWST2X = System.Math.Round(FncConvertToDec05(tMWST2X), 2) - totbetrag
                                        End If
                                    End If
                                End If

                                ' Even without subtotals, a gap of AnzZvZT blank lines is kept
                                ' before the VAT lines.
                                If bolOhneNurEinZwischentotal = True Then
                                    ZeileSchreibenXMLleer(AnzZvZT)
                                End If

                                ' strPercentage is reset so that a VAT line without a base does
                                ' not reuse the previous line's label.
                                strPercentage = ""

                                If Not tMWST1 = Nothing Then
                                    If TaxPer2_4 <> Nothing AndAlso TaxPer2_4 <> Nothing Then
                                        ' Taxable base for the first rate: fees, expenses,
                                        ' prepayments and discounts with VAT codes 2 and 4, minus
                                        ' the part in tverrL1X, which has its own line (tMWST1X).
                                        ' Example: 1000 + 200 - 500 - 20 - 0 = 680.
                                        tMWST1On = FncConvertToDec05(tverrL1) + FncConvertToDec05(tbar1) + FncConvertToDec05(takonto1) + FncConvertToDec05(tRabSak1)
                                        tMWST1On = tMWST1On - FncConvertToDec05(tverrL1X)

                                    End If


                                    If Not tMWST1On = Nothing Then
                                        ' bolMonenPercentage is set True at the top and never
                                        ' changed in this method, so the label is always extended
                                        ' when a base exists.
                                        If bolMonenPercentage = True Then
                                            ' Example: with label "L" and a base of 1234.5, the
                                            ' printed label becomes "L   " followed by 1234.5 in
                                            ' format "n", which means two decimals and the current
                                            ' culture's group separator.
                                            strPercentage = TtMwst1 & "   "
                                            TtMwst1 = strPercentage & tMWST1On.ToString("n")
                                        End If
                                    Else
                                        ' Without a taxable base the VAT line is printed with the
                                        ' plain label.
                                        strPercentage = ""
                                    End If

                                    ' The AnzZvMWST gap is inserted only before the first VAT
                                    ' line.
                                    If intZwischentotal = 0 Then
                                        If AnzZvMWST > 0 Then
                                            ZeileSchreibenXMLleer(AnzZvMWST)

                                        End If
                                    End If


                                    'Der MWSTsatz wird unter dem Total ausgewiesen
                                    InsertTotal(tMWST1, TtMwst1, Merker, False, strPercentage)

                                    intZwischentotal = intZwischentotal + 1

                                    ' TtMwst1 already carries the appended base at this point, so
                                    ' the extended text is passed.
                                    InsertUnterstreichen(TtMwst1, 2)

                                End If

                                If Not tMWST1X = Nothing Then

                                    If TaxPer2_4X <> Nothing AndAlso TaxPer2_4X <> Nothing Then
                                        ' The X base is tverrL1X alone, collected from the X
                                        ' outputs of all calls for VAT codes 2 and 4.
                                        tMWST1XOn = FncConvertToDec05(tverrL1X)

                                    End If

                                    ' Same label extension as for the first rate, using the X
                                    ' base.
                                    If Not tMWST1XOn = Nothing Then
                                        If bolMonenPercentage = True Then
                                            strPercentage = TtMwst1X & "   "
                                            TtMwst1X = strPercentage & tMWST1XOn.ToString("n")
                                        End If
                                    Else
                                        strPercentage = ""
                                    End If

                                    If intZwischentotal = 0 Then
                                        If AnzZvMWST > 0 Then
                                            ZeileSchreibenXMLleer(AnzZvMWST)

                                        End If
                                    End If


                                    'Der MWSTsatz wird unter dem Total ausgewiesen
                                    InsertTotal(tMWST1X, TtMwst1X, Merker, False, strPercentage)

                                    intZwischentotal = intZwischentotal + 1

                                    InsertUnterstreichen(TtMwst1, 2)

                                End If

                                ' The second-rate lines are printed only above 0.0001, while the
                                ' first rate prints for any non-zero amount.
                                If Not tMWST2 = Nothing AndAlso System.Math.Abs(tMWST2) > 0.0001 Then

                                    If TaxPer3_5 <> Nothing AndAlso TaxPer3_5 <> Nothing Then

                                        ' Taxable base for the second rate, built like the first
                                        ' from the 3/5 parts minus tverrL2X.
                                        tMWST2On = FncConvertToDec05(tverrL2) + FncConvertToDec05(tbar2) + FncConvertToDec05(takonto2) + FncConvertToDec05(tRabSak2)
                                        tMWST2On = tMWST2On - FncConvertToDec05(tverrL2X)

                                    End If

                                    If Not tMWST2On = Nothing Then
                                        If bolMonenPercentage = True Then
                                            strPercentage = TtMwst2 & "   "
                                            TtMwst2 = strPercentage & tMWST2On.ToString("n")
                                        End If
                                    Else
                                        strPercentage = ""
                                    End If

                                    If intZwischentotal = 0 Then
                                        If AnzZvMWST > 0 Then
                                            ZeileSchreibenXMLleer(AnzZvMWST)

                                        End If

                                    End If


                                    'Der MWSTsatz wird unter dem Total ausgewiesen
                                    InsertTotal(tMWST2, TtMwst2, Merker, False, strPercentage)

                                    intZwischentotal = intZwischentotal + 1

                                    InsertUnterstreichen(TtMwst1, 2)
                                End If

                                If Not tMWST2X = Nothing AndAlso System.Math.Abs(tMWST2X) > 0.0001 Then

                                    If TaxPer3_5X <> Nothing AndAlso TaxPer3_5X <> Nothing Then

                                        ' The X base of the second rate is tverrL2X alone.
                                        tMWST2XOn = FncConvertToDec05(tverrL2X)

                                    End If

                                    If Not tMWST2XOn = Nothing Then
                                        If bolMonenPercentage = True Then
                                            strPercentage = TtMwst2X & "   "
                                            TtMwst2X = strPercentage & tMWST2XOn.ToString("n")
                                        End If
                                    Else
                                        strPercentage = ""
                                    End If

                                    If intZwischentotal = 0 Then
                                        If AnzZvMWST > 0 Then
                                            ZeileSchreibenXMLleer(AnzZvMWST)

                                        End If

                                    End If


                                    'Der MWSTsatz wird unter dem Total ausgewiesen
                                    InsertTotal(tMWST2X, TtMwst2X, Merker, False, strPercentage)

                                    intZwischentotal = intZwischentotal + 1

                                    InsertUnterstreichen(TtMwst2X, 2)
                                End If

                                ' Gross total built from the same parts in the same way as
                                ' totbetrag above, now with any corrected VAT amount.
                                tTotalinkl = FncConvertToDec05(tzTotal3 + FncConvertToDec05(tMWST1) + FncConvertToDec05(tMWST2) + FncConvertToDec05(tMWST1X) + FncConvertToDec05(tMWST2X))

                                'Endbetrag
                                If Not tTotalinkl = Nothing Then
                                    ' When prepayments are not moved to the end, the printed total
                                    ' is forced to the amount stored for the invoice. A remaining
                                    ' difference is printed as its own "Rundungsdifferenz" line
                                    ' and tTotalinkl is replaced. Example: computed 1077.08,
                                    ' stored 1077.05; a line of 0.03 is written and the total
                                    ' shows 1077.05.
                                    If Not bolAkontoSchluss = True Then

                                        ' dblBetragDBFW is non-zero only for invoices in a foreign
                                        ' currency. In that case the comparison and the
                                        ' replacement use that amount instead of dblBetragDB.
                                        If dblBetragDBFW = 0 Then

                                            If System.Math.Round(tTotalinkl, 2) <> System.Math.Round(dblBetragDB, 2) Then
                                                ZeileSchreibenXMLleer(AnzZvEBetr)

                                                InsertTotal(tTotalinkl - dblBetragDB, "Rundungsdifferenz", Merker, False, "")
                                                tTotalinkl = dblBetragDB

                                            End If

                                        Else

                                            ' For foreign-currency invoices the stored amount
                                            ' passes through FncConvertToDec05 before the
                                            ' comparison, where the base-currency case compares
                                            ' two-decimal values from Math.Round.
                                            If System.Math.Round(tTotalinkl, 2) <> FncConvertToDec05(dblBetragDBFW) Then
                                                ZeileSchreibenXMLleer(AnzZvEBetr)

                                                InsertTotal(tTotalinkl - dblBetragDBFW, "Rundungsdifferenz", Merker, False, "")
                                                tTotalinkl = dblBetragDBFW

                                            End If
                                        End If

                                    End If

                                    ' Internal invoices get a rule above the final total.
                                    If bolRechnungIntern = True Then
                                        ClearArrayXML()
                                        arrString(0) = tLinieEinfach
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If

                                    ' AnzZvEBetr sets the gap before the final total.
                                    ZeileSchreibenXMLleer(AnzZvEBetr)

                                    If bolAkontoSchluss = True And bolAkontoZahlungen = True Then

                                        If bolAusland = True Then
                                            InsertTotal(tTotalinkl, TtzTotal2, Merker, False, "")
                                        Else
                                            InsertTotal(tTotalinkl, TtzTotal2, Merker, False, "")
                                        End If

                                    Else

                                        ' Foreign invoices use the labels for totals without VAT.
                                        If bolAusland = True Then

                                            ' Zero counts as a normal total. Only a negative total
                                            ' switches to the second label set, TtTotalomwst2 or
                                            ' TtTotalinkl2.
                                            If tTotalinkl >= 0 Then
                                                InsertTotal(tTotalinkl, TtTotalomwst, Merker, False, "")
                                                InsertUnterstreichen(TtTotalomwst, 1)

                                            Else
                                                InsertTotal(tTotalinkl, TtTotalomwst2, Merker, False, "")
                                                InsertUnterstreichen(TtTotalomwst2, 1)

                                            End If

                                        Else

                                            If tTotalinkl >= 0 Then

                                                InsertTotal(tTotalinkl, TtTotalinkl, Merker, False, "")
                                                InsertUnterstreichen(TtTotalinkl, 1)

                                            Else
                                                InsertTotal(tTotalinkl, TtTotalinkl2, Merker, False, "")
                                                InsertUnterstreichen(TtTotalinkl2, 1)

                                            End If

                                        End If

                                    End If

                                Else
                                    ' This branch is a zero gross total; it still prints a total
                                    ' line, with amount 0.
                                    InsertTotal(0, TtTotalinkl, Merker, False, "")
                                End If


                                'Akontozahlungen
                                If bolAkontoSchluss = True And bolAkontoZahlungen = True Then
                                    ' Prepayments placed after the gross total. They are read
                                    ' again here and listed below it, and the VAT amounts are
                                    ' zeroed first.
                                    bolAkontoDrucken = True
                                    tMWST1 = 0
                                    tMWST2 = 0
                                    tMWST1X = 0
                                    tMWST2X = 0

                                    If bolAusland = False Then

                                        strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999) and MWSTCode in (0, 1, 6, 7, 9)"
                                        ' Prepayments are summed again by VAT group for the sum
                                        ' below.
                                        Call BillingCalculations(dsFaktura, strSQLCmd, takonto0, 0, False, Nothing, False)

                                        strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999) and MWSTCode in (2, 4)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, takonto1, 0, False, Nothing, False)

                                        strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999) and MWSTCode in (3, 5)"
                                        Call BillingCalculations(dsFaktura, strSQLCmd, takonto2, tverrL2X, False, Nothing, False)

                                    End If

                                    If bolAusland = True Then
                                        strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999)"
                                    Else
                                        strSQLCmd = "(LeistungenCode>=800000 and LeistungenCode <=899999) and MWSTCode in (8)"
                                    End If

                                    Call BillingCalculations(dsFaktura, strSQLCmd, takonto3, 0, bolAusland, Nothing, False)
                                    ' Only the code-8 or foreign prepayment total (takonto3) is
                                    ' printed here, and only when bolAkontoNurTotal is set and the
                                    ' amount is non-zero. The other three only enter the sum
                                    ' below.
                                    If bolAkontoNurTotal = True And System.Math.Abs(takonto3) > 0 Then

                                        ' takonto3 is printed under its normal label Ttakonto3.
                                        InsertTotal(takonto3, Ttakonto3, Merker, False, "")

                                    End If

                                    ' Rounds to the nearest 0.05 by scaling with 20. Example:
                                    ' 123.47 * 20 = 2469.4, rounded to 2469, divided by 20 gives
                                    ' 123.45. Math.Round without a mode sends an exact half to the
                                    ' even neighbour.
                                    tzTotal2 = System.Math.Round((tTotalinkl + FncConvertToDec05(takonto0 + takonto1 + takonto2 + takonto3)) * 20) / 20

                                    ' Same rule as for the normal total: a mismatch with the
                                    ' stored amount is printed as "Rundungsdifferenz" before the
                                    ' final line, and tTotalinkl takes the stored amount.
                                    If dblBetragDBFW = 0 Then
                                        ' tzTotal2 is compared exactly with the stored amount, so
                                        ' any difference, however small, is printed.
                                        If Not tzTotal2 = dblBetragDB Then

                                            ZeileSchreibenXMLleer(AnzZvEBetr)
                                            InsertTotal(tzTotal2 - dblBetragDB, "Rundungsdifferenz", Merker, False, "")
                                            tTotalinkl = dblBetragDB

                                        End If
                                    Else
                                        If Not tzTotal2 = FncConvertToDec05(dblBetragDBFW) Then

                                            ZeileSchreibenXMLleer(AnzZvEBetr)
                                            InsertTotal(tzTotal2 - dblBetragDBFW, "Rundungsdifferenz", Merker, False, "")
                                            tTotalinkl = dblBetragDBFW

                                        End If

                                    End If

                                    ZeileSchreibenXMLleer(AnzZvEBetr)

                                    If bolAusland = True Then

                                        ' Zero counts as normal here too; only a negative amount
                                        ' uses the "2" labels.
                                        If tzTotal2 >= 0 Then
                                            InsertTotal(tzTotal2, TtTotalomwst, Merker, False, "")


                                        Else
                                            InsertTotal(tzTotal2, TtTotalomwst2, Merker, False, "")

                                        End If

                                    Else

                                        If tzTotal2 >= 0 Then

                                            InsertTotal(tzTotal2, TtTotalinkl, Merker, False, "")

                                        Else
                                            InsertTotal(tzTotal2, TtTotalinkl2, Merker, False, "")

                                        End If

                                    End If

                                End If

                            Else
                                'Mahnung
                                Dim dates As DateTime
                                ' Reminder layout: one heading row from tMahnung1–5 and one data
                                ' row with invoice number, invoice date, due date, original amount
                                ' and open amount.
                                Dim strDatumF As String = ""
                                Dim M2 As String = ""
                                Dim M4 As String = ""
                                Dim dblF As Double = 0
                                Dim dblSaldofaktura As Double = 0
                                Dim dblMahnbetrag As Double = 0
                                Dim dblM1 As Double
                                Dim dblM2 As Double

                                If Not dView.Item(0).Item("FakturenDatum") Is System.DBNull.Value Then
                                    ' The invoice date is turned into text by implicit conversion,
                                    ' in the current culture's format.
                                    strDatumF = dView.Item(0).Item("FakturenDatum")

                                    ' M2 is the due date, the invoice date plus tMahnTage days,
                                    ' kept as text. It stays empty when the invoice has no date.
                                    If Not tMahnTage = Nothing Then
                                        If Not Single.IsNaN(tMahnTage) Then
                                            dates = dView.Item(0).Item("FakturenDatum")
                                            ' Example: an invoice date plus tMahnTage of 30 gives
                                            ' the date 30 days later, stored as text.
                                            M2 = dates.AddDays(tMahnTage)
                                        End If
                                    End If

                                End If

                                If Not dView.Item(0).Item("FakturenBetrag") Is System.DBNull.Value Then
                                    ' dblF is the original invoice amount, shown in the fourth
                                    ' column.
                                    dblF = dView.Item(0).Item("FakturenBetrag")
                                End If

                                If Not dView.Item(0).Item("MWSTB1") Is System.DBNull.Value Then
                                    dblM1 = dView.Item(0).Item("MWSTB1")
                                End If

                                If Not dView.Item(0).Item("MWSTB2") Is System.DBNull.Value Then
                                    dblM2 = dView.Item(0).Item("MWSTB2")
                                End If

                                ' The open balance comes from SaldoFaktura, not from the stored
                                ' invoice amount.
                                dblSaldofaktura = SaldoFaktura(intFakNr)
                                dblMahnbetrag = dblF

                                If Not dView.Item(0).Item("Code") Is System.DBNull.Value Then
                                    ' Example: Code "X" gives "X   " followed by the amount in
                                    ' format "n".
                                    M4 = dView.Item(0).Item("Code") & "   "
                                End If


                                ' A zero invoice amount leaves only the code in this column.
                                If dblMahnbetrag <> 0 Then
                                    M4 = M4 & dblMahnbetrag.ToString("n")
                                End If


                                ' Two blank lines separate the letter head from the reminder
                                ' table.
                                ZeileSchreibenXMLleer(2)

                                ClearArrayXML()

                                ' iAnzTab counts the filled slots and is passed as the column
                                ' count.
                                iAnzTab = 0

                                ' An empty heading leaves no slot: the next text takes the next
                                ' array index but keeps its own tab position, lRandMahnung1 to
                                ' lRandMahnung5.
                                If tMahnung1 <> vbNullString Then
                                    arrString(iAnzTab) = tMahnung1
                                    arrTab(iAnzTab) = CInt(lRandMahnung1)
                                    iAnzTab = iAnzTab + 1
                                End If

                                If tMahnung2 <> vbNullString Then
                                    arrString(iAnzTab) = tMahnung2
                                    arrTab(iAnzTab) = CInt(lRandMahnung2)
                                    iAnzTab = iAnzTab + 1
                                End If

                                If tMahnung3 <> vbNullString Then
                                    arrString(iAnzTab) = tMahnung3
                                    arrTab(iAnzTab) = CInt(lRandMahnung3)
                                    iAnzTab = iAnzTab + 1
                                End If

                                If tMahnung4 <> vbNullString Then
                                    arrString(iAnzTab) = tMahnung4
                                    arrTab(iAnzTab) = CInt(lRandMahnung4)
                                    iAnzTab = iAnzTab + 1
                                End If

                                If tMahnung5 <> vbNullString Then
                                    arrString(iAnzTab) = tMahnung5
                                    arrTab(iAnzTab) = CInt(lRandMahnung5)
                                    iAnzTab = iAnzTab + 1
                                End If

                                ' The True argument is passed to both reminder rows and to no
                                ' other call in this method.
                                ZeileSchreibenXML(iAnzTab, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, True, False, False, "")

                                If bolRechnungIntern = True Then

                                    ClearArrayXML()
                                    arrString(0) = tLinieEinfach
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                Else

                                    ' Internal reminders get a rule under the headings; the others
                                    ' get AnzZvGT blank lines.
                                    ZeileSchreibenXMLleer(AnzZvGT)

                                End If

                                ClearArrayXML()

                                iAnzTab = 0

                                ' strFakNr is the text of the loop number, so this column is
                                ' always filled.
                                If strFakNr <> vbNullString Then
                                    arrString(iAnzTab) = strFakNr
                                    arrTab(iAnzTab) = CInt(lRandMahnung1)
                                    iAnzTab = iAnzTab + 1
                                End If

                                ' An invoice without a date leaves no slot for it; the following
                                ' texts move up one slot but keep their own tab positions.
                                If Not strDatumF = vbNullString Then
                                    arrString(iAnzTab) = strDatumF
                                    arrTab(iAnzTab) = CInt(lRandMahnung2)
                                    iAnzTab = iAnzTab + 1
                                End If

                                If M2 <> vbNullString Then
                                    arrString(iAnzTab) = M2
                                    arrTab(iAnzTab) = CInt(lRandMahnung3)
                                    iAnzTab = iAnzTab + 1
                                End If

                                If M4 <> vbNullString Then
                                    arrString(iAnzTab) = M4
                                    arrTab(iAnzTab) = CInt(lRandMahnung4)
                                    iAnzTab = iAnzTab + 1
                                End If

                                ' A fixed amount from UneBetrag99 replaces the open balance only
                                ' when CbFix is checked and the amount is non-zero. This last
                                ' column is written even when earlier columns were skipped.
                                If CbFix.Checked And System.Math.Abs(UneBetrag99.Value) > 0 Then
                                    ' The fixed amount applies to every invoice of a range while
                                    ' CbFix is checked.
                                    dblMahnbetrag = CDbl(UneBetrag99.Value)

                                    arrString(iAnzTab) = dView.Item(0).Item("Code") & "   " & dblMahnbetrag.ToString("n")

                                Else
                                    ' Without a fixed amount the last column shows the open
                                    ' balance from SaldoFaktura.
                                    arrString(iAnzTab) = dView.Item(0).Item("Code") & "   " & dblSaldofaktura.ToString("n")
                                End If

                                arrTab(iAnzTab) = CInt(lRandMahnung5)
                                iAnzTab = iAnzTab + 1

                                ZeileSchreibenXML(iAnzTab, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, True, False, False, "")

                                ' The blank lines after the data row come from AnzZvMahnTage, with
                                ' 2 used when it is 0.
                                If AnzZvMahnTage <> 0 AndAlso Not Single.IsNaN(AnzZvMahnTage) Then
                                    ZeileSchreibenXMLleer(AnzZvMahnTage)

                                Else
                                    ZeileSchreibenXMLleer(2)

                                End If

                                ClearArrayXML()

                                If tMahnung6 <> vbNullString Then
                                    ' The closing reminder text is followed by today's date.
                                    arrString(0) = tMahnung6 & " " & Date.Today
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If

                            End If
                            ClearArrayXML()
                            iAnzTab = 0
                            ' One blank line separates the body from the footer lines.
                            ZeileSchreibenXMLleer(1)

                            'Füllen der Fusszeilen 1-10
                            For zf = LBound(tFuss1) To UBound(tFuss1)
                                If tFuss1(zf) <> vbNullString Then
                                    arrString(0) = tFuss1(zf)
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If
                            Next

                            'Fusszeilen 11-20
                            arrTab(0) = CInt(lrandFuss)

                            For zf = LBound(tFuss11) To UBound(tFuss11)
                                If tFuss11(zf) <> vbNullString Then
                                    arrString(0) = tFuss11(zf)
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If
                            Next

                            ClearArrayXML()

                            'Fusszeilen 21-30
                            For zf = LBound(tFuss21) To UBound(tFuss21)
                                If tFuss21(zf) <> vbNullString Then
                                    arrString(0) = tFuss21(zf)
                                    ZeileSchreibenXML(2, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                End If
                            Next

                            'Registerblatt anhängen mit Leistungen pro Tag
                            bolMerker1 = CbMitKommentar.Checked
                            ' The checkbox states are saved, and CbMitKommentar and CbMitLstProTag
                            ' are forced on while the detail sheet is built. All three are
                            ' restored after the block, even when no sheet is made.
                            bolMerker2 = CbMitLstProTag.Checked
                            bolMerker3 = CbOhneLst.Checked

                            ' Both options are forced on for the whole detail block; the user's
                            ' choices come back in the Finally block.
                            CbMitKommentar.Checked = True
                            CbMitLstProTag.Checked = True

                            Dim tInklStdVorlage = tInklStd

                            Try

                            ' A per-day detail sheet is added when the template sets
                            ' tmitDetailproTag to 1 or CbDetailWord is checked.
                            If tmitDetailproTag = 1 Or CbDetailWord.Checked = True Then

                                dblTotalStunden = 0
                                ' The objects of the first load are disposed, and Tables.Clear
                                ' empties the set, so the reload fills a new Fak_BB table instead
                                ' of adding rows to the old one.
                                mySqlCommand.Dispose()
                                daFaktura.Dispose()
                                dsFaktura.Dispose()
                                dsFaktura.Tables.Clear()

                                ' tInklStd is read from the template only once, before the loop,
                                ' so the template value is put back after the detail sheet.
                                tInklStd = 1

                                ' Only the fee-side filter is loaded again, always in its form
                                ' with fees and expenses kept separate. Expenses, prepayments and
                                ' discounts therefore never appear on the detail sheet.
                                strWhereFakturaH_Bereinigung1 = " ((mLeistungen.LeistungenCode>=100000 and  mLeistungen.LeistungenCode<400000) or (mLeistungen.LeistungenCode>=600000 and mLeistungen.LeistungenCode<700000) or (mLeistungen.LeistungenCode>=700100 and mLeistungen.LeistungenCode<700300)"

                                ' Same filter as the first per-day query, with fees and expenses
                                ' kept apart.
                                If CbMitNichtVerrLst.Checked Then
                                    strWhereFakturaH_Bereinigung1 += " or (mLeistungen.LeistungenCode>=900000))"
                                Else
                                    strWhereFakturaH_Bereinigung1 += ")"
                                End If

                                strWhereFakturaH_Bereinigung2 = " ((mLeistungen.LeistungenCode>=400000 and  mLeistungen.LeistungenCode<=599999) or (mLeistungen.LeistungenCode>=800000 and mLeistungen.LeistungenCode<900000) or (mLeistungen.LeistungenCode>=700000 and mLeistungen.LeistungenCode<700100) or (mLeistungen.LeistungenCode>=700300 and mLeistungen.LeistungenCode<700500))"

                                strSQL = CStr(SQLFakturaDetail("proTag", strFakNr, MiscAktuellesDatum, intAdressenId, strWhereFakturaH_Bereinigung1))

                                'Verbindung des SQLCMD-Objektes zur Datenbank
                                mySqlCommand.Connection = myConnection

                                'Übergabe des SQL-Statements an das SQLCmd-Objekt
                                mySqlCommand.CommandText = strSQL

                                mySqlCommand.CommandType = CommandType.Text

                                'Verbindung der DataAdapters mit dem SQLCmd-Objekt
                                daFaktura.SelectCommand = mySqlCommand
                                'Ausführung des SQL-Statements und Abfüllung in das DataSet
                                daFaktura.Fill(dsFaktura, "Fak_BB")

                                ' The connection was closed after the first load. Fill opens a
                                ' closed connection itself and closes it again afterwards.
                                myConnection.Close()

                                SetWaehrungFaktor(dsFaktura, strFakNr)


                                dView = Nothing
                                ' The view now holds only the fee rows of the reload, so
                                ' FakturenNummer, Anrede, Zusatz1, street and post box below come
                                ' from its first row.
                                dView = dsFaktura.Tables(0).DefaultView


                                ' Without fee rows the detail sheet is left out entirely, and no
                                ' page break is added.
                                If dView.Table.Rows.Count > 0 Then

                                    'Seitenumbruch vor dem Detailblatt
                                    Anred = New Wordprocessing.ParagraphProperties
                                    ' The detail sheet always starts on a new page.
                                    Anred.PageBreakBefore = New Wordprocessing.PageBreakBefore()

                                    ' The page-break paragraph is appended directly to the body;
                                    ' the lines of the detail sheet follow it.
                                    _WordPara = _WordBody.AppendChild(Of Wordprocessing.Paragraph)(New Wordprocessing.Paragraph())
                                    _WordPara.Append(Anred)

                                    _WordRun = _WordPara.AppendChild(Of Wordprocessing.Run)(New Wordprocessing.Run)

                                    ClearArrayXML()

                                    ' The title repeats the invoice title using the same rules as
                                    ' on the first page.
                                    If tRechnung <> vbNullString Then

                                        If tFakNr = vbNullString Then

                                            If tMahnung <> vbNullString AndAlso tMahnung = "1" Then
                                                If tMahnungRechnungsnummer = "1" Then
                                                    arrString(0) = tRechnung & " " & CStr(dView.Item(0).Item("FakturenNummer"))
                                                Else
                                                    arrString(0) = tRechnung
                                                End If

                                            Else

                                                arrString(0) = tRechnung & " " & CStr(dView.Item(0).Item("FakturenNummer"))

                                            End If

                                        Else

                                            arrString(0) = tRechnung

                                        End If

                                        ' The detail title uses hSchrift, not hSchriftT.
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")
                                        ZeileSchreibenXMLleer(1)

                                    End If

                                    ' Anrede, Zusatz1, street and post box are read again from the
                                    ' reloaded first row, while the name and postcode lines reuse
                                    ' the text from the invoice page.
                                    If dView.Item(0).Item("Anrede") IsNot System.DBNull.Value Then
                                        strText = dView.Item(0).Item("Anrede")
                                        If strText.Trim.Length > 0 Then
                                            arrString(0) = vsbold & strText
                                            ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                        End If
                                    End If

                                    'Name
                                    If Not Vnam = vbNullString Then
                                        ' Vnam and vsPLZOrt are carried over from the address
                                        ' block of the invoice.
                                        arrString(0) = vsbold & Vnam
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If

                                    'Adresse2
                                    If dView.Item(0).Item("Zusatz1") IsNot System.DBNull.Value Then
                                        strText = dView.Item(0).Item("Zusatz1")
                                        If strText.Trim.Length > 0 Then
                                            arrString(0) = vsbold & strText
                                            ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                        End If
                                    End If

                                    'Strasse und Nummer
                                    If dView.Item(0).Item("Strasse") IsNot System.DBNull.Value Then
                                        strText = dView.Item(0).Item("Strasse")
                                        If strText.Trim.Length > 0 Then
                                            If dView.Item(0).Item("Hausnummer") IsNot System.DBNull.Value Then
                                                strText = strText & " " + dView.Item(0).Item("Hausnummer")
                                                If strText.Trim.Length > 0 Then
                                                    arrString(0) = vsbold & strText
                                                    ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                                End If
                                            Else
                                                arrString(0) = vsbold & strText
                                                ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                            End If
                                        End If
                                    End If

                                    'Postfach
                                    If dView.Item(0).Item("Postfach") IsNot System.DBNull.Value Then
                                        strText = dView.Item(0).Item("Postfach")
                                        If strText.Trim.Length > 0 Then
                                            arrString(0) = vsbold & strText
                                            ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                        End If
                                    End If

                                    'PLZ und Ort
                                    If vsPLZOrt <> vbNullString Then
                                        arrString(0) = vsbold & vsPLZOrt
                                        ZeileSchreibenXML(1, arrString, CDbl(hSchriftA), arrTab, arrTabArt, 0, False, False, False, "")
                                    End If

                                    ' Two blank lines separate the address from the detail title.
                                    ZeileSchreibenXMLleer(2)

                                    ' tTitelDetail heads the list of services.
                                    arrString(0) = tTitelDetail
                                    ZeileSchreibenXML(1, arrString, CDbl(hSchrift), arrTab, arrTabArt, 17, False, False, False, "")
                                    ZeileSchreibenXMLleer(1)

                                    ' Detail lines use a font 2 points smaller. hSchrift is
                                    ' restored right after the total line, and the following
                                    ' invoices rely on that restore.
                                    hSchrift = CDbl(hSchrift) - 2

                                    ' The detail filter follows the same two switches as the
                                    ' invoice body but has no VAT condition, so rows of all VAT
                                    ' groups appear together.
                                    If CbMitNichtVerrLst.Checked = True Then
                                        If CbHonorarSpesen.Checked = True Then
                                            strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >= 900000) or (LeistungenCode >= 700000 and LeistungenCode < 700300))"
                                        Else
                                            strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 900000) or (LeistungenCode >= 700100 and LeistungenCode < 700300))"
                                        End If
                                    Else
                                        If CbHonorarSpesen.Checked = True Then
                                            strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=699999) or (LeistungenCode >= 700000 and LeistungenCode < 700300))"
                                        Else
                                            strSQLCmd = "((LeistungenCode>=100000 and LeistungenCode <=399999) or (LeistungenCode>=600000 and LeistungenCode <=699999) or (LeistungenCode >= 700100 and LeistungenCode < 700300))"
                                        End If
                                    End If

                                    ' tverrL2 and tverrL2XH serve only as scratch targets here;
                                    ' the invoice totals based on them are already written. The
                                    ' final True argument marks this as the detail-sheet call.
                                    Call BillingCalculations(dsFaktura, strSQLCmd, tverrL2, tverrL2XH, False, Nothing, True)
                                    ' Total row of the detail sheet: a bold "Total" at the margin,
                                    ' "Std." at lrandChr3 and the hours right-aligned at
                                    ' lrandChr4.
                                    arrTab(0) = 0
                                    arrTabArt(0) = 0
                                    arrString(0) = "%Total"
                                    arrTab(1) = CInt(lrandChr3)
                                    arrTabArt(1) = 0
                                    arrString(1) = "Std."
                                    arrTab(2) = CInt(lrandChr4)
                                    arrTabArt(2) = 3
                                    ' dblTotalStunden was reset to 0 before the reload and is read
                                    ' after the call, so it holds what that call accumulated.
                                    arrString(2) = dblTotalStunden.ToString("n")

                                    ' The total row uses the reduced font, just before it is
                                    ' raised again.
                                    ZeileSchreibenXML(3, arrString, CDbl(hSchrift), arrTab, arrTabArt, 0, False, False, False, "")

                                    hSchrift = CDbl(hSchrift) + 2

                                End If
                            End If

                            Finally
                            ' The saved states are restored here for every invoice, whether or not
                            ' a detail sheet was made.
                            CbMitKommentar.Checked = bolMerker1
                            CbMitLstProTag.Checked = bolMerker2
                            CbOhneLst.Checked = bolMerker3
                            tInklStd = tInklStdVorlage
                            End Try

                            'Dokument schließen
                            _WordDokument.Close()
                            _WordDokument.Dispose()

                            ' The document was closed just above. Closing writes the changes to
                            ' the file, and the shell print or open below needs that finished
                            ' file.
                            If CbDirektDoc.Checked = True Then

                                Try

                                    Dim start = New ProcessStartInfo() With {
                                        .UseShellExecute = True,
                                        .Verb = "print",
                                        .WindowStyle = ProcessWindowStyle.Hidden,
                                        .FileName = strSaveVerzDateiDocx}

                                    Process.Start(start)
                                Catch ex As System.ComponentModel.Win32Exception
                                    MsgBox("Fehler beim Drucken des Dokumentes (1): " & strSaveVerzDateiDocx & " : " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                                End Try

                            Else
                                Try
                                    ' Opens the finished document for viewing.
                                    Process.Start(strSaveVerzDateiDocx)

                                Catch ex As System.ComponentModel.Win32Exception
                                    MsgBox("Fehler beim Öffnen des Dokumentes (1): " & strSaveVerzDateiDocx & " : " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                                End Try
                            End If


                        Else
                            MsgBox("Keine Daten vorhanden für Worddokument!", MsgBoxStyle.Critical, "SIEMI Fehlermeldung")
                            Exit For
                        End If


                    Catch ex As IOException
                        ' A failure while writing the document is reported, and the loop goes on
                        ' with the slip check and the next number.
                        MsgBox("Fehler beim Erstellen des Dokumentes: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")

                    Finally
                        ' Dispose runs in every case, including the Exit For paths inside the Try.
                        If _WordDokument IsNot Nothing Then _WordDokument.Dispose()
                    End Try

                    ' Same rule as for existing documents: the slip follows the document unless a
                    ' slip option was handled earlier or CbEZOhne is checked.
                    If txtBESR = "1" Or strQR = "1" Then
                        'BESR einfügen.
                        If CbEZOhne.Checked = False And CbEZDirekt.Checked = False And CbEZ.Checked = False Then
                            If intVonFakNr = intBisFakNr Then
                                Call BESRerstellen(i, False, bolDesign, True)
                            Else
                                Call BESRerstellen(i, True, bolDesign, True)
                            End If
                        End If
                    End If

                End If

                ' Runs for every existing invoice not skipped by CbEZ, whether its document was
                ' built here or only opened.
                If CbDetail1.Checked Then
                    ' Detail1Erstellen is called with False as its second argument for every
                    ' invoice that reaches this point.
                    Call Detail1Erstellen(i, False)
                End If

            End If

        Next

    End Sub

#End Region

End Class
