Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: ApplikationInstallationAls
'*
'******************************************************
Public Class clsApplikationInstallationAls
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' These backing fields are private, and the base class reflects only over public properties.
    ''' The table name ApplikationInstallationAls is the class name with its first three characters
    ''' cut.
    ''' </summary>
    Private m_iApplikationNr As SqlInt32
    Private m_iInstallationalsTypNr As SqlInt32
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iApplikationNr() As SqlInt32
        Get
            ' The first property, iApplikationNr, is the whole key here. So Update, Delete and
            ' SelectOne match every row with that ApplikationNr: Delete removes all of them,
            ' Update overwrites all of them, and SelectOne copies the first row returned into the
            ' properties.
            iApplikationNr = m_iApplikationNr
        End Get
        Set(ByVal Value As SqlInt32)
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iApplikationNr", "iApplikationNr can't be NULL")
            End If
            m_iApplikationNr = Value
        End Set
    End Property
    ''' <summary>
    ''' InstallationalsTypNr is an ordinary column and is in no WHERE clause. It therefore cannot
    ''' single out one row among several that share an ApplikationNr.
    ''' </summary>
    Public Property iInstallationalsTypNr() As SqlInt32
        Get
            iInstallationalsTypNr = m_iInstallationalsTypNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iInstallationalsTypNr = Value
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
