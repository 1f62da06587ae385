' Stores one row's values as SqlTypes fields behind simple properties: two name lines, address
' parts, phone, fax, mail and web entries, a remark, and status and audit columns. Each getter
' returns its field, and each setter overwrites that field with no effect on the others. All
' fields start as Null, and only iVertragspartnerNr refuses a Null assignment. The text setters
' make no length, format or emptiness checks, so they accept any SqlString, Null included.
Imports MigrVDB.QUAVAREL.VV
Imports MigrVDB.DB
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: tblVertragspartner: Anderer Vertragspartner
'*
'* Statusinformationen
'*   Status: 		- FINALE (starten/an der Struktur festbeissen und durchziehen)
'*
'*   Aenderungen: - 12.02.2009 - Triggers integriert
'******************************************************
Public Class clsVertragspartner
    Inherits clsDBInteractionBase

    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMandantnr As SqlInt32
    Private m_iSecurityLevelNr As SqlInt32
    Private m_iMutierer As SqlInt32
    ''' <summary>
    ''' Null by default; this becomes non-Null only through the guarded setter.
    ''' </summary>
    Private m_iVertragspartnerNr As SqlInt32
    Private m_sStrasse As SqlString
    Private m_sPostfach As SqlString
    Private m_sNameZ2 As SqlString
    Private m_sTelefax As SqlString
    Private m_sNameZ1 As SqlString
    ''' <summary>
    ''' sPLZ is held as a SqlString rather than a number, so leading zeros and non-digit characters
    ''' are kept as assigned.
    ''' </summary>
    Private m_sPLZ As SqlString
    Private m_sTelefon As SqlString
    Private m_sOrt As SqlString
    Private m_sBemerkung As SqlString
    Private m_sInternet As SqlString
    Private m_sEMail As SqlString

    '** Property-Interface

    Public Property iVertragspartnerNr() As SqlInt32
        Get
            iVertragspartnerNr = m_iVertragspartnerNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Passing SqlInt32.Null throws ArgumentOutOfRangeException with ParamName
            ' iVertragspartnerNr. A plain Integer such as 5 converts implicitly and is stored.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iVertragspartnerNr", "iVertragspartnerNr can't be NULL")
            End If
            m_iVertragspartnerNr = Value
        End Set
    End Property
    ''' <summary>
    ''' sNameZ1 and sNameZ2 are stored separately and never joined here. An empty string and
    ''' SqlString.Null are distinct values in either one.
    ''' </summary>
    Public Property sNameZ1() As SqlString
        Get
            sNameZ1 = m_sNameZ1
        End Get
        Set(ByVal Value As SqlString)
            m_sNameZ1 = Value
        End Set
    End Property
    Public Property sNameZ2() As SqlString
        Get
            sNameZ2 = m_sNameZ2
        End Get
        Set(ByVal Value As SqlString)
            m_sNameZ2 = Value
        End Set
    End Property
    Public Property sStrasse() As SqlString
        Get
            sStrasse = m_sStrasse
        End Get
        Set(ByVal Value As SqlString)
            m_sStrasse = Value
        End Set
    End Property
    Public Property sPostfach() As SqlString
        Get
            sPostfach = m_sPostfach
        End Get
        Set(ByVal Value As SqlString)
            m_sPostfach = Value
        End Set
    End Property
    Public Property sPLZ() As SqlString
        Get
            sPLZ = m_sPLZ
        End Get
        Set(ByVal Value As SqlString)
            m_sPLZ = Value
        End Set
    End Property
    Public Property sOrt() As SqlString
        Get
            sOrt = m_sOrt
        End Get
        Set(ByVal Value As SqlString)
            m_sOrt = Value
        End Set
    End Property
    Public Property sTelefon() As SqlString
        Get
            sTelefon = m_sTelefon
        End Get
        Set(ByVal Value As SqlString)
            m_sTelefon = Value
        End Set
    End Property
    Public Property sTelefax() As SqlString
        Get
            sTelefax = m_sTelefax
        End Get
        Set(ByVal Value As SqlString)
            m_sTelefax = Value
        End Set
    End Property
    ''' <summary>
    ''' No format check is made on sEMail or sInternet; any string, or Null, is stored.
    ''' </summary>
    Public Property sEMail() As SqlString
        Get
            sEMail = m_sEMail
        End Get
        Set(ByVal Value As SqlString)
            m_sEMail = Value
        End Set
    End Property
    Public Property sInternet() As SqlString
        Get
            sInternet = m_sInternet
        End Get
        Set(ByVal Value As SqlString)
            m_sInternet = Value
        End Set
    End Property

    Public Property sBemerkung() As SqlString
        Get
            sBemerkung = m_sBemerkung
        End Get
        Set(ByVal Value As SqlString)
            m_sBemerkung = Value
        End Set
    End Property
    ''' <summary>
    ''' iSecurityLevelNr is any SqlInt32 or Null; this class enforces no range.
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
    ''' daErstellt_am, daMutiert_am and iMutierer are set only by whoever assigns them; no setter
    ''' updates them as a side effect.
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
    ''' <summary>
    ''' iMandantnr, like every property here except iVertragspartnerNr, stores Null without
    ''' complaint.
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
