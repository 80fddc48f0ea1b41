' Runs the SIEMI 2023 database update from the admin form. After a confirmation and a release
' check, it brings the schema to its current layout: it adds missing columns, creates missing
' tables, widens columns, drops an index and inserts a menu entry. Each structural step first asks
' INFORMATION_SCHEMA, sys.indexes or mMenu2 whether its target already exists, so a repeated run
' skips finished work. One open connection and one shared command object serve every step in
' sequence, and TxtInfo collects progress and error lines as a log. A failed existence query
' aborts the whole run, while a failed change only raises a failure counter; the new release
' number is written to mFirma2012 only when that counter is still zero at the end.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop
Imports branevo.SIEMI2023.Common

Partial Public Class FrmAdmin
    Inherits Form

    ''' <summary>
    ''' Handler for BtnUpdate. All work happens inside the Yes branch of the confirmation, so
    ''' answering No leaves the database untouched and never opens the connection.
    ''' </summary>
    Private Sub BtnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdate.Click

        ' Holds the SQL for the current step. It is overwritten at the start of each step and
        ' extended with &= where several statements are sent to the server as one batch.
        Dim mystring As String
        Dim comsql As String
        ' One command object reused by every schema step below. Each step sets Connection and
        ' CommandText again before executing, so nothing from the previous statement carries over.
        Dim comCommand As New SqlClient.SqlCommand
        Dim comAdr As New SqlClient.SqlDataAdapter
        Dim myCon As New SqlClient.SqlConnection

        ' Counts the steps whose change statement raised a SqlException. Any value above zero at
        ' the end suppresses the release stamp, so the stored release stays unchanged and the next
        ' run goes through the check-and-add sequence again.
        Dim updatedByID As Short = 0
        ' Release number currently stored for the database, as returned by LesenReleaseNr. It is
        ' compared with the target gReleaseDB to decide whether the update runs at all.
        Dim versionAktuell As Double

        ' Flag reused by every existence check. It is set True before the query and cleared when
        ' the query returns a row, so True afterwards means the column or table still has to be
        ' created.
        Dim blNeueSpalte As Boolean

        'Connection aufbauen und abfragen
        If MsgBox("Update SIEMI 2023 " & gReleaseDB & " starten?", MsgBoxStyle.YesNo, "SIEMI") = MsgBoxResult.Yes Then

            ' The AppStarting cursor marks the long-running update. It is reset to Default in the
            ' already-updated branch and at the very end.
            Cursor.Current = Cursors.AppStarting
            TxtInfo.Text = "Start Update SIEMI 2023 " & gReleaseDB & strCtrlReturn

            ' The connection stays open across all steps. Every Exit Sub further down closes it
            ' before leaving.
            myCon.ConnectionString = myConnectionString
            myCon.Open()

            ' The stored release is read before any schema change, so the comparison below
            ' reflects the state left by the previous run.
            versionAktuell = LesenReleaseNr()

            'Versionsabfrage
            If versionAktuell = gReleaseDB And Mid(gVersionAkutell, 1, 4) = "2023" Then
                MsgBox("Datenbankupdate bereits durchgeführt (Release-Nr. " & gReleaseDB & ")", MsgBoxStyle.Information, "SIEMI")
                TxtInfo.Text &= "** Datenbankupdate bereits durchgeführt (Release-Nr. " & gReleaseDB & ")!" & strCtrlReturn
                TxtInfo.Text &= "> " & strCtrlReturn
                myCon.Close()
                myCon.Dispose()
                Cursor.Current = Cursors.Default
                Exit Sub
            ElseIf versionAktuell = 0 Then
                MsgBox("Bitte erfassen Sie Ihre Lizenz für SIEMI 2023 und wiederholen das Datenupdate.", MsgBoxStyle.Information, "SIEMI")
                TxtInfo.Text &= "** Bitte erfassen Sie Ihre Lizenz für SIEMI 2023 und wiederholen das Datenupdate." & strCtrlReturn
            End If

            'Hauptwartungsarbeiten durchführen

            'Feld Hausnummer Firmen
            blNeueSpalte = True
            ' INFORMATION_SCHEMA.COLUMNS returns one row per matching column, so HasRows alone
            ' decides whether Hausnummer exists. The filter uses the table name only, without a
            ' schema.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mFirma2012' and COLUMN_NAME='Hausnummer'"

            ' A failure while checking counts as fatal: the run stops before any later step, and
            ' neither the failure counter nor the release stamp is reached.
            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                ' The reader has to be closed before the command runs again on the same
                ' connection. SqlClient allows only one open reader per connection unless multiple
                ' active result sets are enabled.
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen der Hausnummer in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen der Hausnummer in mFirma2012!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                ' Both ALTER statements go to the server as one batch. Whether mFirma needs the
                ' column is inferred from the mFirma2012 check alone, so the two tables are only
                ' ever extended together.
                mystring = "ALTER TABLE mFirma2012 ADD Hausnummer VARCHAR(5) NULL "
                mystring &= "ALTER TABLE mFirma ADD Hausnummer VARCHAR(5) NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Hausnummer in mFirma2012 eingefügt!" & vbCrLf
                    ' UpdateHausnummernFirmen is called only right after this run created the
                    ' column, so it does not repeat on later runs. The text it returns is appended
                    ' to the log.
                    TxtInfo.Text &= UpdateHausnummernFirmen()
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen der Hausnummer in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen der Hausnummer in mFirma2012!" & vbCrLf
                    ' Unlike a failed check, a failed change only increments the counter and lets
                    ' all following steps run.
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Feld Hausnummer Adressen
            blNeueSpalte = True
            ' The same check-then-add pattern is applied to mAdressen. UpdateHausnummern follows
            ' only when the column was created in this run.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mAdressen' and COLUMN_NAME='Hausnummer'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen der Hausnummer in mAdressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen der Hausnummer in mAdressen!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                mystring = "ALTER TABLE mAdressen ADD Hausnummer VARCHAR(5) NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Hausnummer in mAdressen eingefügt!" & vbCrLf
                    TxtInfo.Text &= UpdateHausnummern()
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen der Hausnummer in mAdressen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen der Hausnummer in mAdressen!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Bankverbindungen
            blNeueSpalte = True
            ' Only KundenHausnummer is checked, yet the batch below adds three columns. If
            ' KundenHausnummer exists, BankStrasse and BankHausnummer are assumed to exist as well
            ' and are not added.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='dBank' and COLUMN_NAME='KundenHausnummer'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen der Hausnummern in dBank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen der Hausnummern in dBank!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                ' The three ALTER statements run as one batch and a SqlException counts as one
                ' failure. Whether the batch is attempted again on a later run depends solely on
                ' the KundenHausnummer check above.
                mystring = "ALTER TABLE dBank ADD KundenHausnummer VARCHAR(5) NULL "
                mystring &= "ALTER TABLE dBank ADD BankStrasse VARCHAR(30) NULL "
                mystring &= "ALTER TABLE dBank ADD BankHausnummer VARCHAR(5) NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Kunden-/Bank-Hausnummer in dBank eingefügt!" & vbCrLf
                    ' UpdateHausnummernBanken runs only right after the three columns were added,
                    ' and its returned text goes to the log.
                    TxtInfo.Text &= UpdateHausnummernBanken()
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen der Hausnummern in dBank: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen der Hausnummern in dBank!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Firma2012 - Schnittstelle
            blNeueSpalte = True

            ' Same existence check for Schnittstelle. The column is later added as a nullable
            ' integer, so existing rows hold NULL.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mFirma2012' and COLUMN_NAME='Schnittstelle'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen ob Schnittstelle in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen ob Schnittstelle in mFirma2012!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                mystring = "ALTER TABLE mFirma2012 ADD Schnittstelle Integer NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Schnittstelle in mFirma2012 eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen der Schnittstelle in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen der Schnittstelle in mFirma2012!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Feld FileStream in mFirma2012
            blNeueSpalte = True
            ' FileStream is added as a nullable bit, so every existing row reads NULL until
            ' something sets it.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mFirma2012' and COLUMN_NAME='FileStream'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen ob FileStream in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen ob FileStream in mFirma2012!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                mystring = "ALTER TABLE mFirma2012 ADD FileStream bit NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> FileStream in mFirma2012 eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen von FileStream in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen von FileStream in mFirma2012!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Feld FreeNr in mFirma2012
            blNeueSpalte = True
            ' The check and the ALTER below must name the same column. Otherwise the check never
            ' finds it, each run retries the ADD, and that ADD fails and is counted once the
            ' column exists.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mFirma2012' and COLUMN_NAME='FreeNr'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen ob FeeNr in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen ob FreeNr in mFirma2012!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                mystring = "ALTER TABLE mFirma2012 ADD FreeNr bit NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> FreeNr in mFirma2012 eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen von FreeNr in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen von FreeNr in mFirma2012!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Feld DatumAbgleichAdressen in mFirma2012
            blNeueSpalte = True
            ' DatumAbgleichAdressen is added as a nullable smalldatetime and stays NULL on
            ' existing rows.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mFirma2012' and COLUMN_NAME='DatumAbgleichAdressen'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen des Datums für den Adressabgleich in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen des Datums für den Adressabgleich in mFirma2012!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                mystring = "ALTER TABLE mFirma2012 ADD DatumAbgleichAdressen smalldatetime NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Datum für Adressabgelich in mFirma2012 eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen des Datums für den Adressabgleich in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen des Datums für den Adressabgleich in mFirma2012!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Feld Telefonart in mFirma2012
            blNeueSpalte = True
            ' The query looks for TelArt, which is the name the ALTER below adds. The two must
            ' stay identical for the step to be skipped on repeated runs.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mFirma2012' and COLUMN_NAME='TelArt'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen der Telefonart in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen der Telefonart in mFirma2012!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                mystring = "ALTER TABLE mFirma2012 ADD TelArt Integer NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Telefonart in mFirma2012 eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen von Telefonart in mFirma2012: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen von Telefonart in mFirma2012!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Neue Tabelle für mBelege
            blNeueSpalte = True
            ' Without a column filter, any returned row means mBelege already exists.
            ' INFORMATION_SCHEMA.COLUMNS lists columns of both tables and views, so a view of that
            ' name would also suppress creation.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mBelege'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler 1 beim Prüfen ob Tabelle mBelege vorhanden ist: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler 1 beim Prüfen ob Tabelle mBelege vorhanden ist!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                ' CREATE TABLE and the primary key constraint are sent as one batch. BelegeId is
                ' an identity starting at 1 and becomes the clustered key. UpdatedBy and
                ' UpdatedDate are NOT NULL, so every insert into this table must supply both.
                mystring = "CREATE TABLE [dbo].[mBelege] ("
                mystring &= "[BelegeId] [Int] IDENTITY(1, 1) NOT NULL,"
                mystring &= "[DateiName] [varchar](500) NULL,"
                mystring &= "[DateiNameUrsprung] [varchar](500) NULL,"
                mystring &= "[RapporteId] [Int] NULL,"
                mystring &= "[PendenzenlisteId] [Int] NULL,"
                mystring &= "[FakturenNummer] [Int] NULL,"
                mystring &= "[ReferenzNummer] [varchar](20) NULL,"
                mystring &= "[Beschreibung] [varchar](200) NULL,"
                mystring &= "[Mbyte] [Int] NULL,"
                mystring &= "[UpdatedBy] [int] NOT NULL ,"
                mystring &= "[UpdatedDate] [smalldatetime] NOT NULL "
                mystring &= ") ON [PRIMARY] "
                mystring &= "alter table [dbo].[mBelege] add constraint [mBelege_PK] primary key clustered ([BelegeId]) "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Tabellen mBelege eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen derTabelle mBelege!", MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen der Tabelle mBelege!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Neue Tabelle für mCode
            blNeueSpalte = True

            ' Here the query text is assigned inside the Try. The check otherwise behaves like the
            ' others: any column row means mCode exists, and a failure aborts the run.
            Try
                mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mCode'"
                comCommand.Connection = myCon
                comCommand.CommandText = mystring

                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Einfügen der Tabelle für Code: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Einfügen der Tabelle für Code!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                ' mCode is created with an identity CodeID and no key constraint. Code is limited
                ' to 40 characters, which matches the width that the Code and UnterAdressenCode
                ' columns are altered to further down.
                mystring = "CREATE TABLE [dbo].[mCode] ([CodeID] [int] IDENTITY (1, 1) NOT NULL ,"
                mystring &= "[Code] [varchar] (40) NOT NULL ,"
                mystring &= "[Ansprechperson] [bit] NOT NULL, "
                mystring &= "[Unteradresse] [bit] NOT NULL, "
                mystring &= "[UpdatedBy] [int] NOT NULL ,"
                mystring &= "[UpdatedDate] [smalldatetime] NOT NULL "
                mystring &= ") ON [PRIMARY] "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Tabelle für Code eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen der Tabelle für Code!", MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen der Tabelle für Code!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Neue Tabelle für mMitarbeiterAnsaetze
            blNeueSpalte = True
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mMitarbeiterAnsaetze'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler 1 beim Prüfen ob Tabelle mMitarbeiterAnsaetze vorhanden ist: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler 1 beim Prüfen ob Tabelle mMitarbeiterAnsaetze vorhanden ist!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                ' Creates mMitarbeiterAnsaetze with a clustered identity key, a unique index on
                ' the MitarbeiterId and AnsatzNr pair and a foreign key to mMitarbeiter.
                ' mMitarbeiter must therefore already exist for the batch to succeed.
                mystring = "CREATE TABLE [dbo].[mMitarbeiterAnsaetze] ("
                mystring &= "[MitarbeiterAnsaetzeId] [Int] IDENTITY(1, 1) NOT NULL,"
                mystring &= "[MitarbeiterId] [Int] NULL,"
                mystring &= "[AnsatzNr] [Int] NULL,"
                mystring &= "[Beschreibung] [varchar](200) NULL,"
                mystring &= "[Ansatz] [Float] NULL,"
                mystring &= "[UpdatedBy] [int] NOT NULL ,"
                mystring &= "[UpdatedDate] [smalldatetime] NOT NULL "
                mystring &= ") ON [PRIMARY] "
                mystring &= "alter table [dbo].[mMitarbeiterAnsaetze] add constraint [mMitarbeiterAnsaetze_PK] primary key clustered ([MitarbeiterAnsaetzeId]) "
                ' Example: a second row for MitarbeiterId 7 with AnsatzNr 2 is rejected by this
                ' index, while MitarbeiterId 7 with AnsatzNr 3 is accepted.
                mystring &= "create unique index [idxUnique] on [mMitarbeiterAnsaetze] ([MitarbeiterId], [AnsatzNr]) "
                mystring &= "alter table [mMitarbeiterAnsaetze] add Constraint [mMitarbeiter_[mMitarbeiterSollIst_FK3] foreign key ([MitarbeiterId]) references [mMitarbeiter] ([MitarbeiterId]) "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Tabellen mMitarbeiterAnsaetze eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen derTabelle mMitarbeiterAnsaetze!", MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen der Tabelle mMitarbeiterAnsaetze!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Spaltengrößen ändern
            'Bis Release-Nr. 1.4 vorhanden
            If gReleaseDB < 1.4 Then
                'Adressen anpassen
                'Name
                mystring = "ALTER TABLE mAdressen ALTER COLUMN Name VARCHAR(50) Not NULL "
                ' This widening runs only when the target release gReleaseDB is below 1.4 and has
                ' no existence check. With 1.3 it runs on every update; with 1.4 or higher the
                ' block is skipped. ALTER COLUMN with NOT NULL fails if any existing row holds
                ' NULL in Name.
                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Name für Adressen auf 50 Zeichen erweitert!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Anpassen der Länge der Namen in den Adressen!", MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Anpassen der Länge der Namen in den Adressen!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Zusatz
            If gReleaseDB < 1.4 Then
                ' Zusatz1 and Zusatz2 stay nullable. Both ALTER statements share one batch and
                ' count as one failure.
                mystring = "ALTER TABLE mAdressen ALTER COLUMN Zusatz1 VARCHAR(50) NULL "
                mystring &= "ALTER TABLE mAdressen ALTER COLUMN Zusatz2 VARCHAR(50) NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Zusatz 1 und Zusatz 2 für Adressen auf 50 Zeichen erweitert!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Anpassen der Länge der Zusätze 1 und 2 in den Adressen!", MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Anpassen der Länge der Zusätze 1 und 2 in den Adressen!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'Eindeutigen Index in Ansprechpersonen löschen
            mystring = "if EXISTS (select name from sys.indexes where name='UX_mAdressenAnsprechpersonen') Drop index  UX_mAdressenAnsprechpersonen on mAdressenAnsprechpersonen "

            ' The IF EXISTS guard makes the drop repeatable: once the index is gone, later runs
            ' execute nothing and raise no error. The sys.indexes lookup matches by index name
            ' only, not by table.
            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                comCommand.ExecuteNonQuery()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Anpassen der Ansprechpersonen (UX)!", MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Anpassen der Ansprechpersonen (UX)!" & vbCrLf
                updatedByID = updatedByID + 1
            End Try

            'Ansprechperson Name usw. anpassen
            mystring = "ALTER TABLE mAdressenAnsprechpersonen ALTER COLUMN Name VARCHAR(81) not NULL "
            ' These four ALTER COLUMN statements run on every update without any check. Repeating
            ' them with the same definitions leaves the schema as it is, but the NOT NULL ones
            ' fail if a row holds NULL in Name, Code or UnterAdressenCode. Any such failure counts
            ' once for the whole batch.
            mystring &= "ALTER TABLE mAdressenAnsprechpersonen ALTER COLUMN Briefanrede VARCHAR(80) NULL "
            mystring &= "ALTER TABLE mAdressenAnsprechpersonen ALTER COLUMN Code VARCHAR(40) not NULL "
            mystring &= "ALTER TABLE mAdressenUnterAdressen ALTER COLUMN UnterAdressenCode VARCHAR(40) not NULL "

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                comCommand.ExecuteNonQuery()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Anpassen der Länge des Namens und der Briefanrede für Ansprechpersonen!", MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Anpassen der Länge des Namens und der Briefanrede für Ansprechpersonen!" & vbCrLf
                updatedByID = updatedByID + 1
            End Try

            'Ansprechpersonen - Bemerkung
            blNeueSpalte = True
            ' Same check-then-add pattern for Bemerkungen in mAdressenAnsprechpersonen, which is
            ' added as a nullable 300-character column.
            mystring = "select * from INFORMATION_SCHEMA.COLUMNS where TABLE_NAME='mAdressenAnsprechpersonen' and COLUMN_NAME='Bemerkungen'"

            Try
                comCommand.Connection = myCon
                comCommand.CommandText = mystring
                Dim myReader As SqlClient.SqlDataReader
                myReader = comCommand.ExecuteReader()
                If myReader.HasRows Then
                    blNeueSpalte = False
                End If
                myReader.Close()
                comCommand.Dispose()
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Prüfen der Bemerkungen in mAdressenAnsprechpersonen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                TxtInfo.Text &= "** Fehler beim Prüfen der Bemerkungen in mAdressenAnsprechpersonen!" & vbCrLf
                myCon.Close()
                Exit Sub
            End Try

            If blNeueSpalte = True Then
                mystring = "ALTER TABLE mAdressenAnsprechpersonen ADD Bemerkungen VARCHAR(300) NULL "

                Try
                    comCommand.Connection = myCon
                    comCommand.CommandText = mystring
                    comCommand.ExecuteNonQuery()
                    comCommand.Dispose()
                    TxtInfo.Text &= ">> Bemerkungen in mFirma2012 eingefügt!" & vbCrLf
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Einfügen der Bemerkungen in mAdressenAnsprechpersonen: " & ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    TxtInfo.Text &= "** Fehler beim Einfügen der Bemerkungen in mAdressenAnsprechpersonen!" & vbCrLf
                    updatedByID = updatedByID + 1
                End Try
            End If

            'MenuPunkt für Code erfassen
            'Table mMenu2
            mystring = "select MenuId from mMenu2 where MenuName = 'mnuCode'"
            ' The menu entry is looked up by MenuName. ExecuteScalar returns the MenuId of the
            ' first matching row, or Nothing when no row matches.
            Try
                Dim comScalar As New SqlClient.SqlCommand

                comScalar.Connection = myCon
                comScalar.CommandText = mystring
                Dim ergebnis As Object = comScalar.ExecuteScalar
                Const Eintrag As Integer = 0
                ' ergebnis is an Object and is compared with 0 through late binding. A MenuId such
                ' as 12 counts as present and nothing is inserted; otherwise the Else branch adds
                ' the row.
                If ergebnis > Eintrag Then
                    comScalar.Dispose()
                Else
                    comScalar.Dispose()

                    'mMenu2
                    mystring = "Insert into [dbo].[mMenu2] ([MenuName], [Anzeige], [Beschreibung], [MenuLevel], [Ziel]) Values ('mnuCode', 'Code', 'Code Ansprechpersonen und Unteradressen', '205100', 'text') "
                    ' A failed insert shows its message but is neither logged to TxtInfo nor
                    ' counted in updatedByID, so it does not block the release stamp.
                    Try
                        comCommand.Connection = myCon
                        comCommand.CommandText = mystring
                        comCommand.ExecuteNonQuery()
                        TxtInfo.Text &= ">> Neuer Menupunkt für Code eingefügt!" & strCtrlReturn
                    Catch ex As SqlClient.SqlException
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "SIEMI")
                    End Try
                    comCommand.Dispose()
                End If
            Catch ex As SqlClient.SqlException
                MsgBox("Fehler beim Ergänzen der Menupunkte (Code): " & ex.Message, MsgBoxStyle.Exclamation)
                TxtInfo.Text &= "** Fehler beim Ergänzen der Menupunkte (Code)!" & strCtrlReturn
                myCon.Close()
                Exit Sub
            End Try


            TxtInfo.Text &= vbCrLf
            ' Example: two failed change steps leave updatedByID at 2, so the log reports an error
            ' finish and Release keeps its old value. With zero failures the new release is
            ' written.
            If updatedByID > 0 Then
                TxtInfo.Text &= "Update SIEMI mit Fehler abgeschlossen." & vbCrLf
            Else
                TxtInfo.Text &= "Update SIEMI erfolgreich abgeschlossen. Release-Nr. " & gReleaseDB & vbCrLf

                ' Parameterised update that writes gReleaseDB into the mFirma2012 row whose
                ' FirmaId equals gFirma and whose Version is 2023. If no row matches,
                ' ExecuteNonQuery affects zero rows and no error is raised.
                comsql = "Update mFirma2012 set Release = @Release"
                comsql &= " Where FirmaId = @FirmaId"
                comsql &= " And Version = 2023"

                Try
                    Dim comUpdateSQL As New SqlClient.SqlCommand
                    comUpdateSQL.CommandText = comsql
                    comUpdateSQL.Connection = myCon
                    comUpdateSQL.CommandType = CommandType.Text
                    comUpdateSQL.Parameters.AddWithValue("@Release", gReleaseDB)
                    comUpdateSQL.Parameters.AddWithValue("@FirmaId", gFirma)
                    comUpdateSQL.ExecuteNonQuery()
                    comUpdateSQL.Dispose()
                Catch ex As SqlClient.SqlException
                    MsgBox("Fehler beim Anpassen der Adresse: " & ex.Message, MsgBoxStyle.Critical, "SIEMI Fehlermeldung!")
                    myCon.Close()
                    myCon.Dispose()
                    Exit Sub
                End Try
            End If
            ' Focusing TxtInfo and placing the selection at the end of its text scrolls the log to
            ' the last lines written.
            TxtInfo.Text &= "> " & strCtrlReturn
            TxtInfo.Focus()
            TxtInfo.SelectionStart = TxtInfo.TextLength
            TxtInfo.SelectionLength = 1

            ' On the regular path the connection is closed and disposed only here; the earlier
            ' exits close it themselves.
            myCon.Close()
            myCon.Dispose()
            Cursor.Current = Cursors.Default
        End If

    End Sub

End Class
