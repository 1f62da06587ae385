Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: GremiumBereich
'*
'******************************************************
Public Class clsGremiumBereich
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' An unset field is Null and is written as DBNull by Insert and Update.
    ''' </summary>
    Private m_iGremiumBereichNr As SqlInt32
    Private m_iGremiumGruppierungNr As SqlInt32
    Private m_sBereich As SqlString
    Private m_sBeschreibung As SqlString
    Private m_iSortierung As SqlInt32
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iGremiumBereichNr() As SqlInt32
        Get
            ' iGremiumBereichNr comes first in declaration order, so the base class uses column
            ' GremiumBereichNr as the key of SelectOne, Update and Delete.
            iGremiumBereichNr = m_iGremiumBereichNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Null is refused here, yet the field starts as Null, so SelectOne, Update and Delete
            ' need the key assigned first.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iGremiumBereichNr", "iGremiumBereichNr can't be NULL")
            End If
            m_iGremiumBereichNr = Value
        End Set
    End Property
    ''' <summary>
    ''' Column GremiumGruppierungNr is an ordinary column here. In clsGremiumGruppierung, the
    ''' property of the same name is declared first and acts as the key.
    ''' </summary>
    Public Property iGremiumGruppierungNr() As SqlInt32
        Get
            iGremiumGruppierungNr = m_iGremiumGruppierungNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iGremiumGruppierungNr = Value
        End Set
    End Property
    ''' <summary>
    ''' Column Bereich. SelectOne fills it from the row with the SqlString constructor, or with
    ''' SqlString.Null for DBNull.
    ''' </summary>
    Public Property sBereich() As SqlString
        Get
            sBereich = m_sBereich
        End Get
        Set(ByVal Value As SqlString)
            m_sBereich = Value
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
    Public Property iSortierung() As SqlInt32
        Get
            iSortierung = m_iSortierung
        End Get
        Set(ByVal Value As SqlInt32)
            m_iSortierung = Value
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
    Public Property daErstellt_am() As SqlDateTime
        Get
            daErstellt_am = m_daErstellt_am
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daErstellt_am = Value
        End Set
    End Property
    ''' <summary>
    ''' Column Mutiert_am, with the two-character "da" prefix removed.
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
