' Keeps the columns of one row in SqlTypes fields reached through get/set properties. Fields start
' as Null. The iVertragstypnr setter throws on Null, while sVertragstyp, bAlsLizenz, bAktiv and
' the audit fields take any value, Null included. Unlike several neighbouring classes, it has no
' iMandantnr or iSecurityLevelNr property.
Imports MigrVDB.QUAVAREL.VV
Imports MigrVDB.DB
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: tblVertragstyp: Typisierung der Typen auf Verträgen
'*
'* Statusinformationen
'*   Status: 		- FINALE (starten/an der Struktur festbeissen und durchziehen)
'*
'*   Aenderungen: - 12.02.2009 - Triggers integriert
'*                      - 18.02.2009 - Wegen Nichtgebrauch die Felder braucheTerminmanagement, RabattUser,
'*                         usw. entfernt
'******************************************************
Public Class clsVertragstyp
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' This is a three-state SqlBoolean: Null here is neither True nor False, so tests should check
    ''' IsNull first.
    ''' </summary>
    Private m_bAlsLizenz As SqlBoolean
    Private m_bAktiv As SqlBoolean
    Private m_daMutiert_am As SqlDateTime
    Private m_daErstellt_am As SqlDateTime
    Private m_iVertragstypnr As SqlInt32
    Private m_iMutierer As SqlInt32
    Private m_sVertragstyp As SqlString

    '** Property-Interface

    Public Property iVertragstypnr() As SqlInt32
        Get
            iVertragstypnr = m_iVertragstypnr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Example: iVertragstypnr = SqlInt32.Null throws ArgumentOutOfRangeException naming
            ' iVertragstypnr and keeps the previous value, while iVertragstypnr = 2 is stored.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iVertragstypnr", "iVertragstypnr can't be NULL")
            End If
            m_iVertragstypnr = Value
        End Set
    End Property
    ''' <summary>
    ''' The text is stored exactly as assigned; no trimming, length check or duplicate check happens
    ''' here.
    ''' </summary>
    Public Property sVertragstyp() As SqlString
        Get
            sVertragstyp = m_sVertragstyp
        End Get
        Set(ByVal Value As SqlString)
            m_sVertragstyp = Value
        End Set
    End Property
    Public Property bAlsLizenz() As SqlBoolean
        Get
            bAlsLizenz = m_bAlsLizenz
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bAlsLizenz = Value
        End Set
    End Property
    Public Property daErstellt_am() As SqlDateTime
        Get
            daErstellt_am = m_daErstellt_am
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daErstellt_am = Value
        End Set
    End Property
    Public Property daMutiert_am() As SqlDateTime
        Get
            daMutiert_am = m_daMutiert_am
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daMutiert_am = Value
        End Set
    End Property
    ''' <summary>
    ''' iMutierer and the two date fields are only stored; nothing here sets them when other
    ''' properties change.
    ''' </summary>
    Public Property iMutierer() As SqlInt32
        Get
            iMutierer = m_iMutierer
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMutierer = Value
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

End Class
End Namespace
