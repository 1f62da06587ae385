Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: Person
'*
'******************************************************
Public Class clsPerson
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' Each field starts as the default of its SqlTypes structure, which is Null, so a fresh object
    ''' reports IsNull for every property, iPersonNr too, until that property is set.
    ''' </summary>
    Private m_iPersonNr As SqlInt32
    Private m_iVertragspartnernr As SqlInt32
    Private m_sName As SqlString
    Private m_sVorname As SqlString
    Private m_sStrasse As SqlString
    Private m_sPostfach As SqlString
    Private m_sPlz As SqlString
    Private m_sOrt As SqlString
    Private m_sTelefon As SqlString
    Private m_sTelefax As SqlString
    Private m_sEMail As SqlString
    Private m_sInternet As SqlString
    Private m_sBemerkung As SqlString
    Private m_iSecurityLevelNr As SqlInt32
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iPersonNr() As SqlInt32
        Get
            iPersonNr = m_iPersonNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' iPersonNr alone rejects Null. For example, iPersonNr = Nothing gives a default
            ' SqlInt32 whose IsNull is True, and the exception leaves m_iPersonNr unchanged. A
            ' plain Integer such as 42 converts implicitly to a non-Null SqlInt32 and passes.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iPersonNr", "iPersonNr can't be NULL")
            End If
            m_iPersonNr = Value
        End Set
    End Property
    ''' <summary>
    ''' From here on no setter checks its value, so Null and any number or text are stored as given.
    ''' </summary>
    Public Property iVertragspartnernr() As SqlInt32
        Get
            iVertragspartnernr = m_iVertragspartnernr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iVertragspartnernr = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning Nothing to a SqlString property stores Null, which is not an empty string: IsNull
    ''' is True, and reading Value throws SqlNullValueException.
    ''' </summary>
    Public Property sName() As SqlString
        Get
            sName = m_sName
        End Get
        Set(ByVal Value As SqlString)
            m_sName = Value
        End Set
    End Property
    Public Property sVorname() As SqlString
        Get
            sVorname = m_sVorname
        End Get
        Set(ByVal Value As SqlString)
            m_sVorname = Value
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
    ''' <summary>
    ''' sPlz is held as text rather than as a number, so leading zeros are kept; no length or
    ''' pattern check is made.
    ''' </summary>
    Public Property sPlz() As SqlString
        Get
            sPlz = m_sPlz
        End Get
        Set(ByVal Value As SqlString)
            m_sPlz = Value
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
    Public Property iSecurityLevelNr() As SqlInt32
        Get
            iSecurityLevelNr = m_iSecurityLevelNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iSecurityLevelNr = Value
        End Set
    End Property
    ''' <summary>
    ''' bAktiv has three values; a Null here is stored as is and, compared with True or False,
    ''' yields Null rather than False.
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
    ''' Converting a DateTime to SqlDateTime happens before this setter runs. That conversion throws
    ''' for dates before 1753 and rounds the time to 1/300 second, so a value read back may differ
    ''' in its milliseconds from the DateTime put in.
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
    ''' daMutiert_am is not compared with daErstellt_am, and this class fills in neither of them
    ''' automatically.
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
    ''' iMutierer is stored as given, Null included; nothing here ties it to the time in
    ''' daMutiert_am.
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
