Imports MigrVDB.QUAVAREL.VV.DB

''' <summary>
''' The table classes, the key table and DomainTable through Mono's SqlClient and the stand-in.
''' </summary>
Public Class DataAccessTests
    Implements IDisposable

    Private ReadOnly db As New SqlServerStandIn

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub Table_class_inserts_selects_updates_and_deletes_one_row()
        Dim stamp As New DateTime(2009, 2, 12, 13, 45, 30)
        Dim e As New clsVertragsereignis With {.cpMainConnectionProvider = conn, .iEreignisNr = 7, .sBezeichnung = "Wartung",
            .fBetrag = 1234.5, .bInklMwSt = True, .daDatum = stamp, .iVorlaufzeit = 30}
        e.Insert()

        Dim loaded As New clsVertragsereignis With {.cpMainConnectionProvider = conn, .iEreignisNr = 7}
        loaded.SelectOne()
        Assert.Equal("Wartung", loaded.sBezeichnung.Value)
        Assert.Equal(1234.5, loaded.fBetrag.Value)
        Assert.True(loaded.bInklMwSt.Value)
        Assert.Equal(stamp, loaded.daDatum.Value)
        Assert.True(loaded.sBeschreibung.IsNull)
        Assert.True(loaded.daEnde.IsNull)

        loaded.sBeschreibung = "jaehrlich"
        conn.OpenConnection()
        loaded.Update()
        conn.CloseConnection(True)
        Dim row = loaded.SelectAll().Rows(0)
        Assert.Equal("jaehrlich", row("Beschreibung"))
        Assert.Equal("Wartung", row("Bezeichnung"))
        Assert.Equal(30, row("Vorlaufzeit"))

        loaded.Delete()
        Assert.Equal(0, loaded.SelectAll().Rows.Count)
    End Sub

    <Fact>
    Public Sub Get_dbkey_counts_on_per_table_whatever_the_letter_case()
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
        Dim protocol As New DomainTable("__Migr_ProdukteDB", 0, "")
        Dim table = protocol.Tabledata.Tables(0)
        Assert.Equal(0, table.Rows.Count)
        Dim row = table.NewRow()
        row("Produkt") = "Word" : row("Migriert") = False : row("Produkt_ITSM") = "" : row("Applikationnr") = 0
        row("Bemerkung") = "Keine Applikation im ITSM gefunden" : row("Mutationsdatum") = Now
        table.Rows.Add(row)
        protocol.Save_Data()
        row("Migriert") = True : row("Applikationnr") = 12 : row("Bemerkung") = "Applikation Migriert"
        protocol.Save_Data()

        Dim reloaded = New DomainTable("__Migr_ProdukteDB", 0, "").Tabledata.Tables(0).Rows
        Assert.Equal(1, reloaded.Count)
        Assert.Equal(True, reloaded(0)("Migriert"))
        Assert.Equal(12, reloaded(0)("Applikationnr"))
        Assert.Equal("Applikation Migriert", reloaded(0)("Bemerkung"))
    End Sub
End Class
