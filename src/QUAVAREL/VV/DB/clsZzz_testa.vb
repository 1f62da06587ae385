' Holds three SqlString values, sFeld, sAlt and sNeu, each read and written by its own property
' without checks. All three start as SqlString.Null, and, unlike the neighbouring classes, no
' property here rejects Null.
Imports MigrVDB.QUAVAREL.VV
Imports MigrVDB.DB
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Namespace QUAVAREL.VV.DB
Public Class clsZzz_testa
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' Independent of m_sAlt; setting one never changes the other.
    ''' </summary>
    Private m_sNeu As SqlString
    Private m_sAlt As SqlString
    Private m_sFeld As SqlString

    '** Property-Interface

    Public Property sFeld() As SqlString
        Get
            sFeld = m_sFeld
        End Get
        Set(ByVal Value As SqlString)
            m_sFeld = Value
        End Set
    End Property
    Public Property sAlt() As SqlString
        Get
            sAlt = m_sAlt
        End Get
        Set(ByVal Value As SqlString)
            m_sAlt = Value
        End Set
    End Property
    Public Property sNeu() As SqlString
        Get
            sNeu = m_sNeu
        End Get
        Set(ByVal Value As SqlString)
            m_sNeu = Value
        End Set
    End Property

End Class
End Namespace
