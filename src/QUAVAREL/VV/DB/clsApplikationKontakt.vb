Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: ApplikationKontakt
'*
'******************************************************
Public Class clsApplikationKontakt
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' The base class reads only the public properties below, in their declaration order, and never
    ''' these private fields.
    ''' </summary>
    Private m_iApplikationKontaktnr As SqlInt32
    Private m_iApplikationnr As SqlInt32
    Private m_iPersonNr As SqlInt32
    Private m_iKontakttypNr As SqlInt32
    Private m_bIntern As SqlBoolean
    Private m_sBemerkung As SqlString
    Private m_iSecurityLevelNr As SqlInt32
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iApplikationKontaktnr() As SqlInt32
        Get
            ' The first property, iApplikationKontaktnr, is the key. SelectOne, Update and Delete
            ' match on column ApplikationKontaktnr alone.
            iApplikationKontaktnr = m_iApplikationKontaktnr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Null is refused with an ArgumentOutOfRangeException. Because the field starts as
            ' Null, assign the key before SelectOne loads a row.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iApplikationKontaktnr", "iApplikationKontaktnr can't be NULL")
            End If
            m_iApplikationKontaktnr = Value
        End Set
    End Property
    ''' <summary>
    ''' Column Applikationnr is an ordinary column here, so Delete and Update never filter by it.
    ''' </summary>
    Public Property iApplikationnr() As SqlInt32
        Get
            iApplikationnr = m_iApplikationnr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iApplikationnr = Value
        End Set
    End Property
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
    ''' <summary>
    ''' bIntern is sent as its Boolean value, or as DBNull when Null. SelectOne rebuilds it through
    ''' the SqlBoolean constructor.
    ''' </summary>
    Public Property bIntern() As SqlBoolean
        Get
            bIntern = m_bIntern
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bIntern = Value
        End Set
    End Property
    ''' <summary>
    ''' Column Bemerkung. Update writes it every time, so a Null here overwrites any stored remark
    ''' with NULL.
    ''' </summary>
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
    Public Property bAktiv() As SqlBoolean
        Get
            bAktiv = m_bAktiv
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bAktiv = Value
        End Set
    End Property
    ''' <summary>
    ''' daErstellt_am and daMutiert_am each lose two prefix characters and become columns
    ''' Erstellt_am and Mutiert_am.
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
    ''' Declared last, so Mutierer closes Insert's column list and Update's SET clause.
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
