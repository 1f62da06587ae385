' Holds one row's values in SqlTypes fields behind plain get/set properties; the only logic is a
' Null guard. Every field begins as Null. iZeiteinheittypnr is the only property whose setter
' throws on Null. sBezeichnung, sBeschreibung, bAktiv, the audit fields and iMandantnr are stored
' unchecked.
Imports MigrVDB.QUAVAREL.VV
Imports MigrVDB.DB
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: tblZeiteinheittyp: Typisierung der Zeiteinheiten von Arbeitsrapporten
'*
'* Statusinformationen
'*   Status: 		- FINALE (starten/an der Struktur festbeissen und durchziehen)
'*
'*   Aenderungen: - 12.02.2009 - Triggers integriert
'******************************************************
Public Class clsZeiteinheittyp
    Inherits clsDBInteractionBase

    Private m_bAktiv As SqlBoolean
    Private m_daMutiert_am As SqlDateTime
    Private m_daErstellt_am As SqlDateTime
    Private m_iMutierer As SqlInt32
    Private m_iMandantnr As SqlInt32
    ''' <summary>
    ''' This remains Null until a non-Null value passes the setter check.
    ''' </summary>
    Private m_iZeiteinheittypnr As SqlInt32
    Private m_sBezeichnung As SqlString
    Private m_sBeschreibung As SqlString

    '** Property-Interface

    Public Property iZeiteinheittypnr() As SqlInt32
        Get
            iZeiteinheittypnr = m_iZeiteinheittypnr
        End Get
        Set(ByVal Value As SqlInt32)
            ' SqlInt32.Null throws ArgumentOutOfRangeException with ParamName iZeiteinheittypnr
            ' and leaves the field unchanged. Any non-Null number, including zero or a negative
            ' number, is accepted.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iZeiteinheittypnr", "iZeiteinheittypnr can't be NULL")
            End If
            m_iZeiteinheittypnr = Value
        End Set
    End Property
    ''' <summary>
    ''' Null and an empty string are different SqlString values, and both are accepted.
    ''' </summary>
    Public Property sBezeichnung() As SqlString
        Get
            sBezeichnung = m_sBezeichnung
        End Get
        Set(ByVal Value As SqlString)
            m_sBezeichnung = Value
        End Set
    End Property
    Public Property sBeschreibung() As SqlString
        Get
            sBeschreibung = m_sBeschreibung
        End Get
        Set(ByVal Value As SqlString)
            m_sBeschreibung = Value
        End Set
    End Property
    ''' <summary>
    ''' bAktiv has three states, so reading its Value while it is Null throws a
    ''' SqlNullValueException.
    ''' </summary>
    Public Property bAktiv() As SqlBoolean
        Get
            bAktiv = m_bAktiv
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bAktiv = Value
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
    Public Property iMutierer() As SqlInt32
        Get
            iMutierer = m_iMutierer
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMutierer = Value
        End Set
    End Property
    ''' <summary>
    ''' iMandantnr takes any SqlInt32, including Null.
    ''' </summary>
    Public Property iMandantnr() As SqlInt32
        Get
            iMandantnr = m_iMandantnr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMandantnr = Value
        End Set
    End Property
End Class
End Namespace
