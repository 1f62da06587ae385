' Migrates records from a data file opened through mdbConnectClass into SQL tables, one kind of
' record per button: contracts with their partners, applications with their groups and lookup
' entries, staff, software-portfolio settings, IT-coordinator areas and a product migration
' protocol. Each handler loads one source table into ds and walks its rows. For each row it looks
' up existing target rows with parameterized SqlClient queries on conn and, when none matches,
' takes a key from clsMyKey_Tabelle and inserts a new entity. Helper methods read the current
' source row from the form fields dr and drakt rather than from parameters, so each loop sets
' those fields before calling them. The connection string (Button4 or Button9) and the data file
' name (Button5) have to be chosen before any import button is clicked.
Imports System.io
Imports MyNameSpace
Imports MigrVDB.QUAVAREL.VV.DB
Imports MigrVDB.QUAVAREL.VV.Sysadmin

''' <summary>
''' Keeps the migration state in form fields, so values such as the current row, the last created
''' group number or the running sort counters carry over from one helper call to the next, and also
''' from one button click to the next.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Holds only the table most recently loaded by one of the Get_..._Data methods, because each
    ''' of them clears ds first; every import loop reads ds.Tables(0).
    ''' </summary>
    Private ds As New DataSet
    Private vertragspartnernr As Int32
    ''' <summary>
    ''' These entity instances are reused: Add_Vertragspartner, Insert_Vertragselement and
    ''' Add_Applikation overwrite each property they set on every call instead of creating a new
    ''' object per row.
    ''' </summary>
    Private vp As New clsVertragspartner
    Private ve As New clsVertragselement
    Private Parentid As Int32
    Private Applikation As String
    Private Modul As String
    ''' <summary>
    ''' Current and following row of the application list in Load_Appl; the Get_ lookup helpers read
    ''' their search values from drakt.
    ''' </summary>
    Private drakt As DataRow
    Private drnext As DataRow
    Private drprev As DataRow
    Private ap As New clsApplikation
    ''' <summary>
    ''' Running sort positions for Insert_Gruppierung and Insert_Bereich. They start at 0 and are
    ''' not reset between clicks of Button7, so a second run continues numbering where the first
    ''' stopped.
    ''' </summary>
    Private reihenfolge As Integer = 0
    Private reihenfolge1 As Integer = 0
    ''' <summary>
    ''' Number of the grouping created last by Insert_Gruppierung; Insert_Bereich attaches each
    ''' following area to it.
    ''' </summary>
    Private Gruppierungnr As Integer
    ''' <summary>
    ''' Number of the area created last by Insert_Bereich; Insert_Person links the coordinators of
    ''' the same source row to it.
    ''' </summary>
    Private bereichnr As Integer
    ''' <summary>
    ''' Application entity used by Button8 and Update_Data; Button6 declares its own local appl that
    ''' hides this field.
    ''' </summary>
    Private appl As New clsApplikation
    ''' <summary>
    ''' Row read by Insert_Beschreibung, Insert_Vertragselement, Add_Applikation, Update_Data and
    ''' the Button8 loop. Loops that declare a local dr As DataRow leave this field unchanged.
    ''' </summary>
    Private dr As DataRow
    ''' <summary>
    ''' Values of the protocol entry that Insert_Update_MigrCheck writes; Button8 sets all four
    ''' before each call.
    ''' </summary>
    Private Protokoll_Produkt As String
    Private Protokoll_Applnr As Integer
    Private Protokoll_Migriert As Boolean
    Private Protokoll_Bemerkung As String
    ''' <summary>
    ''' Protocol table created by Button9. It stays Nothing until then, so Button8 depends on
    ''' Button9 having run.
    ''' </summary>
    Private MigrCheck As DomainTable
    ''' <summary>
    ''' Imports contracts by loading the contract table into ds and writing one contract element per
    ''' row.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        conn.sConnectionString = connstr

        ' The contract table must be loaded first, because load_vdb iterates whatever ds.Tables(0)
        ' holds.
        Get_Vertragsdata_Data()
        load_vdb()
        MsgBox("fertig")
    End Sub
    ''' <summary>
    ''' Rewrites the file with Verify_CSV, then fills ds from the rewritten copy. The copy's name is
    ''' the original name with _for_Input.csv appended, so data.csv becomes data.csv_for_Input.csv.
    ''' </summary>
    Private Sub Read_CSV(ByVal filename As String)
        conn.sConnectionString = connstr
        Verify_CSV(filename)
        Dim csvda As New CSVDataAdapter(filename & "_for_Input.csv", True, ";"c)
        csvda.Fill(ds)
    End Sub

    Public Sub load_vdb()
        ' The connection is opened before the loop; each insert helper opens it again and closes
        ' it after its own insert.
        conn.OpenConnection()

        ' For Each assigns the form field dr, not a local, and Insert_Vertragselement and
        ' Insert_Beschreibung read the current row through that field.
        For Each dr In ds.Tables(0).Rows
            ' A partner is created only when the name lookup returns 0, so rows naming the same
            ' partner share one partner number.
            vertragspartnernr = Check_Vertragspartner(dr("Vertragspartner").ToString())
            If vertragspartnernr = 0 Then vertragspartnernr = Add_Vertragspartner(dr("Vertragspartner").ToString())
            Insert_Vertragselement(vertragspartnernr)
        Next
    End Sub
    ''' <summary>
    ''' Joins physical lines into logical records, where a record ends with a line whose trimmed
    ''' text ends in EOL. Lines before the closing one are joined with " ;" and the closing line is
    ''' appended directly. For example the lines "a", "b" and "cEOL" become "a ;bcEOL", while a line
    ''' already ending in EOL is copied unchanged.
    ''' </summary>
    Private Sub Verify_CSV(ByVal filename As String)
        Dim sr As New StreamReader(filename)
        Dim sw As New StreamWriter(filename & "_for_Input.csv")
        Dim line As String
        Dim content As String
        Do While sr.EndOfStream = False
            line = sr.ReadLine
            line = Trim(line)

            If Strings.Right(line, 3) <> "EOL" Then
                content = ""
                ' The end of the stream also stops the loop, so a trailing record without EOL is
                ' still written, ending with the last line read.
                Do While Strings.Right(line, 3) <> "EOL" And sr.EndOfStream = False
                    If content <> "" Then
                        content = content & " ;" & line
                    Else
                        content = line
                    End If
                    line = sr.ReadLine
                    line = Trim(line)
                Loop
                content = content & line
                sw.WriteLine(content)
            Else
                sw.WriteLine(line)
            End If
        Loop
        ' The writer is flushed and closed here, before Read_CSV opens the output file for the
        ' adapter.
        sw.Flush()

        sw.Close()
        sr.Close()
    End Sub
    ''' <summary>
    ''' Returns the number of the first partner whose NameZ1 equals the name exactly, or 0 when none
    ''' matches. After an exception the message box is shown and the function ends without a Return,
    ''' so the caller gets 0 and creates a new partner.
    ''' </summary>
    Private Function Check_Vertragspartner(ByVal Vertragspartner As String) As Int32
        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)

        scmd.CommandText = "select vertragspartnernr from vertragspartner where NameZ1=@NameZ1"
        scmd.Parameters.AddWithValue("@NameZ1", Vertragspartner)
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
                Return 0
            End If
        Catch ex As Exception
            MsgBox("Check-Vertragspartner: " & Vertragspartner & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Creates a partner with only NameZ1 filled, all other text fields empty, active and at
    ''' security level 0. It returns the key so the caller can link the contract element to it.
    ''' </summary>
    Public Function Add_Vertragspartner(ByVal Vertragspartnername As String) As Integer
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        ' The key is fetched from the key table before the row is inserted, and the same value is
        ' written into the entity and returned.
        Dim key = keys.get_dbkey("Vertragspartner")
        keys.Dispose()
        Me.vp.iVertragspartnerNr = key
        Me.vp.sNameZ1 = Vertragspartnername
        Me.vp.sNameZ2 = ""
        Me.vp.sStrasse = ""
        Me.vp.sPostfach = ""
        Me.vp.sPLZ = ""
        Me.vp.sOrt = ""
        Me.vp.sTelefon = ""
        Me.vp.sTelefax = ""
        Me.vp.sEMail = ""
        Me.vp.sInternet = ""
        Me.vp.sBemerkung = ""
        Me.vp.bAktiv = True
        Me.vp.daErstellt_am = Now
        Me.vp.daMutiert_am = Now
        Me.vp.iMutierer = 1
        Me.vp.iSecurityLevelNr = 0
        Me.vp.cpMainConnectionProvider = conn

        conn.OpenConnection()
        Me.vp.Insert()
        conn.CloseConnection(True)
        Return key
    End Function
    ''' <summary>
    ''' Builds one contract element from the row in dr and inserts it. All date fields start as SQL
    ''' null, and a date column that IsDate accepts fills its field; otherwise its raw text goes
    ''' into the description. Most other source columns are not mapped to fields but are appended to
    ''' sBeschreibung as labelled lines.
    ''' </summary>
    Public Function Insert_Vertragselement(ByVal vertragspartnernr As Integer)
        Dim beschreibung As String = ""
        Me.ve.cpMainConnectionProvider = conn
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("Vertragselement")
        keys.Dispose()
        Me.ve.iVertragselementnr = key
        Me.ve.iParentID = 0
        ' Null is set on every date so that a date from the previous row, left in the reused ve
        ' object, does not carry over.
        Me.ve.daVersionsdatum = SqlTypes.SqlDateTime.Null
        Me.ve.daVertragsbeginn = SqlTypes.SqlDateTime.Null
        Me.ve.daVertragsablauf = SqlTypes.SqlDateTime.Null
        Me.ve.daMindestvertragsdauer_bis = SqlTypes.SqlDateTime.Null
        Me.ve.daUnterzeichnet_am = SqlTypes.SqlDateTime.Null
        Me.ve.daGekuendigt_am = SqlTypes.SqlDateTime.Null
        Me.ve.daGekuendigt_per = SqlTypes.SqlDateTime.Null
        Me.ve.bAktiv = True
        Me.ve.daErstellt_am = Now
        Me.ve.daMutiert_am = Now
        Me.ve.iMutierer = 1
        Me.ve.iSecurityLevelNr = 0
        Me.ve.cpMainConnectionProvider = conn
        Me.ve.iApplikationNr = 0
        Me.ve.iLizenztypnr = 0
        ' Missing text columns become empty strings, so a DBNull never reaches the string
        ' properties.
        If dr("Vertragsnummer") IsNot DBNull.Value Then
            Me.ve.sNummer = dr("Vertragsnummer").ToString()
        Else
            Me.ve.sNummer = ""
        End If
        If dr("Version") IsNot DBNull.Value Then
            Me.ve.sVersion = dr("Version").ToString()
        Else
            Me.ve.sVersion = ""
        End If
        If dr("Vertragsbezeichnung") IsNot DBNull.Value Then
            Me.ve.sBezeichnung = dr("Vertragsbezeichnung").ToString()
        Else
            Me.ve.sBezeichnung = ""
        End If
        Me.ve.iVertragspartnerNr = vertragspartnernr
        ' Every migrated element gets contract type 4, and application number and licence type 0.
        Me.ve.iVertragstypNr = 4
        ' The order of these calls is the order of the lines in the description.
        Insert_Beschreibung(beschreibung, "Leistungsart")
        Insert_Beschreibung(beschreibung, "KST_Projektnummer")
        Insert_Beschreibung(beschreibung, "Konto")
        Insert_Beschreibung(beschreibung, "BP_NOVA")
        Insert_Beschreibung(beschreibung, "BP_in_2008")
        Insert_Beschreibung(beschreibung, "BP_in_2009")
        Insert_Beschreibung(beschreibung, "Zahlungsplan_2008")
        Insert_Beschreibung(beschreibung, "Zahlungsplan_2008_1")
        Insert_Beschreibung(beschreibung, "Zahlungsplan_2008_2")
        Insert_Beschreibung(beschreibung, "Bemerkungen")
        Insert_Beschreibung(beschreibung, "Bereits_in_2008_bezahlt")
        Insert_Beschreibung(beschreibung, "Bemerkung")
        Insert_Beschreibung(beschreibung, "Zahlungsplan_2009")
        Insert_Beschreibung(beschreibung, "Bemerkungen_1")
        Insert_Beschreibung(beschreibung, "Zahlungsplan_2010")
        Insert_Beschreibung(beschreibung, "Zahlungsplan_2011")
        Insert_Beschreibung(beschreibung, "Zahlungsplan_2012")
        ' A Vertragsdatum holding a valid date sets daUnterzeichnet_am and adds no description
        ' line. Free text there keeps the date null and is written as a padded Vertragsdatum line
        ' holding that text.
        If IsDate(dr("Vertragsdatum")) Then
            Me.ve.daUnterzeichnet_am = CDate(dr("Vertragsdatum"))
        Else
            Insert_Beschreibung(beschreibung, "Vertragsdatum")
        End If
        If IsDate(dr("Vertragsbeginn")) Then
            Me.ve.daVertragsbeginn = CDate(dr("Vertragsbeginn"))
        Else
            Insert_Beschreibung(beschreibung, "Vertragsbeginn")
        End If
        If IsDate(dr("Vertragsende")) Then
            Me.ve.daVertragsablauf = CDate(dr("Vertragsende"))
        Else
            Insert_Beschreibung(beschreibung, "Vertragsende")
        End If
        Insert_Beschreibung(beschreibung, "Vertragsende_Jahr")
        Insert_Beschreibung(beschreibung, "Kuendigungsfrist")
        Insert_Beschreibung(beschreibung, "Kuendigungstermin")
        Insert_Beschreibung(beschreibung, "Erinnerungsfunktion")
        Insert_Beschreibung(beschreibung, "FRAGEN _Bemerkungen")
        Insert_Beschreibung(beschreibung, "Erfassungsdatum_Aenderungsdatum")
        Insert_Beschreibung(beschreibung, "Ansprechpersonen_QUAVAREL")
        ' Only a Status of INAKTIV, in any letter case, deactivates the element; an empty or any
        ' other status keeps it active.
        If dr("Status") IsNot DBNull.Value Then
            If UCase(dr("Status")) = "INAKTIV" Then
                Me.ve.bAktiv = False
            Else
                Me.ve.bAktiv = True
            End If
        Else
            Me.ve.bAktiv = True
        End If
        ' The description is assigned after all Insert_Beschreibung calls, including those for
        ' unparsable dates, so it holds every line.
        Me.ve.sBeschreibung = beschreibung
        conn.OpenConnection()
        Me.ve.Insert()
        conn.CloseConnection(True)

    End Function
    ''' <summary>
    ''' Appends one line "- label: value" plus CRLF to beschreibung, which is passed ByRef so
    ''' successive calls accumulate. The label is the column name padded with spaces to 25
    ''' characters so the values line up; "Konto" gets 20 spaces, and names of 25 characters or more
    ''' stay as they are. A DBNull value yields the label with nothing after the colon.
    ''' </summary>
    Private Sub Insert_Beschreibung(ByRef beschreibung As String, ByVal columnname As String)
        Dim beschriftung As String = columnname
        Do While Len(beschriftung) < 25
            beschriftung = beschriftung & " "
        Loop

        If dr(columnname) IsNot DBNull.Value Then
            beschreibung = beschreibung & "- " & beschriftung & ": " & dr(columnname).ToString() & vbCrLf
        Else
            beschreibung = beschreibung & "- " & beschriftung & ": " & vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Imports the application list, using the same connection and data file settings as the other
    ''' buttons.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        conn.sConnectionString = connstr
        Get_Appl_Data()
        Load_Appl()
        MsgBox("Fertig")
    End Sub
    ''' <summary>
    ''' Walks the application list by index so the next row can be inspected. If a row's
    ''' Applikationen equals the next row's, the row is a module of a group: the group is looked up
    ''' or created with parent 0, and the module is added under it. Otherwise the row is added under
    ''' an existing group of that name, or as a top-level application when none exists.
    ''' </summary>
    Private Sub Load_Appl()
        conn.OpenConnection()
        Dim i As Int32 = 0

        For i = 0 To ds.Tables(0).Rows.Count - 1

            drakt = ds.Tables(0).Rows(i)
            ' Rows after an EOF marker are never processed, because Exit Sub leaves the loop.
            If drakt("Applikationen").ToString() = "EOF" Then Exit Sub
            Try
                ' On the last row Rows(i + 1) throws, and the row is compared with itself, so it
                ' takes the group branch.
                drnext = ds.Tables(0).Rows(i + 1)
            Catch
                drnext = drakt
            End Try
            ' The Get_ lookup helpers read drakt while Add_Applikation and Insert_Beschreibung
            ' read dr, so both point at the same row.
            dr = drakt
            If drakt("Applikationen") = "" And _
                dr("Modul").ToString() = "" Then dr("Modul") = dr("Applikationen").ToString()
            ' Filling a blank group name from the current row carries the name down a block of
            ' rows. For rows (A, m1), (blank, m2), (C, x), row 0 copies A into its blank successor
            ' and adds group A with module m1. Row 1 now holds A, differs from C, finds group A
            ' and adds m2 under it.
            If drnext("Applikationen").ToString() = "" Then drnext("Applikationen") = drakt("Applikationen").ToString()
            If drakt("Applikationen").ToString() = drnext("Applikationen").ToString() Then
                Parentid = Check_Applikationsgruppe(drakt("Applikationen").ToString())
                If Parentid = 0 Then
                    Parentid = Add_Applikation(drakt("Applikationen").ToString(), 0)
                    Add_Applikation(drakt("Modul").ToString(), Parentid)
                Else
                    Add_Applikation(drakt("Modul").ToString(), Parentid)
                End If
            Else
                Parentid = Check_Applikationsgruppe(drakt("Applikationen").ToString())
                If Parentid <> 0 Then
                    Add_Applikation(drakt("Modul").ToString(), Parentid)
                Else
                    ' Parentid is 0 here, so the application becomes top level.
                    Add_Applikation(drakt("Applikationen").ToString(), Parentid)
                End If

            End If

        Next i
    End Sub
    ''' <summary>
    ''' Returns the number of the first application whose bezeichnung equals the name, or 0. An
    ''' exception shows a message and also leaves the default 0.
    ''' </summary>
    Private Function Check_Applikationsgruppe(ByVal Applikation As String) As Int32
        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)

        scmd.CommandText = "select Applikationnr from applikation where bezeichnung=@bezeichnung"
        scmd.Parameters.AddWithValue("@bezeichnung", Applikation)
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
                Return 0
            End If
        Catch ex As Exception
            MsgBox("Check_Applikationsgruppe: " & Applikation & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()

        End Try


    End Function
    ''' <summary>
    ''' Creates one application from the current source row and returns its key, which Load_Appl
    ''' uses as parent for modules. The name and parent come from the arguments, and the Get_
    ''' helpers resolve or create responsibility, category, market area and RFC board. The remaining
    ''' source columns go into sKurzbeschreibung through Insert_Beschreibung.
    ''' </summary>
    Private Function Add_Applikation(ByVal applikation As String, ByVal parentid As Integer) As Integer
        Dim beschreibung As String = ""
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("Applikation")
        keys.Dispose()

        Me.ap.iApplikationNr = key
        Me.ap.sBezeichnung = applikation
        ' Column values are read from the whole row, so a group and its first module created from
        ' the same row share them.
        Me.ap.sPrioWiederanlauf = dr("Geschaeftsrelevanz").ToString()
        Me.ap.iApplikationVerantwortungNr = Get_Verantwortung()
        Me.ap.iApplikationKategorieNr = Get_Kategorie()
        Me.ap.iMarktbereichnr = Get_Marktbereich()
        Me.ap.iRfcBoardNr = Get_RFCBoard()
        Me.ap.iApplikationTeamnr = -1
        ' A team is looked up only for the responsibility IT&Projekte; any other value keeps -1.
        If drakt("Verantwortung").ToString() = "IT&Projekte" Then
            Me.ap.iApplikationTeamnr = Get_Team()
        End If

        '1 Geschäftsverantwortlicher
        '2 Stv. Geschäftsverantwortlicher
        '3 Fachunterstützung
        '4 Monitoring
        If Trim(dr("Key_User").ToString()) <> "" Then
            ' Each filled contact column is resolved to a person, who is created if necessary by
            ' Get_Kontakt. The person is then linked to the new key with the role number from the
            ' list above, before ap.Insert writes the application row.
            Dim piperson = Get_Kontakt(dr("Key_User"))
            Insert_Kontakt(key, piperson, 1)
        End If
        If Trim(dr("Key_User_STV").ToString()) <> "" Then
            Dim piperson = Get_Kontakt(dr("Key_User_STV"))
            Insert_Kontakt(key, piperson, 2)
        End If
        If Trim(dr("Fachunterstuetzung").ToString()) <> "" Then
            Dim piperson = Get_Kontakt(dr("Fachunterstuetzung"))
            Insert_Kontakt(key, piperson, 3)
        End If
        ' Insert_Beschreibung reads the row in dr, which Load_Appl sets to drakt.
        Insert_Beschreibung(beschreibung, "Modul")
        Insert_Beschreibung(beschreibung, "Avaloq-Umsystem")
        Insert_Beschreibung(beschreibung, "Appl-Migra-tions-Typ")
        Insert_Beschreibung(beschreibung, "Applikations-Aufruf")
        Insert_Beschreibung(beschreibung, "AD-Gruppe fuer TS-Publ")
        Insert_Beschreibung(beschreibung, "Applikations-Typ")
        Insert_Beschreibung(beschreibung, "TS Silo")
        ' The version goes into its own field instead of the description.
        Me.ap.sVersion = dr("SW Version").ToString()
        Insert_Beschreibung(beschreibung, "Source vorhanden")
        Insert_Beschreibung(beschreibung, "Bestehendes SW-Paket")
        Insert_Beschreibung(beschreibung, "Anpassen Bestehndes  SW-Paket")
        Insert_Beschreibung(beschreibung, "Bereitstellung SW Paket per")
        Insert_Beschreibung(beschreibung, "Appl-Server")
        Insert_Beschreibung(beschreibung, "DB-Server")
        Insert_Beschreibung(beschreibung, "WEB-Server")
        Insert_Beschreibung(beschreibung, "Zuteilung auf Silo")
        Insert_Beschreibung(beschreibung, "ICONs_ bestehend")
        Insert_Beschreibung(beschreibung, "ICONs_neu")
        Insert_Beschreibung(beschreibung, "Datenbank")
        Insert_Beschreibung(beschreibung, "Aufschaltung")
        Insert_Beschreibung(beschreibung, "Aussetzung nach TTD")
        Insert_Beschreibung(beschreibung, "Ergaenzung ISI")
        Insert_Beschreibung(beschreibung, "Ergaenzung ISI_1")
        Insert_Beschreibung(beschreibung, "Fragen und Abklaerungen")
        Insert_Beschreibung(beschreibung, "Verantwortung")
        Insert_Beschreibung(beschreibung, "Marktbereich")
        Insert_Beschreibung(beschreibung, "Abteilung")
        Insert_Beschreibung(beschreibung, "RFC")
        Me.ap.sKurzbeschreibung = beschreibung
        Me.ap.sDatenbankname = ""
        Me.ap.sAnzahl_Installationen = ""
        ' Parent 0 marks a top-level application; Load_Appl passes the group key for modules.
        Me.ap.iParentID = parentid
        Me.ap.iSecurityLevelNr = 0
        Me.ap.iTicketXPert_ApplikationKritikalitaetTypNr = 0
        Me.ap.iTicketXPert_ApplikationSMLTypNr = 0
        Me.ap.bAlsProdukt = False
        Me.ap.bNurLizenz = False
        Me.ap.bRAS = False
        Me.ap.bTicketXPert_AMAnzeigen = False
        Me.ap.bTicketXPert_WPIAnzeigen = False
        Me.ap.sTest_Abhaengigkeiten = ""
        Me.ap.sTest_Arbeitsplaetze = ""
        Me.ap.sTest_Aufwand = "0"
        Me.ap.sTest_Bemerkung = ""
        Me.ap.sTest_Bemerkung = ""
        Me.ap.bTicketXPertVerwendung = False
        Me.ap.sTicketXPert_Preis = ""
        Me.ap.sTicketXPert_Preis_Einmalig = ""
        Me.ap.bAktiv = True
        Me.ap.daErstellt_am = Now
        Me.ap.daMutiert_am = Now
        Me.ap.iMutierer = 1
        Me.ap.iSecurityLevelNr = 0
        Me.ap.cpMainConnectionProvider = conn

        conn.OpenConnection()
        Me.ap.Insert()
        conn.CloseConnection(True)
        Return key
    End Function
    ''' <summary>
    ''' Returns the number of the category named in Applikatios-Kategorie. When the query finds
    ''' nothing or throws, execution falls past the Try block and a category with that name is
    ''' created, so an unknown name is added rather than rejected.
    ''' </summary>
    Private Function Get_Kategorie() As Integer
        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)

        scmd.CommandText = "select ApplikationKategorieNr from applikationkategorie where bezeichnung=@bezeichnung"
        scmd.Parameters.AddWithValue("@bezeichnung", drakt("Applikatios-Kategorie").ToString())
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
            End If
        Catch ex As Exception
            MsgBox("Check_Applikationsgruppe: " & Applikation & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()

        End Try
        Dim k As New clsApplikationKategorie
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("ApplikationKategorie")

        k.iApplikationKategorieNr = key
        k.sBeschreibung = "Migriert"
        k.sBezeichnung = drakt("Applikatios-Kategorie").ToString()
        k.iMutierer = 1
        k.daErstellt_am = Now
        k.daMutier_am = Now
        k.bAktiv = True
        k.cpMainConnectionProvider = conn
        conn.OpenConnection()
        k.Insert()
        conn.CloseConnection(True)
        k.Dispose()
        keys.Dispose()
        Return key
    End Function
    ''' <summary>
    ''' Resolves the Verantwortung text to a grouping of gremium 3. When no row matches or the query
    ''' fails, it creates one with that term and sort order 0.
    ''' </summary>
    Private Function Get_Verantwortung() As Integer
        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)

        scmd.CommandText = "select GremiumGruppierungnr from GremiumGruppierung where GremiumNr=3 and Gruppierungsbegriff=@Gruppierungsbegriff"
        scmd.Parameters.AddWithValue("@Gruppierungsbegriff", drakt("Verantwortung").ToString())
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
            End If
        Catch ex As Exception
            MsgBox("Get_Verantwortung: " & Applikation & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()

        End Try
        Dim gg As New clsGremiumGruppierung
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("GremiumGruppierung")

        gg.iGremiumGruppierungNr = key
        gg.iGremiumNr = 3
        gg.iMutierer = 1
        gg.daErstellt_am = Now
        gg.daMutiert_am = Now
        gg.bAktiv = True
        gg.sGruppierungsbegriff = drakt("Verantwortung").ToString()
        gg.iReihenfolge = 0
        gg.sBeschreibung = "Verantwrotung - migriert"
        gg.cpMainConnectionProvider = conn
        conn.OpenConnection()
        gg.Insert()
        conn.CloseConnection(True)
        gg.Dispose()
        keys.Dispose()
        Return key
    End Function
    ''' <summary>
    ''' Resolves the market area to a grouping of gremium 4, creating it when missing in the same
    ''' way as Get_Verantwortung.
    ''' </summary>
    Private Function Get_Marktbereich() As Integer
        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)
        Dim command As String
        Dim begriff As String
        ' Substring(5, 11) takes the 11 characters at zero-based positions 5 to 15. When they read
        ' dialbereich, the responsibility text is used instead of the market area. Text shorter
        ' than 16 characters makes Substring throw, and the catch falls back to the market area.
        Try
            If drakt("Marktbereich").ToString().Substring(5, 11) = "dialbereich" Then
                begriff = drakt("Verantwortung").ToString()
            Else
                begriff = drakt("Marktbereich").ToString()
            End If
        Catch ex As Exception
            begriff = drakt("Marktbereich").ToString()
        End Try
        command = "select GremiumGruppierungNr from GremiumGruppierung where GremiumNr=4 and Gruppierungsbegriff=@Gruppierungsbegriff"

        scmd.CommandText = command
        scmd.Parameters.AddWithValue("@Gruppierungsbegriff", begriff)
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
            End If
        Catch ex As Exception
            MsgBox("Get_Verantwortung: " & Applikation & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()

        End Try
        Dim gg As New clsGremiumGruppierung
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("GremiumGruppierung")

        gg.iGremiumGruppierungNr = key
        gg.iGremiumNr = 4
        gg.iMutierer = 1
        gg.daErstellt_am = Now
        gg.daMutiert_am = Now
        gg.bAktiv = True
        ' The same choice is repeated, so the created grouping gets the term that was searched
        ' for.
        Try
            If drakt("Marktbereich").ToString().Substring(5, 11) = "dialbereich" Then
                gg.sGruppierungsbegriff = drakt("Verantwortung").ToString()
            Else
                gg.sGruppierungsbegriff = drakt("Marktbereich").ToString()
            End If
        Catch ex As Exception
            gg.sGruppierungsbegriff = drakt("Marktbereich").ToString()
        End Try
        gg.iReihenfolge = 0
        gg.sBeschreibung = "Marktbereich - migriert"
        gg.cpMainConnectionProvider = conn
        conn.OpenConnection()
        gg.Insert()
        conn.CloseConnection(True)
        gg.Dispose()
        keys.Dispose()
        Return key
    End Function
    ''' <summary>
    ''' Resolves the RFC text to an area of grouping 1, creating it with sort order 0 when missing.
    ''' </summary>
    Private Function Get_RFCBoard() As Integer
        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)

        scmd.CommandText = "select GremiumBereichNr from GremiumBereich where GremiumGruppierungNr=1 and Bereich=@Bereich"
        scmd.Parameters.AddWithValue("@Bereich", drakt("RFC").ToString())
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
            End If
        Catch ex As Exception
            MsgBox("Get_Verantwortung: " & Applikation & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()

        End Try
        Dim g As New clsGremiumBereich
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("GremiumBereich")

        g.iGremiumBereichNr = key
        g.iGremiumGruppierungNr = 1
        g.iMutierer = 1
        g.daErstellt_am = Now
        g.daMutiert_am = Now
        g.bAktiv = True
        g.sBereich = drakt("RFC").ToString()
        g.iSortierung = 0
        g.sBeschreibung = "RFCBoard - migriert"
        g.cpMainConnectionProvider = conn
        conn.OpenConnection()
        g.Insert()
        conn.CloseConnection(True)
        g.Dispose()
        keys.Dispose()
        Return key
    End Function
    ''' <summary>
    ''' Looks up the department as an area of grouping 3 and returns -1 when it is not found or the
    ''' query fails; unlike the other Get_ helpers it creates nothing.
    ''' </summary>
    Private Function Get_Team() As Integer
        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)

        scmd.CommandText = "select GremiumBereichNr from GremiumBereich where GremiumGruppierungnr=3 and Bereich=@Bereich"
        scmd.Parameters.AddWithValue("@Bereich", drakt("Abteilung").ToString())
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
            End If
        Catch ex As Exception
            MsgBox("Get_Verantwortung: " & Applikation & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()

        End Try
        Return -1

    End Function
    ''' <summary>
    ''' Splits the name at single spaces, taking the first token as first name and the second as
    ''' surname, so "A B" gives vorname A and name B. A single word leaves the surname empty because
    ''' a(1) throws and the catch keeps the empty string; a third token is ignored. The person is
    ''' searched by both parts and, when absent, created under partner 1 with empty address fields.
    ''' </summary>
    Private Function Get_Kontakt(ByVal Kontakt As String) As Integer
        Dim vorname = ""
        Dim name = ""
        If Trim(Kontakt) = "" Then
            name = ""
            vorname = ""
        Else
            Dim a = Split(Kontakt, " ")
            Try
                name = a(1)
            Catch ex As Exception
            End Try
            Try
                vorname = a(0)
            Catch ex As Exception
            End Try
        End If


        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)

        scmd.CommandText = "select personnr from person where Name=@Name and vorname=@vorname"
        scmd.Parameters.AddWithValue("@Name", name)
        scmd.Parameters.AddWithValue("@vorname", vorname)
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
            End If
        Catch ex As Exception
            MsgBox("Get_Kontakt: " & Applikation & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()

        End Try
        Dim p As New clsPerson
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("Person")

        p.iPersonNr = key
        p.iVertragspartnernr = 1
        p.sName = name
        p.sVorname = vorname

        p.sStrasse = ""
        p.sPostfach = ""
        p.sPlz = ""
        p.sOrt = ""
        p.sTelefon = ""
        p.sTelefax = ""
        p.sEMail = ""
        p.sInternet = ""
        p.sBemerkung = ""
        p.bAktiv = True
        p.daErstellt_am = Now
        p.daMutiert_am = Now
        p.iMutierer = 1
        p.iSecurityLevelNr = 0
        p.cpMainConnectionProvider = conn
        conn.OpenConnection()
        p.Insert()
        conn.CloseConnection(True)

        Return key
    End Function
    ''' <summary>
    ''' Links person kontaktnr to application appnr with contact type typ, marked external and with
    ''' the remark Migriert.
    ''' </summary>
    Private Sub Insert_Kontakt(ByVal appnr As Int32, ByVal kontaktnr As Integer, ByVal typ As Integer)
        Dim kontakt As New clsApplikationKontakt
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("ApplikationKontakt")
        keys.Dispose()
        kontakt.iApplikationKontaktnr = key
        kontakt.iApplikationnr = appnr
        kontakt.iKontakttypNr = typ
        kontakt.iPersonNr = kontaktnr
        kontakt.bIntern = False
        kontakt.sBemerkung = "Migriert"
        kontakt.bAktiv = True
        kontakt.daErstellt_am = Now
        kontakt.daMutiert_am = Now
        kontakt.iMutierer = 1
        kontakt.iSecurityLevelNr = 0
        kontakt.cpMainConnectionProvider = conn
        conn.OpenConnection()
        kontakt.Insert()
        conn.CloseConnection(True)
    End Sub

    ''' <summary>
    ''' Each Get_..._Data method clears ds and adds a copy of one table from the data file, so only
    ''' the latest loaded table is available as ds.Tables(0).
    ''' </summary>
    Public Sub Get_IT_Koordinatoren()
        Dim mdb As New mdbConnectClass(Datafilename)

        ' Ordering by ID keeps each group row ahead of its area rows, which Button7 relies on.
        Dim SQL As String = "SELECT * FROM ITK order by ID"
        Dim result = mdb.SqlToTable(SQL, "ITK")
        ds.Tables.Clear()
        ds.Tables.Add(result.DataTable.Copy)
    End Sub
    Public Sub Get_Vertragsdata_Data()
        Dim mdb As New mdbConnectClass(Datafilename)

        Dim SQL As String = "SELECT * FROM Vertragsdatenbank"
        Dim result = mdb.SqlToTable(SQL, "Vertragsdatenbank")
        ds.Tables.Clear()
        ds.Tables.Add(result.DataTable.Copy)
    End Sub
    Public Sub Get_Appl_Data()
        Dim mdb As New mdbConnectClass(Datafilename)

        Dim SQL As String = "SELECT * FROM ApplikationsListe"
        Dim result = mdb.SqlToTable(SQL, "ApplikationsListe")
        ds.Tables.Clear()
        ds.Tables.Add(result.DataTable.Copy)
    End Sub
    Public Sub Get_MA_Data()
        Dim mdb As New mdbConnectClass(Datafilename)

        Dim SQL As String = "SELECT * FROM MA"
        Dim result = mdb.SqlToTable(SQL, "MA")
        ds.Tables.Clear()
        ds.Tables.Add(result.DataTable.Copy)
    End Sub
    Public Sub Get_swportfolio_Data()
        Dim mdb As New mdbConnectClass(Datafilename)

        Dim SQL As String = "SELECT * FROM sw_portfolio"
        Dim result = mdb.SqlToTable(SQL, "sw_portfolio")
        ds.Tables.Clear()
        ds.Tables.Add(result.DataTable.Copy)
    End Sub


    ''' <summary>
    ''' Imports only rows with Aktiv = 1, and each such row inserts a new person without looking for
    ''' an existing one. An exception on a row is shown in a message box and the loop carries on with
    ''' the next row.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Get_MA_Data()
        conn.sConnectionString = connstr
        ' This local dr hides the form field; no helper that reads the field is called inside the
        ' loop.
        For Each dr As DataRow In ds.Tables(0).Rows
            Try
                If dr("Aktiv") = 1 Then
                    conn.OpenConnection()
                    Dim p As New clsPerson
                    Dim keys As New clsMyKey_Tabelle
                    keys.cpMainConnectionProvider = conn

                    Dim key = keys.get_dbkey("Person")
                    p.iPersonNr = key
                    p.iVertragspartnernr = 1
                    p.sName = dr("Name").ToString()
                    p.sVorname = dr("Vorname").ToString()

                    p.sStrasse = ""
                    p.sPostfach = ""
                    p.sPlz = ""
                    p.sOrt = ""
                    p.sTelefon = dr("Telefon").ToString()
                    p.sTelefax = dr("fax").ToString()
                    p.sEMail = dr("email").ToString()
                    p.sInternet = ""
                    p.sBemerkung = "Migriert"
                    p.bAktiv = True
                    p.daErstellt_am = Now
                    p.daMutiert_am = Now
                    p.iMutierer = 1
                    p.iSecurityLevelNr = 0
                    p.cpMainConnectionProvider = conn

                    conn.OpenConnection()
                    p.Insert()
                    conn.CloseConnection(True)
                    p.Dispose()


                End If
            Catch ex As Exception
                MsgBox("Import MA: " & dr("Name").ToString() & ": " & ex.Message)
            End Try
        Next
        MsgBox("Fertig")
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Reads the connection string from the first field of the chosen text file into connstr and
    ''' shows it. File number 1 is released in the Finally, even when Input fails.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)
            Try
                ' Input reads one delimited field, so only the text up to the first comma or line
                ' end becomes the connection string.
                Input(1, connstr)
                Label1.Text = connstr
            Finally
                FileClose(1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stores the data file path used by every Get_..._Data loader.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then

            Datafilename = OpenFileDialog1.FileName
            Label2.Text = Datafilename
        End if
    End Sub

    ''' <summary>
    ''' Copies portfolio settings onto existing applications. All applications are read once with
    ''' SelectAll, and each portfolio row is then matched against them by trimmed name. If several
    ''' names match, the last one in dt wins, because the inner loop does not stop at a match.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        Dim founded As Boolean = True
        conn.sConnectionString = connstr
        Dim dt As DataTable
        Dim appl As New clsApplikation
        appl.cpMainConnectionProvider = conn
        dt = appl.SelectAll
        Get_swportfolio_Data()

        For Each dr1 As DataRow In ds.Tables(0).Rows
            Dim applnr As Integer
            founded = False
            For Each dr2 As DataRow In dt.Rows
                If Trim(dr1("Applikation").ToString()) = Trim(dr2("Bezeichnung").ToString()) Then
                    founded = True
                    applnr = dr2("Applikationnr")
                End If
            Next
            If founded = True Then
                appl.iApplikationNr = applnr
                ' Between SelectOne and Update, only the portfolio prices, the two display flags
                ' and bTicketXPertVerwendung are changed.
                appl.SelectOne()
                appl.bTicketXPertVerwendung = True
                ' A mark of x or X sets the flag; anything else, including blank, clears it.
                If UCase(dr1("wpi anzeigen").ToString()) = "X" Then
                    appl.bTicketXPert_WPIAnzeigen = True
                Else
                    appl.bTicketXPert_WPIAnzeigen = False
                End If
                If Trim(dr1("WPI Preis / Monat / User").ToString()) <> "" Then
                    appl.sTicketXPert_Preis = dr1("WPI Preis / Monat / User").ToString()
                Else
                    appl.sTicketXPert_Preis = ""
                End If
                If Trim(dr1("Preis einmalig").ToString()) <> "" Then
                    appl.sTicketXPert_Preis_Einmalig = dr1("preis einmalig").ToString()
                Else
                    appl.sTicketXPert_Preis_Einmalig = ""
                End If
                If UCase(dr1("am anzeigen").ToString()) = "X" Then
                    appl.bTicketXPert_AMAnzeigen = True
                Else
                    appl.bTicketXPert_AMAnzeigen = False
                End If
                conn.OpenConnection()
                appl.Update()
                conn.CloseConnection(True)

            End If
        Next
        MsgBox("Fertig")
    End Sub

    ''' <summary>
    ''' Builds the IT-coordinator structure. A row with blank ITK opens a new grouping, and each
    ''' other row adds an area to the grouping opened last and links up to three coordinators with
    ''' roles 9, 10 and 11. An area row that comes before any group row uses the current value of
    ''' Gruppierungnr.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        conn.sConnectionString = connstr
        Get_IT_Koordinatoren()

        For Each dr As DataRow In ds.Tables(0).Rows
            If Trim(dr("ITK").ToString()) = "" Then
                Insert_Gruppierung(dr("Bereich").ToString())
            Else
                Insert_Bereich(dr("Bereich").ToString())
                Insert_Person(dr("itk").ToString(), dr("email").ToString(), dr("Tel").ToString(), 9)
                Insert_Person(dr("stellvertretung1").ToString(), dr("email1").ToString(), dr("Tel1").ToString(), 10)
                Insert_Person(dr("stellvertretung2").ToString(), dr("email2").ToString(), dr("Tel2").ToString(), 11)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Creates a grouping of gremium 2 with the next running order and stores its key in
    ''' Gruppierungnr for the areas that follow.
    ''' </summary>
    Private Sub Insert_Gruppierung(ByVal Bezeichnung As String)
        Dim gr As New clsGremiumGruppierung
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("Gremiumgruppierung")

        keys.Dispose()
        Gruppierungnr = key
        gr.cpMainConnectionProvider = conn
        gr.iGremiumGruppierungNr = key
        gr.iGremiumNr = 2
        gr.sGruppierungsbegriff = Bezeichnung
        gr.sBeschreibung = "Migriert"
        gr.iReihenfolge = reihenfolge
        gr.daErstellt_am = Now
        gr.daMutiert_am = Now
        gr.iMutierer = 1
        gr.bAktiv = True
        ' The counter advances after being copied, so the first grouping of a run gets order 0.
        reihenfolge = reihenfolge + 1
        conn.OpenConnection()
        gr.Insert()
        conn.CloseConnection(True)

    End Sub
    ''' <summary>
    ''' Creates an area under Gruppierungnr, numbered by the counter reihenfolge1 that runs across
    ''' all groupings, and stores its key in bereichnr for Insert_Person.
    ''' </summary>
    Private Sub Insert_Bereich(ByVal Bezeichnung As String)
        Dim gr As New clsGremiumBereich
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("Gremiumbereich")
        bereichnr = key
        keys.Dispose()
        gr.cpMainConnectionProvider = conn
        gr.iGremiumBereichNr = key
        gr.iGremiumGruppierungNr = Gruppierungnr
        gr.sBereich = Bezeichnung
        gr.sBeschreibung = "Migriert"
        gr.iSortierung = reihenfolge1

        gr.daErstellt_am = Now
        gr.daMutiert_am = Now
        gr.iMutierer = 1
        gr.bAktiv = True
        reihenfolge1 = reihenfolge1 + 1
        conn.OpenConnection()
        gr.Insert()
        conn.CloseConnection(True)

    End Sub
    ''' <summary>
    ''' Links a coordinator to the area created last. Blank names are skipped. The person is
    ''' resolved by e-mail through Get_Kontakt1, and a result of -1 also skips the link.
    ''' </summary>
    Private Sub Insert_Person(ByVal Name As String, ByVal email As String, ByVal tel As String, ByVal Rolle As Integer)
        Dim piperson As Integer = 0
        If Trim(Name) = "" Then Exit Sub
        piperson = Get_Kontakt1(Name, email, tel)
        If piperson = -1 Then Exit Sub
        Dim gp As New clsGremiumPerson

        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("Gremiumperson")
        keys.Dispose()
        gp.cpMainConnectionProvider = conn
        gp.iGreminPersonNr = key
        ' bereichnr holds the last area created, so coordinators attach to the area of their own
        ' source row.
        gp.iGremiumBereichNr = bereichnr
        gp.iPersonNr = piperson
        gp.iRolleNr = Rolle
        gp.bLeitung = False
        gp.daErstellt_am = Now
        gp.daMutiert_am = Now
        gp.iMutierer = 1
        gp.bAktiv = True
        conn.OpenConnection()
        gp.Insert()
        conn.CloseConnection(True)

    End Sub
    ''' <summary>
    ''' Resolves a person by e-mail alone; the name parts are used only when a new person is
    ''' created. The first token is stored as sName and the second as sVorname, the reverse of
    ''' Get_Kontakt, and phone and e-mail are copied over. A blank e-mail is searched as an empty
    ''' string like any other value.
    ''' </summary>
    Private Function Get_Kontakt1(ByVal kontakt As String, ByVal email As String, ByVal tel As String) As Integer
        Dim vorname = ""
        Dim name = ""
        If Trim(kontakt) = "" Then
            name = ""
            vorname = ""
        Else
            Dim a = Split(kontakt, " ")
            Try
                name = a(1)
            Catch ex As Exception
            End Try
            Try
                vorname = a(0)
            Catch ex As Exception
            End Try
        End If


        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)

        scmd.CommandText = "select personnr from person where email=@email"
        scmd.Parameters.AddWithValue("@email", email)
        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0).Item(0)
            Else
            End If
        Catch ex As Exception
            MsgBox("Get_Kontakt: " & Applikation & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()

        End Try
        Dim p As New clsPerson
        Dim keys As New clsMyKey_Tabelle
        keys.cpMainConnectionProvider = conn
        Dim key = keys.get_dbkey("Person")

        p.iPersonNr = key
        p.iVertragspartnernr = 1
        p.sName = vorname
        p.sVorname = name

        p.sStrasse = ""
        p.sPostfach = ""
        p.sPlz = ""
        p.sOrt = ""
        p.sTelefon = tel
        p.sTelefax = ""
        p.sEMail = email
        p.sInternet = ""
        p.sBemerkung = ""
        p.bAktiv = True
        p.daErstellt_am = Now
        p.daMutiert_am = Now
        p.iMutierer = 1
        p.iSecurityLevelNr = 0
        p.cpMainConnectionProvider = conn
        conn.OpenConnection()
        p.Insert()
        conn.CloseConnection(True)


        Return key
    End Function

    ''' <summary>
    ''' Writes a migration protocol for the product list. Each product, named by Modul or else by
    ''' cbezeichnung, is checked unless the protocol already marks it migrated. The sign of the
    ''' application lookup then decides the remark: negative for several matches, 0 for none,
    ''' positive for exactly one.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim applnr As Integer
        Dim founded As Boolean
        conn.sConnectionString = connstr
        appl.cpMainConnectionProvider = conn
        Get_Produkte_Data()

        For Each dr In ds.Tables(0).Rows
            founded = False

            If dr("Modul").ToString() <> "" Then
                Protokoll_Produkt = dr("Modul")
                ' Check_For_Migration reads MigrCheck, which only Button9 creates.
                founded = Check_For_Migration(dr("Modul"))
            Else
                Protokoll_Produkt = dr("cbezeichnung")
                founded = Check_For_Migration(dr("cbezeichnung"))
            End If
            If founded = True Then
                ' Both names are passed, so a module entry can match an application named either
                ' way.
                applnr = Check_Applikation(dr("cbezeichnung").ToString(), dr("Modul").ToString())
                If applnr < 0 Then
                    Protokoll_Migriert = False
                    Protokoll_Applnr = 0
                    Protokoll_Bemerkung = "Mehr als ein Eintrag in der Produkte-DB vorhanden"
                    Insert_Update_MigrCheck()
                End If
                If applnr = 0 Then
                    Protokoll_Migriert = False
                    Protokoll_Applnr = 0
                    Protokoll_Bemerkung = "Keine Applikation im ITSM gefunden"
                    Insert_Update_MigrCheck()

                End If
                If applnr > 0 Then
                    Protokoll_Migriert = True
                    Protokoll_Applnr = applnr
                    Protokoll_Bemerkung = "Applikation Migriert"
                    Insert_Update_MigrCheck()
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns False only when a protocol row for the product already has Migriert set. Unknown
    ''' products, and products whose earlier check failed, return True and are checked again.
    ''' </summary>
    Private Function Check_For_Migration(ByVal applikation As String)
        For Each dr As DataRow In MigrCheck.Tabledata.Tables(0).Rows
            If dr("Produkt").ToString() = applikation Then
                If dr("Migriert")=True Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Updates the first protocol row whose Produkt equals Protokoll_Produkt and saves immediately;
    ''' otherwise it appends a new row with an empty Produkt_ITSM and saves. Repeated runs therefore
    ''' overwrite a product's entry instead of adding duplicates.
    ''' </summary>
    Private Function Insert_Update_MigrCheck()
        For Each dr As DataRow In MigrCheck.Tabledata.Tables(0).Rows
            If dr("Produkt").ToString() = Protokoll_Produkt Then
                dr("Applikationnr") = Protokoll_Applnr
                dr("Migriert") = Protokoll_Migriert
                dr("Bemerkung") = Protokoll_Bemerkung
                dr("Mutationsdatum") = Now
                MigrCheck.Save_Data()
                Exit Function
            End If
        Next
        Dim drprotokoll = MigrCheck.Tabledata.Tables(0).NewRow
        drprotokoll("Produkt") = Protokoll_Produkt
        drprotokoll("Migriert") = Protokoll_Migriert
        drprotokoll("Produkt_ITSM") = ""
        drprotokoll("Applikationnr") = Protokoll_Applnr
        drprotokoll("Bemerkung") = Protokoll_Bemerkung
        drprotokoll("Mutationsdatum") = Now
        MigrCheck.Tabledata.Tables(0).Rows.Add(drprotokoll)
        MigrCheck.Save_Data()

    End Function
    ''' <summary>
    ''' Adds installation-as and installation-type links for appl from the boolean columns of dr,
    ''' then stores the version and installation count. Before the call, appl.iApplikationNr must be
    ''' set and dr must hold the matching product row.
    ''' </summary>
    Private Sub Update_Data()
        ' Each true column adds one link, mapped as Standard 1, indhs 2, indnl 3, notebook 4, cc
        ' 5, handel 6 and ras 7.
        If dr("Standard") = True Then Insert_Installation_als(appl.iApplikationNr.Value, 1)
        If dr("indnl") = True Then Insert_Installation_als(appl.iApplikationNr.Value, 3)
        If dr("indhs") = True Then Insert_Installation_als(appl.iApplikationNr.Value, 2)
        If dr("notebook") = True Then Insert_Installation_als(appl.iApplikationNr.Value, 4)
        If dr("cc") = True Then Insert_Installation_als(appl.iApplikationNr.Value, 5)
        If dr("handel") = True Then Insert_Installation_als(appl.iApplikationNr.Value, 6)
        If dr("ras") = True Then Insert_Installation_als(appl.iApplikationNr.Value, 7)


        ' Type numbers are TS 1, Filer 2, fatpaketiert 3, menulle Installation 4, Browser 5 and
        ' Standalone 6.
        If dr("Standalone") = True Then Insert_Installation_Typ(appl.iApplikationNr.Value, 6)
        If dr("menulle Installation") = True Then Insert_Installation_Typ(appl.iApplikationNr.Value, 4)
        If dr("fatpaketiert") = True Then Insert_Installation_Typ(appl.iApplikationNr.Value, 3)
        If dr("TS") = True Then Insert_Installation_Typ(appl.iApplikationNr.Value, 1)
        If dr("Filer") = True Then Insert_Installation_Typ(appl.iApplikationNr.Value, 2)
        If dr("Browser") = True Then Insert_Installation_Typ(appl.iApplikationNr.Value, 5)
        appl.sVersion = dr("Version").ToString()
        appl.sAnzahl_Installationen = dr("AnzahlInst").ToString()
        appl.Update()
    End Sub

    ''' <summary>
    ''' Counts matches by name, or by name or module when a module is given. Several matches return
    ''' the negated count, so three matches give -3, and one match returns its number. No match, or
    ''' an exception after its message box, leaves the default 0.
    ''' </summary>
    Private Function Check_Applikation(ByVal bezeichnung As String, ByVal modul As String) As Integer
        Dim scmd As New SqlClient.SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter(scmd)
        If modul <> "" Then
            scmd.CommandText = "select applikationnr from applikation where bezeichnung = @bezeichnung or bezeichnung = @modul"
            scmd.Parameters.AddWithValue("@bezeichnung", bezeichnung)
            scmd.Parameters.AddWithValue("@modul", modul)
        Else
            scmd.CommandText = "select applikationnr from applikation where bezeichnung = @bezeichnung"
            scmd.Parameters.AddWithValue("@bezeichnung", bezeichnung)
        End If

        scmd.CommandType = CommandType.Text
        scmd.Connection = conn.scoDBConnection
        Try
            da.Fill(dt)
            If dt.Rows.Count > 1 Then
                Return dt.Rows.Count * -1
            ElseIf dt.Rows.Count = 1 Then
                Return dt.Rows(0).Item(0)
            Else
            End If
        Catch ex As Exception
            MsgBox("Check-Applikation: " & bezeichnung & ": " & ex.Message)
        Finally
            scmd.Dispose()
            da.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Loads the product table in the same way as the other loaders, replacing whatever ds held.
    ''' </summary>
    Private Sub Get_Produkte_Data()
        Dim mdb As New mdbConnectClass(Datafilename)

        Dim SQL As String = "SELECT * FROM ProdukteDaten"
        Dim result = mdb.SqlToTable(SQL, "Produktedaten")
        ds.Tables.Clear()
        ds.Tables.Add(result.DataTable.Copy)
    End Sub

    ''' <summary>
    ''' Reads the connection string as Button4 does, then creates the protocol table object in
    ''' MigrCheck that Button8 needs.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)
            Try
                Input(1, connstr)
                Label1.Text = connstr
            Finally
                FileClose(1)
            End Try
            MigrCheck = New DomainTable("__Migr_ProdukteDB", 0, "")
        End If

    End Sub


    ''' <summary>
    ''' Inserts one installation-as link of type typ for the application; no key is taken from the
    ''' key table for it.
    ''' </summary>
    Public Sub Insert_Installation_als(ByVal Applikationnr As Int32, ByVal typ As Integer)
        Dim ia As New clsApplikationInstallationAls

        ia.cpMainConnectionProvider = conn
        ia.iApplikationNr = Applikationnr
        ia.iInstallationalsTypNr = typ
        ia.bAktiv = True
        ia.daErstellt_am = Now
        ia.daMutiert_am = Now
        ia.iMutierer = 1

        conn.OpenConnection()
        ia.Insert()
        conn.CloseConnection(True)
        ia.Dispose()
    End Sub
    ''' <summary>
    ''' Counterpart of Insert_Installation_als for installation types, with the same fixed audit
    ''' values.
    ''' </summary>
    Public Sub Insert_Installation_Typ(ByVal Applikationnr As Int32, ByVal typ As Integer)
        Dim ia As New clsApplikationInstallationTyp

        ia.cpMainConnectionProvider = conn
        ia.iApplikationNr = Applikationnr
        ia.iInstallationTypNr = typ
        ia.bAktiv = True
        ia.daErstellt_am = Now
        ia.daMutiert_am = Now
        ia.iMutierer = 1

        conn.OpenConnection()
        ia.Insert()
        conn.CloseConnection(True)
        ia.Dispose()
    End Sub
End Class
