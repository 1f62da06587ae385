Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: Applikation
'*
'******************************************************
Public Class clsApplikation
    Inherits clsDBInteractionBase

    Private m_iApplikationNr As SqlInt32
    Private m_iParentID As SqlInt32
    Private m_sBezeichnung As SqlString
    Private m_sVersion As SqlString
    Private m_sKurzbeschreibung As SqlString
    Private m_sPrioWiederanlauf As SqlString
    Private m_iApplikationVerantwortungNr As SqlInt32
    Private m_iApplikationKategorieNr As SqlInt32
    Private m_iMarktbereichnr As SqlInt32
    Private m_iRfcBoardNr As SqlInt32
    Private m_iApplikationTeamnr As SqlInt32
    Private m_sDatenbankname As SqlString
    Private m_sAnzahl_Installationen As SqlString
    Private m_bAlsProdukt As SqlBoolean
    Private m_bNurLizenz As SqlBoolean
    Private m_bRAS As SqlBoolean
    Private m_sTest_Abhaengigkeiten As SqlString
    Private m_sTest_Arbeitsplaetze As SqlString
    Private m_sTest_Aufwand As SqlString
    Private m_sTest_Bemerkung As SqlString
    Private m_bTicketXPertVerwendung As SqlBoolean
    Private m_bTicketXPert_AMAnzeigen As SqlBoolean
    Private m_bTicketXPert_WPIAnzeigen As SqlBoolean
    Private m_sTicketXPert_Preis As SqlString
    Private m_sTicketXPert_Preis_Einmalig As SqlString
    Private m_iTicketXPert_ApplikationKritikalitaetTypNr As SqlInt32
    Private m_iTicketXPert_ApplikationSMLTypNr As SqlInt32
    Private m_iSecurityLevelNr As SqlInt32
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iApplikationNr() As SqlInt32
        Get
            iApplikationNr = m_iApplikationNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Only Null is refused, with an ArgumentOutOfRangeException. The field itself still
            ' starts as Null, so assign the key before SelectOne, Update or Delete, and before
            ' Insert, which writes the key column too.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iApplikationNr", "iApplikationNr can't be NULL")
            End If
            m_iApplikationNr = Value
        End Set
    End Property
    ''' <summary>
    ''' This is not the key, so Null is accepted and reaches the database as DBNull. The column is
    ''' ParentID, which is the property name with its one-letter type prefix removed.
    ''' </summary>
    Public Property iParentID() As SqlInt32
        Get
            iParentID = m_iParentID
        End Get
        Set(ByVal Value As SqlInt32)
            m_iParentID = Value
        End Set
    End Property
    ''' <summary>
    ''' SqlString column Bezeichnung. SelectOne rebuilds the value with the SqlString constructor
    ''' that takes the column's string, or assigns SqlString.Null when the column is DBNull.
    ''' </summary>
    Public Property sBezeichnung() As SqlString
        Get
            sBezeichnung = m_sBezeichnung
        End Get
        Set(ByVal Value As SqlString)
            m_sBezeichnung = Value
        End Set
    End Property
    ''' <summary>
    ''' Update writes every column on each call. So if this property was never set, or was set back
    ''' to Null, the stored Version is overwritten with NULL.
    ''' </summary>
    Public Property sVersion() As SqlString
        Get
            sVersion = m_sVersion
        End Get
        Set(ByVal Value As SqlString)
            m_sVersion = Value
        End Set
    End Property
    Public Property sKurzbeschreibung() As SqlString
        Get
            sKurzbeschreibung = m_sKurzbeschreibung
        End Get
        Set(ByVal Value As SqlString)
            m_sKurzbeschreibung = Value
        End Set
    End Property
    Public Property sPrioWiederanlauf() As SqlString
        Get
            sPrioWiederanlauf = m_sPrioWiederanlauf
        End Get
        Set(ByVal Value As SqlString)
            m_sPrioWiederanlauf = Value
        End Set
    End Property
    Public Property iApplikationVerantwortungNr() As SqlInt32
        Get
            iApplikationVerantwortungNr = m_iApplikationVerantwortungNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iApplikationVerantwortungNr = Value
        End Set
    End Property
    Public Property iApplikationKategorieNr() As SqlInt32
        Get
            iApplikationKategorieNr = m_iApplikationKategorieNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iApplikationKategorieNr = Value
        End Set
    End Property
    Public Property iMarktbereichnr() As SqlInt32
        Get
            iMarktbereichnr = m_iMarktbereichnr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMarktbereichnr = Value
        End Set
    End Property
    Public Property iRfcBoardNr() As SqlInt32
        Get
            iRfcBoardNr = m_iRfcBoardNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iRfcBoardNr = Value
        End Set
    End Property
    Public Property iApplikationTeamnr() As SqlInt32
        Get
            iApplikationTeamnr = m_iApplikationTeamnr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iApplikationTeamnr = Value
        End Set
    End Property
    Public Property sDatenbankname() As SqlString
        Get
            sDatenbankname = m_sDatenbankname
        End Get
        Set(ByVal Value As SqlString)
            m_sDatenbankname = Value
        End Set
    End Property
    Public Property sAnzahl_Installationen() As SqlString
        Get
            sAnzahl_Installationen = m_sAnzahl_Installationen
        End Get
        Set(ByVal Value As SqlString)
            m_sAnzahl_Installationen = Value
        End Set
    End Property
    ''' <summary>
    ''' For SqlBoolean, the parameter value is the underlying Boolean, and SelectOne builds a new
    ''' SqlBoolean from the Boolean the row returns.
    ''' </summary>
    Public Property bAlsProdukt() As SqlBoolean
        Get
            bAlsProdukt = m_bAlsProdukt
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bAlsProdukt = Value
        End Set
    End Property
    Public Property bNurLizenz() As SqlBoolean
        Get
            bNurLizenz = m_bNurLizenz
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bNurLizenz = Value
        End Set
    End Property
    Public Property bRAS() As SqlBoolean
        Get
            bRAS = m_bRAS
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bRAS = Value
        End Set
    End Property
    Public Property sTest_Abhaengigkeiten() As SqlString
        Get
            sTest_Abhaengigkeiten = m_sTest_Abhaengigkeiten
        End Get
        Set(ByVal Value As SqlString)
            m_sTest_Abhaengigkeiten = Value
        End Set
    End Property
    Public Property sTest_Arbeitsplaetze() As SqlString
        Get
            sTest_Arbeitsplaetze = m_sTest_Arbeitsplaetze
        End Get
        Set(ByVal Value As SqlString)
            m_sTest_Arbeitsplaetze = Value
        End Set
    End Property
    Public Property sTest_Aufwand() As SqlString
        Get
            sTest_Aufwand = m_sTest_Aufwand
        End Get
        Set(ByVal Value As SqlString)
            m_sTest_Aufwand = Value
        End Set
    End Property
    Public Property sTest_Bemerkung() As SqlString
        Get
            sTest_Bemerkung = m_sTest_Bemerkung
        End Get
        Set(ByVal Value As SqlString)
            m_sTest_Bemerkung = Value
        End Set
    End Property
    Public Property bTicketXPertVerwendung() As SqlBoolean
        Get
            bTicketXPertVerwendung = m_bTicketXPertVerwendung
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bTicketXPertVerwendung = Value
        End Set
    End Property
    Public Property bTicketXPert_AMAnzeigen() As SqlBoolean
        Get
            bTicketXPert_AMAnzeigen = m_bTicketXPert_AMAnzeigen
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bTicketXPert_AMAnzeigen = Value
        End Set
    End Property
    Public Property bTicketXPert_WPIAnzeigen() As SqlBoolean
        Get
            bTicketXPert_WPIAnzeigen = m_bTicketXPert_WPIAnzeigen
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bTicketXPert_WPIAnzeigen = Value
        End Set
    End Property
    Public Property sTicketXPert_Preis() As SqlString
        Get
            sTicketXPert_Preis = m_sTicketXPert_Preis
        End Get
        Set(ByVal Value As SqlString)
            m_sTicketXPert_Preis = Value
        End Set
    End Property
    Public Property sTicketXPert_Preis_Einmalig() As SqlString
        Get
            sTicketXPert_Preis_Einmalig = m_sTicketXPert_Preis_Einmalig
        End Get
        Set(ByVal Value As SqlString)
            m_sTicketXPert_Preis_Einmalig = Value
        End Set
    End Property
    ''' <summary>
    ''' This maps to column TicketXPert_ApplikationKritikalitaetTypNr. The full property name,
    ''' prefix included, is the parameter name in both Insert and Update.
    ''' </summary>
    Public Property iTicketXPert_ApplikationKritikalitaetTypNr() As SqlInt32
        Get
            iTicketXPert_ApplikationKritikalitaetTypNr = m_iTicketXPert_ApplikationKritikalitaetTypNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iTicketXPert_ApplikationKritikalitaetTypNr = Value
        End Set
    End Property
    Public Property iTicketXPert_ApplikationSMLTypNr() As SqlInt32
        Get
            iTicketXPert_ApplikationSMLTypNr = m_iTicketXPert_ApplikationSMLTypNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iTicketXPert_ApplikationSMLTypNr = Value
        End Set
    End Property
    ''' <summary>
    ''' Every property declared here is a SqlTypes value and so a column. Once a row is found,
    ''' SelectOne looks each one up by its column name, so a property whose column the table lacks
    ''' makes SelectOne throw.
    ''' </summary>
    Public Property iSecurityLevelNr() As SqlInt32
        Get
            iSecurityLevelNr = m_iSecurityLevelNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iSecurityLevelNr = Value
        End Set
    End Property
    Public Property bAktiv() As SqlBoolean
        Get
            bAktiv = m_bAktiv
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bAktiv = Value
        End Set
    End Property
    ''' <summary>
    ''' SqlDateTime properties are the one case where two characters are stripped, so daErstellt_am
    ''' maps to column Erstellt_am. A date property named with a one-letter prefix would lose the
    ''' first letter of its real name.
    ''' </summary>
    Public Property daErstellt_am() As SqlDateTime
        Get
            daErstellt_am = m_daErstellt_am
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daErstellt_am = Value
        End Set
    End Property
    ''' <summary>
    ''' On read, a DBNull date becomes SqlDateTime.Null through the type's shared Null field. Any
    ''' other value is passed to the SqlDateTime constructor as the reader returns it.
    ''' </summary>
    Public Property daMutiert_am() As SqlDateTime
        Get
            daMutiert_am = m_daMutiert_am
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daMutiert_am = Value
        End Set
    End Property
    ''' <summary>
    ''' Declared last, so Mutierer is the last column in Insert's column and value lists and in
    ''' Update's SET clause. That SET clause also reassigns the key column to its own parameter.
    ''' </summary>
    Public Property iMutierer() As SqlInt32
        Get
            iMutierer = m_iMutierer
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMutierer = Value
        End Set
    End Property
End Class
End Namespace
