Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: Vertragselement
'*
'******************************************************
Public Class clsVertragselement
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' All fields start as their SqlTypes defaults, which are Null, so every getter on a new object
    ''' returns Null until its setter is called, iVertragselementnr included.
    ''' </summary>
    Private m_iVertragselementnr As SqlInt32
    Private m_iVertragspartnerNr As SqlInt32
    Private m_iVertragstypNr As SqlInt32
    Private m_iApplikationNr As SqlInt32
    Private m_iLizenztypnr As SqlInt32
    Private m_iParentID As SqlInt32
    Private m_sNummer As SqlString
    Private m_sVersion As SqlString
    Private m_sBezeichnung As SqlString
    Private m_sBeschreibung As SqlString
    Private m_daVersionsdatum As SqlDateTime
    Private m_daVertragsbeginn As SqlDateTime
    Private m_daVertragsablauf As SqlDateTime
    Private m_daMindestvertragsdauer_bis As SqlDateTime
    Private m_daUnterzeichnet_am As SqlDateTime
    Private m_daGekuendigt_am As SqlDateTime
    Private m_daGekuendigt_per As SqlDateTime
    Private m_iSecurityLevelNr As SqlInt32
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iVertragselementnr() As SqlInt32
        Get
            iVertragselementnr = m_iVertragselementnr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Only the key setter checks its value. Nothing or SqlInt32.Null throws and the field
            ' keeps its earlier value, while any non-Null Int32, even 0 or a negative number, is
            ' accepted.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iVertragselementnr", "iVertragselementnr can't be NULL")
            End If
            m_iVertragselementnr = Value
        End Set
    End Property
    ''' <summary>
    ''' This setter and all the setters after it store the value unchecked; Null is allowed
    ''' everywhere except the key.
    ''' </summary>
    Public Property iVertragspartnerNr() As SqlInt32
        Get
            iVertragspartnerNr = m_iVertragspartnerNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iVertragspartnerNr = Value
        End Set
    End Property
    Public Property iVertragstypNr() As SqlInt32
        Get
            iVertragstypNr = m_iVertragstypNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iVertragstypNr = Value
        End Set
    End Property
    Public Property iApplikationNr() As SqlInt32
        Get
            iApplikationNr = m_iApplikationNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iApplikationNr = Value
        End Set
    End Property
    Public Property iLizenztypnr() As SqlInt32
        Get
            iLizenztypnr = m_iLizenztypnr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iLizenztypnr = Value
        End Set
    End Property
    ''' <summary>
    ''' iParentID is a plain SqlInt32: no check stops it from being Null or from equalling
    ''' iVertragselementnr.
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
    ''' sNummer and sVersion are SqlString, so a value such as 007 or 2.10 keeps its exact text;
    ''' nothing here compares or sorts them as numbers.
    ''' </summary>
    Public Property sNummer() As SqlString
        Get
            sNummer = m_sNummer
        End Get
        Set(ByVal Value As SqlString)
            m_sNummer = Value
        End Set
    End Property
    Public Property sVersion() As SqlString
        Get
            sVersion = m_sVersion
        End Get
        Set(ByVal Value As SqlString)
            m_sVersion = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning Nothing stores Null, which differs from an empty string, whose IsNull is False.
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
    ''' Each SqlDateTime property holds only dates from 1753-01-01 to 9999-12-31, at 1/300-second
    ''' precision. A DateTime outside that range throws when it is converted to SqlDateTime, before
    ''' the setter runs.
    ''' </summary>
    Public Property daVersionsdatum() As SqlDateTime
        Get
            daVersionsdatum = m_daVersionsdatum
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daVersionsdatum = Value
        End Set
    End Property
    ''' <summary>
    ''' No setter compares one date with another. So daVertragsablauf earlier than daVertragsbeginn,
    ''' or daGekuendigt_per earlier than daGekuendigt_am, is stored as given.
    ''' </summary>
    Public Property daVertragsbeginn() As SqlDateTime
        Get
            daVertragsbeginn = m_daVertragsbeginn
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daVertragsbeginn = Value
        End Set
    End Property
    Public Property daVertragsablauf() As SqlDateTime
        Get
            daVertragsablauf = m_daVertragsablauf
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daVertragsablauf = Value
        End Set
    End Property
    ''' <summary>
    ''' A Null in a date property is kept as Null; reading its Value throws SqlNullValueException,
    ''' so IsNull has to be tested first.
    ''' </summary>
    Public Property daMindestvertragsdauer_bis() As SqlDateTime
        Get
            daMindestvertragsdauer_bis = m_daMindestvertragsdauer_bis
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daMindestvertragsdauer_bis = Value
        End Set
    End Property
    Public Property daUnterzeichnet_am() As SqlDateTime
        Get
            daUnterzeichnet_am = m_daUnterzeichnet_am
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daUnterzeichnet_am = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting daGekuendigt_am changes neither bAktiv nor any other field; each property is
    ''' independent of the others.
    ''' </summary>
    Public Property daGekuendigt_am() As SqlDateTime
        Get
            daGekuendigt_am = m_daGekuendigt_am
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daGekuendigt_am = Value
        End Set
    End Property
    Public Property daGekuendigt_per() As SqlDateTime
        Get
            daGekuendigt_per = m_daGekuendigt_per
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daGekuendigt_per = Value
        End Set
    End Property
    ''' <summary>
    ''' iSecurityLevelNr accepts any Int32 or Null; no range of levels is enforced.
    ''' </summary>
    Public Property iSecurityLevelNr() As SqlInt32
        Get
            iSecurityLevelNr = m_iSecurityLevelNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iSecurityLevelNr = Value
        End Set
    End Property
    ''' <summary>
    ''' bAktiv has three values: Null is stored as is and, compared with True or False, gives Null
    ''' rather than False.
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
    ''' <summary>
    ''' This class does not fill in daMutiert_am or iMutierer automatically; each keeps whatever was
    ''' assigned last, or Null.
    ''' </summary>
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
End Class
End Namespace
