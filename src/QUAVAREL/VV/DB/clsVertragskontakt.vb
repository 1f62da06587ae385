' Carries the column values of one row in SqlTypes fields exposed through matching properties;
' each getter returns its field and each setter overwrites it. All fields begin as the Null value
' of their structure. Only iVertragsKontaktNr refuses Null on assignment. The number fields
' iVertragselementNr, iPersonNr and iKontakttypNr, like the rest, accept Null or any number
' without a check.
Imports MigrVDB.QUAVAREL.VV
Imports MigrVDB.DB
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: tblVertragskontakt: Kontakt über Verträge resp. Vertragselemente
'*
'* Statusinformationen
'*   Status: 		- FINALE (starten/an der Struktur festbeissen und durchziehen)
'*
'*   Aenderungen: - 13.01.2009 - iKontakttypNr
'*                      - 13.01.2009 - iPersonNr
'*                      - 13.01.2009 - bIntern
'*                      - 12.02.2009 - Triggers integriert
'******************************************************
Public Class clsVertragskontakt
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' bIntern is a three-state SqlBoolean, so Null is distinct from False and callers must check
    ''' IsNull before reading Value.
    ''' </summary>
    Private m_bIntern As SqlBoolean
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMandantnr As SqlInt32
    Private m_iMutierer As SqlInt32
    Private m_iVertragselementNr As SqlInt32
    ''' <summary>
    ''' This stays Null until the iVertragsKontaktNr setter succeeds, so the Null guard by itself
    ''' does not make the value present.
    ''' </summary>
    Private m_iVertragsKontaktNr As SqlInt32
    Private m_iPersonNr As SqlInt32
    Private m_iSecurityLevelNr As SqlInt32
    Private m_iKontakttypNr As SqlInt32
    Private m_sBemerkung As SqlString

    '** Property-Interface

    Public Property iVertragsKontaktNr() As SqlInt32
        Get
            iVertragsKontaktNr = m_iVertragsKontaktNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' A Null value throws ArgumentOutOfRangeException naming iVertragsKontaktNr, and the
            ' stored field is not changed; for example, a prior 12 survives the failed assignment.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iVertragsKontaktNr", "iVertragsKontaktNr can't be NULL")
            End If
            m_iVertragsKontaktNr = Value
        End Set
    End Property
    Public Property iVertragselementNr() As SqlInt32
        Get
            iVertragselementNr = m_iVertragselementNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iVertragselementNr = Value
        End Set
    End Property
    ''' <summary>
    ''' No check connects iPersonNr with the other numbers; each is stored as given.
    ''' </summary>
    Public Property iPersonNr() As SqlInt32
        Get
            iPersonNr = m_iPersonNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iPersonNr = Value
        End Set
    End Property
    Public Property iKontakttypNr() As SqlInt32
        Get
            iKontakttypNr = m_iKontakttypNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iKontakttypNr = Value
        End Set
    End Property
    Public Property bIntern() As SqlBoolean
        Get
            bIntern = m_bIntern
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bIntern = Value
        End Set
    End Property

    ''' <summary>
    ''' SqlString keeps Null separate from an empty string, so sBemerkung can hold either, and the
    ''' two are different values.
    ''' </summary>
    Public Property sBemerkung() As SqlString
        Get
            sBemerkung = m_sBemerkung
        End Get
        Set(ByVal Value As SqlString)
            m_sBemerkung = Value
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
    ''' daErstellt_am, daMutiert_am and iMutierer are not filled by any setter here; they hold only
    ''' what is assigned.
    ''' </summary>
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
    Public Property iMutierer() As SqlInt32
        Get
            iMutierer = m_iMutierer
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMutierer = Value
        End Set
    End Property
    Public Property iMandantnr() As SqlInt32
        Get
            iMandantnr = m_iMandantnr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMandantnr = Value
        End Set
    End Property
    ''' <summary>
    ''' iSecurityLevelNr takes any SqlInt32, Null included; this class enforces no range.
    ''' </summary>
    Public Property iSecurityLevelNr() As SqlInt32
        Get
            iSecurityLevelNr = m_iSecurityLevelNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iSecurityLevelNr = Value
        End Set
    End Property
End Class
End Namespace
