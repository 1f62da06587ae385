Imports System.Reflection

''' <summary>
''' The jobs that the form offers enabled: Datafile, Connection and Produkte, through Form1.
''' </summary>
Public Class FormJobTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a new server and database, which also repoints the globals conn and connstr.
    ''' </summary>
    Private ReadOnly db As New SqlServerStandIn

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub Datafile_takes_the_chosen_file()
        ' The data file needs only the ProdukteDaten table, and Dialogs answers the Datafile
        ' button's open dialog with it.
        Dim file = Dialogs.DataFile(db.Folder, "CREATE TABLE ProdukteDaten (cbezeichnung varchar(255), Modul varchar(255))")
        Using f As New Form1, d As New Dialogs(f, file)
            f.Show()
            f.Button5.PerformClick()
            ' The chosen path lands in the global Datafilename and is shown in Label2.
            Assert.Equal(file, Datafilename)
            Assert.Equal(file, f.Label2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Connection_reads_the_connection_string_and_loads_the_protocol()
        ' A protocol row written before the Connection click must show up in the protocol the form
        ' loads.
        db.Query("INSERT INTO __Migr_ProdukteDB (Produkt, Migriert) VALUES ('Outlook', 1)")
        ' connstr is saved and then cleared, so the assertion proves Connection read the string
        ' from the file rather than keeping the value SqlServerStandIn set.
        Dim expected = connstr
        Dim file = Dialogs.ConnectionFile(db.Folder)
        connstr = ""
        Using f As New Form1, d As New Dialogs(f, file)
            f.Show()
            f.Button9.PerformClick()
            Assert.Equal(expected, connstr)
            Assert.Equal(expected, f.Label1.Text)
            ' MigrCheck is a private field, so it is read by reflection to reach the DomainTable
            ' the form loaded.
            Dim protocol As DomainTable = GetType(Form1).GetField("MigrCheck", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
            Assert.Contains(protocol.Tabledata.Tables(0).Rows.Cast(Of DataRow)(), Function(r) r("Produkt") = "Outlook")
        End Using
    End Sub

    ''' <summary>
    ''' Datafile, Connection, then Produkte, as a person would, answering the dialogs.
    ''' </summary>
    Private Sub RunProdukte(ByVal dataFile As String)
        ' Dialogs queues the data file and then the connection file, in the order the Datafile and
        ' Connection buttons open their dialogs. Produkte must finish without showing any message
        ' box.
        Using f As New Form1, d As New Dialogs(f, dataFile, Dialogs.ConnectionFile(db.Folder))
            f.Show()
            f.Button5.PerformClick()
            f.Button9.PerformClick()
            f.Button8.PerformClick()
            Assert.Empty(d.Messages)
        End Using
    End Sub

    Private Function Protocol(ByVal produkt As String) As DataRow
        ' The product name is pasted into the SQL. (0) takes the first protocol row for that
        ' product and fails with an index error if none was written.
        Return db.Query("SELECT * FROM __Migr_ProdukteDB WHERE Produkt = '" & produkt & "'")(0)
    End Function

    <Fact>
    Public Sub Produkte_writes_the_protocol_for_one_none_and_several_matches()
        ' Word matches application 101 and Visio matches none. The Excel row carries Modul 'Excel
        ' 2007' and is recorded under that name as having more than one entry, with Migriert
        ' False.
        db.Query("INSERT INTO Applikation (ApplikationNr, Bezeichnung) VALUES (101, 'Word'), (102, 'Excel'), (103, 'Excel 2007'), (104, 'Office')")
        RunProdukte(Dialogs.DataFile(db.Folder, "CREATE TABLE ProdukteDaten (cbezeichnung varchar(255), Modul varchar(255));" &
            "INSERT INTO ProdukteDaten VALUES ('Word', NULL), ('Visio', ''), ('Excel', 'Excel 2007')"))

        Assert.Equal(True, Protocol("Word")("Migriert"))
        Assert.Equal(101, Protocol("Word")("Applikationnr"))
        Assert.Equal("Applikation Migriert", Protocol("Word")("Bemerkung"))
        Assert.Equal(False, Protocol("Visio")("Migriert"))
        Assert.Equal("Keine Applikation im ITSM gefunden", Protocol("Visio")("Bemerkung"))
        Assert.Equal(False, Protocol("Excel 2007")("Migriert"))
        Assert.Equal("Mehr als ein Eintrag in der Produkte-DB vorhanden", Protocol("Excel 2007")("Bemerkung"))
    End Sub

    <Fact>
    Public Sub Produkte_rerun_leaves_migrated_products_alone_and_updates_the_others()
        db.Query("INSERT INTO Applikation (ApplikationNr, Bezeichnung) VALUES (201, 'Access')")
        Dim file = Dialogs.DataFile(db.Folder, "CREATE TABLE ProdukteDaten (cbezeichnung varchar(255), Modul varchar(255));" &
            "INSERT INTO ProdukteDaten VALUES ('Access', NULL), ('Project', NULL)")
        RunProdukte(file)
        ' The Access row's Mutationsdatum from the first run is kept to check that the second run
        ' leaves migrated rows alone.
        Dim migrated = Protocol("Access")("Mutationsdatum")
        Assert.Equal("Keine Applikation im ITSM gefunden", Protocol("Project")("Bemerkung"))

        db.Query("INSERT INTO Applikation (ApplikationNr, Bezeichnung) VALUES (202, 'Project')")
        ' The short sleep makes any rewritten Mutationsdatum differ from the saved one, so an
        ' equal value means the row was not touched.
        Threading.Thread.Sleep(20)
        RunProdukte(file)
        Assert.Equal(migrated, Protocol("Access")("Mutationsdatum"))
        Assert.Equal(True, Protocol("Project")("Migriert"))
        Assert.Equal(202, Protocol("Project")("Applikationnr"))
        ' The rerun updates Project's existing protocol row instead of adding a second one.
        Assert.Equal(1, db.Query("SELECT Produkt FROM __Migr_ProdukteDB WHERE Produkt = 'Project'").Count)
    End Sub
End Class
