''' <summary>
''' The import jobs of the buttons that the designer disables, reached as the buttons would, after
''' Datafile and Connection (Button4), with data the tests make.
''' </summary>
Public Class ImportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own database and folder, and RunJob creates its data files in that
    ''' folder.
    ''' </summary>
    Private ReadOnly db As New SqlServerStandIn

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>
    ''' Datafile, Connection, then the job's button; returns the message boxes it showed.
    ''' </summary>
    Private Function RunJob(ByVal accessTables As String, ByVal button As String) As List(Of String)
        ' Dialogs answers with the data file first, then the connection file. Button4 and the job
        ' button are run through their Click handlers by Dialogs.Click, which works even when the
        ' control is disabled.
        Using f As New Form1, d As New Dialogs(f, Dialogs.DataFile(db.Folder, accessTables), Dialogs.ConnectionFile(db.Folder))
            f.Show()
            f.Button5.PerformClick()
            Dialogs.Click(f, "Button4")
            Dialogs.Click(f, button)
            ' Messages is read after the job's handler has returned, so it holds every box the job
            ' showed. Leaving the Using block only disposes the timer, so the list stays readable.
            Return d.Messages
        End Using
    End Function

    Private Function Scalar(ByVal sql As String) As Object
        ' Returns the first column of the first row, and throws if the query returns nothing.
        Return db.Query(sql)(0)(0)
    End Function

    <Fact>
    Public Sub Connection_Button4_reads_the_connection_string()
        ' connstr is saved and then cleared, so the assertion shows Button4 read the string back
        ' from the connection file.
        Dim expected = connstr
        Dim file = Dialogs.ConnectionFile(db.Folder)
        connstr = ""
        Using f As New Form1, d As New Dialogs(f, file)
            f.Show()
            Dialogs.Click(f, "Button4")
            Assert.Equal(expected, connstr)
            Assert.Equal(expected, f.Label1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Import_VDB_creates_elements_under_their_partner()
        ' Dialogs.Table builds the table with every column as text. The INSERT fills only a few
        ' columns and leaves the rest null, which exercises the job's handling of empty cells.
        Dim messages = RunJob(Dialogs.Table("Vertragsdatenbank", "Vertragspartner", "Vertragsnummer", "Version", "Vertragsbezeichnung",
            "Leistungsart", "KST_Projektnummer", "Konto", "BP_NOVA", "BP_in_2008", "BP_in_2009", "Zahlungsplan_2008", "Zahlungsplan_2008_1",
            "Zahlungsplan_2008_2", "Bemerkungen", "Bereits_in_2008_bezahlt", "Bemerkung", "Zahlungsplan_2009", "Bemerkungen_1",
            "Zahlungsplan_2010", "Zahlungsplan_2011", "Zahlungsplan_2012", "Vertragsdatum", "Vertragsbeginn", "Vertragsende",
            "Vertragsende_Jahr", "Kuendigungsfrist", "Kuendigungstermin", "Erinnerungsfunktion", "FRAGEN _Bemerkungen",
            "Erfassungsdatum_Aenderungsdatum", "Ansprechpersonen_QUAVAREL", "Status") &
            "INSERT INTO Vertragsdatenbank (Vertragspartner, Vertragsnummer, Konto, Vertragsdatum, Vertragsbeginn, Status) VALUES " &
            "('Muster AG', 'V-1', '4711', '2009-02-12', 'ab Mitte 2009', 'inaktiv'), ('Muster AG', 'V-2', NULL, NULL, '2009-03-01', NULL), " &
            "(NULL, 'V-3', NULL, NULL, NULL, NULL)", "Button1")

        ' The job ends with a single box, and its text is lowercase.
        Assert.Equal({"fertig"}, messages)
        ' Two rows name the same partner, and the partner is created only once for them.
        Dim partner = db.Query("SELECT VertragspartnerNr FROM Vertragspartner WHERE NameZ1 = 'Muster AG'")
        Assert.Equal(1, partner.Count)
        ' Three source rows give three elements, and the first two point at the one shared
        ' partner.
        Dim elements = db.Query("SELECT * FROM Vertragselement ORDER BY Nummer")
        Assert.Equal(3, elements.Count)
        Assert.All(elements.Cast(Of DataRow)().Take(2), Sub(r) Assert.Equal(partner(0)(0), r("VertragspartnerNr")))
        ' A row with an empty partner cell goes under a partner with an empty name.
        Assert.Equal("", Scalar("SELECT NameZ1 FROM Vertragspartner WHERE VertragspartnerNr = " & elements(2)("VertragspartnerNr")))
        ' A date-like Vertragsdatum becomes Unterzeichnet_am. The text 'ab Mitte 2009' does not
        ' become a date, so Vertragsbeginn stays null and the text survives only in Beschreibung.
        Assert.Equal(New DateTime(2009, 2, 12), elements(0)("Unterzeichnet_am"))
        Assert.Equal(DBNull.Value, elements(0)("Vertragsbeginn"))
        ' Beschreibung lists each field as '- ', the name padded to a fixed width, ' : ', the
        ' value and CRLF. A null value leaves only the label and CRLF, as the second element's
        ' Vertragsdatum shows.
        Assert.Contains("- Konto                    : 4711" & vbCrLf, elements(0)("Beschreibung"))
        Assert.Contains("- Vertragsbeginn           : ab Mitte 2009" & vbCrLf, elements(0)("Beschreibung"))
        ' Status 'inaktiv' gives Aktiv False, and a null Status gives True.
        Assert.Equal(False, elements(0)("Aktiv"))
        Assert.Equal(New DateTime(2009, 3, 1), elements(1)("Vertragsbeginn"))
        Assert.Contains("- Vertragsdatum            : " & vbCrLf, elements(1)("Beschreibung"))
        Assert.Equal(True, elements(1)("Aktiv"))
    End Sub

    <Fact>
    Public Sub Import_Appl_Liste_builds_groups_modules_lookups_and_contacts()
        ' Area 900 for Team A exists beforehand under grouping 3. Rows whose Abteilung is Team A
        ' get ApplikationTeamnr 900, and rows with no Abteilung get -1.
        db.Query("INSERT INTO GremiumBereich (GremiumBereichNr, GremiumGruppierungNr, Bereich) VALUES (900, 3, 'Team A')")
        ' A row with both Applikationen and Modul gives the application and a child module. A row
        ' with only Modul adds another child under the last application. The EOF row stops the
        ' import, so 'Nach EOF' and its category X never appear.
        Dim messages = RunJob(Dialogs.Table("ApplikationsListe", "Applikationen", "Modul", "Geschaeftsrelevanz", "Applikatios-Kategorie",
            "Verantwortung", "Marktbereich", "RFC", "Abteilung", "Key_User", "Key_User_STV", "Fachunterstuetzung", "Avaloq-Umsystem",
            "Appl-Migra-tions-Typ", "Applikations-Aufruf", "AD-Gruppe fuer TS-Publ", "Applikations-Typ", "TS Silo", "SW Version",
            "Source vorhanden", "Bestehendes SW-Paket", "Anpassen Bestehndes  SW-Paket", "Bereitstellung SW Paket per", "Appl-Server",
            "DB-Server", "WEB-Server", "Zuteilung auf Silo", "ICONs_ bestehend", "ICONs_neu", "Datenbank", "Aufschaltung",
            "Aussetzung nach TTD", "Ergaenzung ISI", "Ergaenzung ISI_1", "Fragen und Abklaerungen") &
            "INSERT INTO ApplikationsListe (Applikationen, Modul, ""Applikatios-Kategorie"", Verantwortung, Marktbereich, RFC, Abteilung, " &
            "Key_User, Key_User_STV, Fachunterstuetzung, ""SW Version"") VALUES " &
            "('Avaloq', 'Core', 'Bank', 'IT&Projekte', 'Privatkunden', 'Board 1', 'Team A', 'Hans Muster', NULL, 'Eva', '4.1')," &
            "(NULL, 'Web', 'Bank', 'IT&Projekte', 'Privatkunden', 'Board 1', 'Team A', 'Hans Muster', NULL, NULL, NULL)," &
            "('Outlook', NULL, 'Office', 'Fachbereich', 'Privatkunden', 'Board 1', NULL, NULL, 'Max Meier', NULL, NULL)," &
            "('Excel', NULL, 'Office', 'Fachbereich', 'Marktdialbereich', 'Board 1', NULL, NULL, NULL, NULL, NULL)," &
            "('EOF', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL), ('Nach EOF', NULL, 'X', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL)", "Button2")

        ' This job's box reads Fertig with a capital letter.
        Assert.Equal({"Fertig"}, messages)
        Dim apps = db.Query("SELECT Bezeichnung, ParentID, ApplikationTeamnr, ApplikationKategorieNr, Version FROM Applikation ORDER BY ApplikationNr")
        Assert.Equal({"Avaloq", "Core", "Web", "Outlook", "Excel"}, apps.Cast(Of DataRow)().Select(Function(r) r(0)))
        Dim avaloq = Scalar("SELECT ApplikationNr FROM Applikation WHERE Bezeichnung = 'Avaloq'")
        ' ParentID is 0 for top-level applications and the parent's number for both modules.
        Assert.Equal({0, avaloq, avaloq, 0, 0}, apps.Cast(Of DataRow)().Select(Function(r) r(1)))
        Assert.Equal({900, 900, 900, -1, -1}, apps.Cast(Of DataRow)().Select(Function(r) r(2)))
        ' SW Version goes to the module Core (apps(1)), not to its parent.
        Assert.Equal("4.1", apps(1)("Version"))
        Assert.Equal(Scalar("SELECT ApplikationKategorieNr FROM ApplikationKategorie WHERE Bezeichnung = 'Office'"), apps(3)(3))
        ' Categories are matched by name, so the repeated Bank and Office values create one row
        ' each.
        Assert.Equal(2, Scalar("SELECT count(*) FROM ApplikationKategorie"))
        Assert.Equal(2, Scalar("SELECT count(*) FROM GremiumGruppierung WHERE GremiumNr = 3"))
        ' A market area reading "dialbereich" from its sixth character is grouped under its Verantwortung.
        Assert.Equal({"Privatkunden", "Fachbereich"}, db.Query("SELECT Gruppierungsbegriff FROM GremiumGruppierung WHERE GremiumNr = 4 " &
            "ORDER BY GremiumGruppierungNr").Cast(Of DataRow)().Select(Function(r) r(0)))
        ' Board 1 repeats in every imported row but yields one area under grouping 1.
        Assert.Equal(1, Scalar("SELECT count(*) FROM GremiumBereich WHERE GremiumGruppierungNr = 1 AND Bereich = 'Board 1'"))
        ' Key_User 'Hans Muster' is split into Vorname and Name, and although it repeats it
        ' creates one Person.
        Assert.Equal(1, Scalar("SELECT count(*) FROM Person WHERE Vorname = 'Hans' AND Name = 'Muster'"))
        Assert.Equal(6, Scalar("SELECT count(*) FROM ApplikationKontakt"))
        ' Outlook's only filled contact cell is Key_User_STV 'Max Meier', and the query finds him
        ' as contact type 2.
        Assert.Equal("Meier", Scalar("SELECT p.Name FROM ApplikationKontakt k JOIN Person p ON p.PersonNr = k.PersonNr " &
            "JOIN Applikation a ON a.ApplikationNr = k.Applikationnr WHERE a.Bezeichnung = 'Outlook' AND k.KontakttypNr = 2"))
    End Sub

    <Fact>
    Public Sub Import_MA_creates_a_person_for_each_active_row()
        ' Only rows with Aktiv 1 become people, so Anna Alt with Aktiv 0 is skipped.
        Dim messages = RunJob("CREATE TABLE MA (ID int, Name varchar(255), Vorname varchar(255), Telefon varchar(255), fax varchar(255), " &
            "email varchar(255), Aktiv int); INSERT INTO MA VALUES (1, 'Muster', 'Hans', '01', '02', 'hm@example.org', 1), " &
            "(2, 'Alt', 'Anna', NULL, NULL, NULL, 0), (3, 'Meier', 'Max', NULL, NULL, 'mm@example.org', 1)", "Button3")

        Assert.Equal({"Fertig"}, messages)
        Dim people = db.Query("SELECT Name, EMail, Telefon, Bemerkung FROM Person ORDER BY PersonNr")
        Assert.Equal({"Muster", "Meier"}, people.Cast(Of DataRow)().Select(Function(r) r(0)))
        Assert.Equal("hm@example.org", people(0)("EMail"))
        Assert.Equal("01", people(0)("Telefon"))
        ' Meier gets Bemerkung 'Migriert' although the source has no such column.
        Assert.Equal("Migriert", people(1)("Bemerkung"))
    End Sub

    <Fact>
    Public Sub Update_TXP_sets_the_TicketXPert_fields_and_keeps_the_others()
        ' Word starts with AMAnzeigen 1 and its own Version and Kurzbeschreibung, so the test can
        ' see which fields the job overwrites and which it keeps.
        db.Query("INSERT INTO Applikation (ApplikationNr, Bezeichnung, Version, Kurzbeschreibung, TicketXPertVerwendung, TicketXPert_AMAnzeigen) " &
            "VALUES (301, 'Word', '2007', 'Text', 0, 1), (302, 'Excel', '2003', NULL, 0, 0)")
        ' The source name ' Word ' has surrounding spaces and still updates application 301. Visio
        ' has no application, and Excel has no source row, so its TicketXPertVerwendung stays
        ' False.
        Dim messages = RunJob(Dialogs.Table("sw_portfolio", "Applikation", "wpi anzeigen", "WPI Preis / Monat / User", "Preis einmalig", "am anzeigen") &
            "INSERT INTO sw_portfolio VALUES (' Word ', 'x', '12.50', '100', ''), ('Visio', 'X', '9', NULL, 'X')", "Button6")

        Assert.Equal({"Fertig"}, messages)
        Dim word = db.Query("SELECT * FROM Applikation WHERE ApplikationNr = 301")(0)
        ' A lowercase 'x' counts as set, and the empty 'am anzeigen' turns off the flag that was
        ' 1.
        Assert.Equal(True, word("TicketXPertVerwendung"))
        Assert.Equal(True, word("TicketXPert_WPIAnzeigen"))
        Assert.Equal(False, word("TicketXPert_AMAnzeigen"))
        ' Prices are stored as the source text, with '12.50' unchanged.
        Assert.Equal("12.50", word("TicketXPert_Preis"))
        Assert.Equal("100", word("TicketXPert_Preis_Einmalig"))
        Assert.Equal("2007", word("Version"))
        Assert.Equal("Text", word("Kurzbeschreibung"))
        Assert.Equal(False, Scalar("SELECT TicketXPertVerwendung FROM Applikation WHERE ApplikationNr = 302"))
    End Sub

    <Fact>
    Public Sub IT_Koordinatoren_builds_groupings_areas_and_their_people()
        ' Eva Frei already exists with her email, so she is reused as number 500 rather than
        ' added, and Person ends with three rows.
        db.Query("INSERT INTO Person (PersonNr, Name, Vorname, EMail) VALUES (500, 'Frei', 'Eva', 'ef@example.org')")
        ' The rows are out of ID order. Informatik has ID 1 and no people, and it becomes the
        ' grouping; Netz and Server become areas under it.
        RunJob("CREATE TABLE ITK (ID int, Bereich varchar(255), ITK varchar(255), email varchar(255), Tel varchar(255), " &
            "stellvertretung1 varchar(255), email1 varchar(255), Tel1 varchar(255), stellvertretung2 varchar(255), email2 varchar(255), Tel2 varchar(255));" &
            "INSERT INTO ITK VALUES (3, 'Server', 'Hans Muster', 'hm@example.org', '01', 'Eva Frei', 'ef@example.org', '02', 'Max Meier', 'mm@example.org', '03')," &
            "(1, 'Informatik', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL)," &
            "(2, 'Netz', 'Hans Muster', 'hm@example.org', '01', 'Eva Frei', 'ef@example.org', '02', 'Max Meier', 'mm@example.org', '03')", "Button7")

        Dim grouping = db.Query("SELECT GremiumGruppierungNr, GremiumNr FROM GremiumGruppierung WHERE Gruppierungsbegriff = 'Informatik'")(0)
        ' The grouping lands under Gremium 2.
        Assert.Equal(2, grouping("GremiumNr"))
        Dim areas = db.Query("SELECT Bereich, GremiumGruppierungNr FROM GremiumBereich ORDER BY Sortierung")
        ' Ordered by Sortierung, the areas come out as Netz then Server, following their IDs 2 and
        ' 3 rather than the insert order.
        Assert.Equal({"Netz", "Server"}, areas.Cast(Of DataRow)().Select(Function(r) r(0)))
        Assert.All(areas.Cast(Of DataRow)(), Sub(r) Assert.Equal(grouping(0), r(1)))
        Dim hans = Scalar("SELECT PersonNr FROM Person WHERE EMail = 'hm@example.org'")
        Dim max = Scalar("SELECT PersonNr FROM Person WHERE EMail = 'mm@example.org'")
        Dim netz = db.Query("SELECT g.RolleNr, g.PersonNr FROM GremiumPerson g JOIN GremiumBereich b ON b.GremiumBereichNr = g.GremiumBereichNr " &
            "WHERE b.Bereich = 'Netz' ORDER BY g.RolleNr")
        ' Each area gets its ITK and its first and second deputy as RolleNr 9, 10 and 11, in that
        ' order.
        Assert.Equal({9, 10, 11}, netz.Cast(Of DataRow)().Select(Function(r) r(0)))
        Assert.Equal({hans, 500, max}, netz.Cast(Of DataRow)().Select(Function(r) r(1)))
        ' Two areas with three people each give six GremiumPerson rows, while the people
        ' themselves are created once.
        Assert.Equal(6, Scalar("SELECT count(*) FROM GremiumPerson"))
        Assert.Equal(3, Scalar("SELECT count(*) FROM Person"))
    End Sub

    <Fact>
    Public Sub Insert_Installation_als_and_Typ_write_one_row_each()
        ' No Datafile or Connection click happens here; the globals set by this test's
        ' SqlServerStandIn already point at its database.
        Using f As New Form1
            f.Insert_Installation_als(301, 5)
            f.Insert_Installation_Typ(301, 6)
        End Using
        Assert.Equal(5, Scalar("SELECT InstallationalsTypNr FROM ApplikationInstallationAls WHERE ApplikationNr = 301"))
        Assert.Equal(6, Scalar("SELECT InstallationTypNr FROM ApplikationInstallationTyp WHERE ApplikationNr = 301"))
    End Sub
End Class
