Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: GremiumGruppierung
'*
'******************************************************
Public Class clsGremiumGruppierung
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' Only the public properties below are columns; these private fields are invisible to the base
    ''' class.
    ''' </summary>
    Private m_iGremiumGruppierungNr As SqlInt32
    Private m_iGremiumNr As SqlInt32
    Private m_sGruppierungsbegriff As SqlString
    Private m_sBeschreibung As SqlString
    Private m_iReihenfolge As SqlInt32
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iGremiumGruppierungNr() As SqlInt32
        Get
            ' Declared first, iGremiumGruppierungNr is the key, so SelectOne, Update and Delete
            ' use WHERE GremiumGruppierungNr=@iGremiumGruppierungNr.
            iGremiumGruppierungNr = m_iGremiumGruppierungNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Only Null is refused. Since the field begins as Null, assign the key before calling
            ' the base-class statements.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iGremiumGruppierungNr", "iGremiumGruppierungNr can't be NULL")
            End If
            m_iGremiumGruppierungNr = Value
        End Set
    End Property
    ''' <summary>
    ''' Column GremiumNr is an ordinary column here; nothing in the base class filters on it.
    ''' </summary>
    Public Property iGremiumNr() As SqlInt32
        Get
            iGremiumNr = m_iGremiumNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iGremiumNr = Value
        End Set
    End Property
    ''' <summary>
    ''' Column Gruppierungsbegriff. Update overwrites it on every call, so leaving it Null writes
    ''' NULL.
    ''' </summary>
    Public Property sGruppierungsbegriff() As SqlString
        Get
            sGruppierungsbegriff = m_sGruppierungsbegriff
        End Get
        Set(ByVal Value As SqlString)
            m_sGruppierungsbegriff = Value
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
    ''' Column Reihenfolge. As an SqlInt32 it is sent as its Int32 value and rebuilt through the
    ''' SqlInt32 constructor on read.
    ''' </summary>
    Public Property iReihenfolge() As SqlInt32
        Get
            iReihenfolge = m_iReihenfolge
        End Get
        Set(ByVal Value As SqlInt32)
            m_iReihenfolge = Value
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
    ''' daErstellt_am maps to Erstellt_am, because two characters are cut from SqlDateTime
    ''' properties and one from all others.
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
    ''' <summary>
    ''' Last property, and so the last column in Insert and Update.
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
