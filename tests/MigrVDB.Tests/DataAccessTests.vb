Imports MigrVDB.QUAVAREL.VV.DB

''' <summary>
''' The table classes, the key table and DomainTable through Mono's SqlClient and the stand-in.
''' </summary>
Public Class DataAccessTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own SqlServerStandIn, so every test starts with a new database, and the
    ''' globals conn and connstr that the table classes and DomainTable read point at it.
    ''' </summary>
    Private ReadOnly db As New SqlServerStandIn

    ''' <summary>
    ''' Dispose runs after each test. It kills the server process and deletes its folder, so no data
    ''' carries over to the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub Table_class_inserts_selects_updates_and_deletes_one_row()
        ' The stamp has no fractional seconds, and it is later compared exactly with the value
        ' read back from the database.
        Dim stamp As New DateTime(2009, 2, 12, 13, 45, 30)
        Dim e As New clsVertragsereignis With {.cpMainConnectionProvider = conn, .iEreignisNr = 7, .sBezeichnung = "Wartung",
            .fBetrag = 1234.5, .bInklMwSt = True, .daDatum = stamp, .iVorlaufzeit = 30}
        ' Insert, SelectOne, SelectAll and Delete are called here with no OpenConnection around
        ' them. Only Update below is bracketed by OpenConnection and CloseConnection(True).
        e.Insert()

        ' A second object carries only the key iEreignisNr = 7, so SelectOne must fill the other
        ' fields from the stored row. Columns never set, such as Beschreibung and Ende, come back
        ' null and are read through IsNull.
        Dim loaded As New clsVertragsereignis With {.cpMainConnectionProvider = conn, .iEreignisNr = 7}
        loaded.SelectOne()
        Assert.Equal("Wartung", loaded.sBezeichnung.Value)
        Assert.Equal(1234.5, loaded.fBetrag.Value)
        Assert.True(loaded.bInklMwSt.Value)
        Assert.Equal(stamp, loaded.daDatum.Value)
        Assert.True(loaded.sBeschreibung.IsNull)
        Assert.True(loaded.daEnde.IsNull)

        ' Only sBeschreibung changes before Update, and the row checks show that the other loaded
        ' columns are written back unchanged.
        loaded.sBeschreibung = "jaehrlich"
        conn.OpenConnection()
        loaded.Update()
        conn.CloseConnection(True)
        ' SelectAll returns a DataTable; with one row inserted, Rows(0) is that row, read by
        ' column name.
        Dim row = loaded.SelectAll().Rows(0)
        Assert.Equal("jaehrlich", row("Beschreibung"))
        Assert.Equal("Wartung", row("Bezeichnung"))
        Assert.Equal(30, row("Vorlaufzeit"))

        ' After Delete the table holds no rows, so the delete by key removed the one inserted row.
        loaded.Delete()
        Assert.Equal(0, loaded.SelectAll().Rows.Count)
    End Sub

    <Fact>
    Public Sub Get_dbkey_counts_on_per_table_whatever_the_letter_case()
        ' get_dbkey counts per table name, ignoring case. The three GremiumBereich calls give
        ' first, first+1 and first+2. The ApplikationKontakt calls keep their own counter, so the
        ' fourth GremiumBereich call still gives first+3.
        Dim keys As New clsMyKey_Tabelle With {.cpMainConnectionProvider = conn}
        Dim first = keys.get_dbkey("GremiumBereich")
        Assert.Equal(first + 1, keys.get_dbkey("Gremiumbereich"))
        Assert.Equal(first + 2, keys.get_dbkey("GREMIUMBEREICH"))
        Dim other = keys.get_dbkey("ApplikationKontakt")
        Assert.Equal(other + 1, keys.get_dbkey("applikationkontakt"))
        Assert.Equal(first + 3, keys.get_dbkey("GremiumBereich"))
    End Sub

    <Fact>
    Public Sub DomainTable_loads_the_protocol_and_saves_added_and_changed_rows()
        ' Key 0 and an empty value load the whole __Migr_ProdukteDB protocol into Tabledata, and
        ' the new database has no rows in it.
        Dim protocol As New DomainTable("__Migr_ProdukteDB", 0, "")
        Dim table = protocol.Tabledata.Tables(0)
        Assert.Equal(0, table.Rows.Count)
        ' The row is added through the DataTable and saved once, then changed and saved again. The
        ' reload finds one row, so the second Save_Data updates the row rather than inserting a
        ' copy.
        Dim row = table.NewRow()
        row("Produkt") = "Word" : row("Migriert") = False : row("Produkt_ITSM") = "" : row("Applikationnr") = 0
        row("Bemerkung") = "Keine Applikation im ITSM gefunden" : row("Mutationsdatum") = Now
        table.Rows.Add(row)
        protocol.Save_Data()
        row("Migriert") = True : row("Applikationnr") = 12 : row("Bemerkung") = "Applikation Migriert"
        protocol.Save_Data()

        ' A new DomainTable reads from the database, not from the in-memory table edited above.
        Dim reloaded = New DomainTable("__Migr_ProdukteDB", 0, "").Tabledata.Tables(0).Rows
        Assert.Equal(1, reloaded.Count)
        Assert.Equal(True, reloaded(0)("Migriert"))
        Assert.Equal(12, reloaded(0)("Applikationnr"))
        Assert.Equal("Applikation Migriert", reloaded(0)("Bemerkung"))

        ' Dialogs(Nothing) with no files only answers message boxes. A missing pr_Land_selectall
        ' leaves Tabledata with no tables and shows exactly one box holding the server's error
        ' text.
        Using d As New Dialogs(Nothing)
            Assert.Empty(New DomainTable("Land", 0, "").Tabledata.Tables)
            Assert.Contains("Could not find stored procedure 'pr_Land_selectall'.", Assert.Single(d.Messages))
        End Using
    End Sub
    <Fact>
    Public Sub DomainTable_bottom_table_loads_send_the_key_the_employee_and_the_callers_Fokus_or_0()
        ' The procedure echoes @Fokus and @mitarbeiternr as columns, so the test can see what
        ' DomainTable sent. @Fokus = 0 turns off the KontakttypNr filter.
        db.Query("CREATE PROCEDURE pr_ApplikationKontakt_selectall_bottomtable @iErrorCode int, @Fokus int, @KeyValue varchar(255), @mitarbeiternr varchar(255) AS " &
                 "SELECT ApplikationKontaktnr, @Fokus AS Fokus, @mitarbeiternr AS Mitarbeiternr FROM ApplikationKontakt WHERE Applikationnr = @KeyValue AND (@Fokus = 0 OR KontakttypNr = @Fokus)")
        db.Query("INSERT INTO ApplikationKontakt (ApplikationKontaktnr, Applikationnr, KontakttypNr) VALUES (1, 5, 2), (2, 5, 3), (3, 6, 3)")

        ' The four-argument form sends Fokus 3, key "5" and employee 7. Only row 2 has
        ' Applikationnr 5 and KontakttypNr 3, and the employee arrives as the varchar "7".
        Dim fokus = New DomainTable("ApplikationKontakt", 3, "5", 7).Tabledata.Tables("Domaintable").Rows
        Assert.Equal(1, fokus.Count)
        Assert.Equal(2, fokus(0)("ApplikationKontaktnr"))
        Assert.Equal(3, fokus(0)("Fokus"))
        Assert.Equal("7", fokus(0)("Mitarbeiternr"))

        ' The three-argument form has no Fokus and sends 0, so both rows with Applikationnr 5
        ' return and the employee 8 arrives as "8".
        Dim rollen = New DomainTable("ApplikationKontakt", "5", 8).Tabledata.Tables("Domaintable").Rows
        Assert.Equal({1, 2}, rollen.Cast(Of DataRow)().Select(Function(r) CInt(r("ApplikationKontaktnr"))))
        Assert.All(rollen.Cast(Of DataRow)(), Sub(r) Assert.Equal(0, r("Fokus")))
        Assert.All(rollen.Cast(Of DataRow)(), Sub(r) Assert.Equal("8", r("Mitarbeiternr")))

        ' Both bottom-table forms call pr_Land_selectall_bottomtable. Each leaves no tables and
        ' shows its own box, two messages in all.
        Using d As New Dialogs(Nothing)
            Assert.Empty(New DomainTable("Land", 3, "5", 7).Tabledata.Tables)
            Assert.Empty(New DomainTable("Land", "5", 8).Tabledata.Tables)
            Assert.Equal(2, d.Messages.Count)
            Assert.All(d.Messages, Sub(m) Assert.Contains("Could not find stored procedure 'pr_Land_selectall_bottomtable'.", m))
        End Using
    End Sub

    <Fact>
    Public Sub MdbClass_Update_writes_changed_added_and_deleted_rows_back_to_the_data_file()
        ' Dialogs.DataFile makes an SQLite file with an .mdb name, and that file is what
        ' mdbConnectClass opens here.
        Dim file = Dialogs.DataFile(db.Folder, "CREATE TABLE Produkte (Nr int PRIMARY KEY, Produkt varchar(255)); " &
                                    "INSERT INTO Produkte VALUES (1, 'Word'); INSERT INTO Produkte VALUES (2, 'Excel');")
        ' SqlToTable returns an object holding the DataTable and an Update that writes edits back;
        ' here it gets one change, one delete and one add.
        Dim result = New mdbConnectClass(file).SqlToTable("SELECT Nr, Produkt FROM Produkte", "Produkte")
        result.DataTable.Rows(0)("Produkt") = "Winword"
        result.DataTable.Rows(1).Delete()
        result.DataTable.Rows.Add(3, "Visio")
        result.Update()

        ' A new mdbConnectClass, reading ordered by Nr, shows row 1 renamed, row 2 gone and row 3
        ' added.
        Dim again = New mdbConnectClass(file).SqlToTable("SELECT Nr, Produkt FROM Produkte ORDER BY Nr", "Produkte").DataTable.Rows
        Assert.Equal({"1 Winword", "3 Visio"}, again.Cast(Of DataRow)().Select(Function(r) r("Nr") & " " & r("Produkt")))
    End Sub
End Class
