Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: GremiumPerson
'*
'******************************************************
Public Class clsGremiumPerson
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' Every field starts as its SqlTypes structure's default, which is Null, so each getter
    ''' returns Null until its setter runs, the key getter included.
    ''' </summary>
    Private m_iGreminPersonNr As SqlInt32
    Private m_iGremiumBereichNr As SqlInt32
    Private m_iPersonNr As SqlInt32
    Private m_iRolleNr As SqlInt32
    Private m_bLeitung As SqlBoolean
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iGreminPersonNr() As SqlInt32
        Get
            iGreminPersonNr = m_iGreminPersonNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Only the key refuses Null; assigning Nothing passes a default SqlInt32, which is
            ' Null, so that throws too and the field keeps its old value.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iGreminPersonNr", "iGreminPersonNr can't be NULL")
            End If
            m_iGreminPersonNr = Value
        End Set
    End Property
    ''' <summary>
    ''' This setter and every setter below it store any value unchecked, Null included.
    ''' </summary>
    Public Property iGremiumBereichNr() As SqlInt32
        Get
            iGremiumBereichNr = m_iGremiumBereichNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iGremiumBereichNr = Value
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
    Public Property iRolleNr() As SqlInt32
        Get
            iRolleNr = m_iRolleNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iRolleNr = Value
        End Set
    End Property
    ''' <summary>
    ''' A Null SqlBoolean is stored as is; comparing it with True or False yields Null, not False.
    ''' </summary>
    Public Property bLeitung() As SqlBoolean
        Get
            bLeitung = m_bLeitung
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bLeitung = Value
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
    ''' A DateTime is checked against SqlDateTime's range (1753 to 9999) and rounded to 1/300 second
    ''' when it is converted to SqlDateTime, before this setter runs, so an out-of-range date throws
    ''' at the conversion, not here.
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
    ''' No setter compares daMutiert_am with daErstellt_am, so a change date before the creation
    ''' date is stored as given.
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
