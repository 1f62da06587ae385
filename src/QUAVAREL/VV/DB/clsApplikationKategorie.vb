Imports MigrVDB.DB
Imports System.Data.SqlTypes

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: ApplikationKategorie
'*
'******************************************************
Public Class clsApplikationKategorie
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' An unset field stays Null, and Execute sends its column as DBNull.
    ''' </summary>
    Private m_iApplikationKategorieNr As SqlInt32
    Private m_sBezeichnung As SqlString
    Private m_sBeschreibung As SqlString
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutier_am As SqlDateTime
    Private m_iMutierer As SqlInt32

    '** Property-Interface

    Public Property iApplikationKategorieNr() As SqlInt32
        Get
            ' iApplikationKategorieNr is declared first and so is the key. SelectOne, Update and
            ' Delete filter on column ApplikationKategorieNr through @iApplikationKategorieNr.
            iApplikationKategorieNr = m_iApplikationKategorieNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' This refuses Null only; an unassigned key still reads as Null because the field's
            ' default is Null.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iApplikationKategorieNr", "iApplikationKategorieNr can't be NULL")
            End If
            m_iApplikationKategorieNr = Value
        End Set
    End Property
    Public Property sBezeichnung() As SqlString
        Get
            sBezeichnung = m_sBezeichnung
        End Get
        Set(ByVal Value As SqlString)
            m_sBezeichnung = Value
        End Set
    End Property
    ''' <summary>
    ''' Column Beschreibung. Update writes it on every call, so leaving it Null clears the stored
    ''' text.
    ''' </summary>
    Public Property sBeschreibung() As SqlString
        Get
            sBeschreibung = m_sBeschreibung
        End Get
        Set(ByVal Value As SqlString)
            m_sBeschreibung = Value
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
    ''' This maps to column Mutier_am, since only the two-character prefix "da" is stripped.
    ''' Renaming the property renames the column that the statements use.
    ''' </summary>
    Public Property daMutier_am() As SqlDateTime
        Get
            daMutier_am = m_daMutier_am
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daMutier_am = Value
        End Set
    End Property
    ''' <summary>
    ''' Last in declaration order, hence last in Insert's column and value lists.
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
