' Stores one row's column values in SqlTypes fields, each read and written by a property with no
' side effects. Fields start as Null, and only the iVertragsleistungNr setter rejects Null.
' iVertragselementNr and iServicekatalogNr are stored without any check of their value.
Imports MigrVDB.QUAVAREL.VV
Imports MigrVDB.DB
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: tblVertragsleistung: Leistungsbeschreibung über einen Vertrag
'*
'* Statusinformationen
'*   Status: 		- FINALE (starten/an der Struktur festbeissen und durchziehen)
'*
'*   Aenderungen: - 12.02.2009 - Triggers integriert
'******************************************************
Public Class clsVertragsleistung
    Inherits clsDBInteractionBase

    Private m_bAktiv As SqlBoolean
    Private m_daMutiert_am As SqlDateTime
    Private m_daErstellt_am As SqlDateTime
    Private m_iMandantnr As SqlInt32
    Private m_iSecurityLevelNr As SqlInt32
    Private m_iMutierer As SqlInt32
    Private m_iServicekatalogNr As SqlInt32
    Private m_iVertragselementNr As SqlInt32
    ''' <summary>
    ''' This stays Null until a non-Null value is assigned through iVertragsleistungNr.
    ''' </summary>
    Private m_iVertragsleistungNr As SqlInt32
    Private m_sBemerkung As SqlString

    '** Property-Interface

    Public Property iVertragsleistungNr() As SqlInt32
        Get
            iVertragsleistungNr = m_iVertragsleistungNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Example: iVertragsleistungNr = 3 stores 3. A later assignment of SqlInt32.Null
            ' throws ArgumentOutOfRangeException, and m_iVertragsleistungNr keeps 3.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iVertragsleistungNr", "iVertragsleistungNr can't be NULL")
            End If
            m_iVertragsleistungNr = Value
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
    ''' Any SqlInt32, including Null, zero or a negative number, is stored unchanged.
    ''' </summary>
    Public Property iServicekatalogNr() As SqlInt32
        Get
            iServicekatalogNr = m_iServicekatalogNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iServicekatalogNr = Value
        End Set
    End Property
    ''' <summary>
    ''' sBemerkung accepts an empty string and SqlString.Null alike; they stay distinct values.
    ''' </summary>
    Public Property sBemerkung() As SqlString
        Get
            sBemerkung = m_sBemerkung
        End Get
        Set(ByVal Value As SqlString)
            m_sBemerkung = Value
        End Set
    End Property
    ''' <summary>
    ''' bAktiv is three-state and can be True, False or Null; reading Value on Null throws a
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
    ''' <summary>
    ''' The creation and mutation fields are plain stored values here; nothing sets them
    ''' automatically.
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
