' Holds one row's column values as SqlTypes structures, each behind a get/set property that reads
' or writes one private field. Every field starts as the Null value of its SqlTypes structure,
' because that is the structure's default, and stays Null until its property is assigned. Only the
' iEreignisNr setter checks its input, and it refuses Null. All other setters store whatever they
' are given, Null included. The properties share no state, so they can be set in any order, and
' the class adds nothing beyond these accessors to what it inherits from clsDBInteractionBase.
Imports MigrVDB.QUAVAREL.VV
Imports MigrVDB.DB
Imports System
Imports System.Data.SqlTypes
Imports System.Data.SqlClient

Namespace QUAVAREL.VV.DB
'******************************************************
'*
'* Table: tblVertragsereignis: Ereignisse über Verträge resp. Vertragselemente
'*
'* Statusinformationen
'*   Status: 		- FINALE (starten/an der Struktur festbeissen und durchziehen)
'*
'* 12.02.09: Triggers zu Tabelle(n) dieser Klasse vorhanden:   - SigmaAGB ( Flag: ADREInsUpd )
'*   Aenderungen: - 12.02.2009 - Triggers integriert
'******************************************************
Public Class clsVertragsereignis
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' SqlBoolean has three states (True, False and Null), so code reading bInklMwSt must test
    ''' IsNull before reading Value, which throws a SqlNullValueException on Null.
    ''' </summary>
    Private m_bInklMwSt As SqlBoolean
    Private m_bAktiv As SqlBoolean
    Private m_daDatum As SqlDateTime
    Private m_daEnde As SqlDateTime
    ''' <summary>
    ''' daStart, daEnde and daDatum are stored independently; no setter compares them, so their
    ''' order relative to each other is left to the caller.
    ''' </summary>
    Private m_daStart As SqlDateTime
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    ''' <summary>
    ''' Backs fBetrag. Converting a Double NaN or infinity to SqlDouble throws an OverflowException
    ''' before the setter runs, so such values never reach this field.
    ''' </summary>
    Private m_fBetrag As SqlDouble
    Private m_iSecurityLevelNr As SqlInt32
    Private m_iKuendigungsfristnr As SqlInt32
    Private m_iMutierer As SqlInt32
    Private m_iMandantNr As SqlInt32
    Private m_iKostenartNr As SqlInt32
    ''' <summary>
    ''' Kept apart from m_iKostenartNr: assigning iKostenartNr leaves this field as it was, and the
    ''' reverse also holds, so both must be set explicitly when both are needed.
    ''' </summary>
    Private m_iKostenartNrOld As SqlInt32
    Private m_iVertragselementnr As SqlInt32
    Private m_iVertragselementnrOld As SqlInt32
    Private m_iPeriodizitaetNr As SqlInt32
    Private m_iEreignistypNr As SqlInt32
    Private m_iEreignistypNrOld As SqlInt32
    Private m_iVorlaufzeit As SqlInt32
    ''' <summary>
    ''' This is the only field guarded against Null on assignment, yet it still reads Null until the
    ''' first successful set.
    ''' </summary>
    Private m_iEreignisNr As SqlInt32
    Private m_sBezeichnung As SqlString
    Private m_sBeschreibung As SqlString

    '** Property-Interface

    Public Property iEreignisNr() As SqlInt32
        Get
            ' Assigning to the property name is how VB sets a getter's return value; the getter
            ' does nothing else.
            iEreignisNr = m_iEreignisNr
        End Get
        Set(ByVal Value As SqlInt32)
            ' Example: iEreignisNr = 7 converts the Integer implicitly to SqlInt32 and stores it.
            ' iEreignisNr = SqlInt32.Null throws here with ParamName "iEreignisNr" and leaves the
            ' earlier value untouched.
            If Value.IsNull = True Then
                Throw New ArgumentOutOfRangeException("iEreignisNr", "iEreignisNr can't be NULL")
            End If
            m_iEreignisNr = Value
        End Set
    End Property
    Public Property iVertragselementnr() As SqlInt32
        Get
            iVertragselementnr = m_iVertragselementnr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iVertragselementnr = Value
        End Set
    End Property
    Public Property iVertragselementnrOld() As SqlInt32
        Get
            iVertragselementnrOld = m_iVertragselementnrOld
        End Get
        Set(ByVal Value As SqlInt32)
            m_iVertragselementnrOld = Value
        End Set
    End Property
    Public Property iEreignistypNr() As SqlInt32
        Get
            iEreignistypNr = m_iEreignistypNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iEreignistypNr = Value
        End Set
    End Property
    Public Property iEreignistypNrOld() As SqlInt32
        Get
            iEreignistypNrOld = m_iEreignistypNrOld
        End Get
        Set(ByVal Value As SqlInt32)
            m_iEreignistypNrOld = Value
        End Set
    End Property

    Public Property iPeriodizitaetNr() As SqlInt32
        Get
            iPeriodizitaetNr = m_iPeriodizitaetNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iPeriodizitaetNr = Value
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
    Public Property sBeschreibung() As SqlString
        Get
            sBeschreibung = m_sBeschreibung
        End Get
        Set(ByVal Value As SqlString)
            m_sBeschreibung = Value
        End Set
    End Property
    Public Property fBetrag() As SqlDouble
        Get
            fBetrag = m_fBetrag
        End Get
        Set(ByVal Value As SqlDouble)
            m_fBetrag = Value
        End Set
    End Property
    Public Property bInklMwSt() As SqlBoolean
        Get
            bInklMwSt = m_bInklMwSt
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bInklMwSt = Value
        End Set
    End Property
    ''' <summary>
    ''' SqlDateTime covers only SQL Server's datetime range, so converting an out-of-range DateTime
    ''' such as DateTime.MinValue throws before this setter is reached.
    ''' </summary>
    Public Property daDatum() As SqlDateTime
        Get
            daDatum = m_daDatum
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daDatum = Value
        End Set
    End Property
    Public Property daStart() As SqlDateTime
        Get
            daStart = m_daStart
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daStart = Value
        End Set
    End Property
    Public Property daEnde() As SqlDateTime
        Get
            daEnde = m_daEnde
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daEnde = Value
        End Set
    End Property
    ''' <summary>
    ''' iVorlaufzeit accepts any SqlInt32, including zero, negative numbers and Null; no range check
    ''' is made.
    ''' </summary>
    Public Property iVorlaufzeit() As SqlInt32
        Get
            iVorlaufzeit = m_iVorlaufzeit
        End Get
        Set(ByVal Value As SqlInt32)
            m_iVorlaufzeit = Value
        End Set
    End Property
    Public Property iKostenartNr() As SqlInt32
        Get
            iKostenartNr = m_iKostenartNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iKostenartNr = Value
        End Set
    End Property

    Public Property iKostenartNrOld() As SqlInt32
        Get
            iKostenartNrOld = m_iKostenartNrOld
        End Get
        Set(ByVal Value As SqlInt32)
            m_iKostenartNrOld = Value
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
    ''' daErstellt_am, daMutiert_am and iMutierer are plain stored values here. No setter fills them
    ''' automatically, so each holds whatever was last assigned, or Null.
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
    Public Property iMandantNr() As SqlInt32
        Get
            iMandantNr = m_iMandantNr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMandantNr = Value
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
    ''' Like every property here except iEreignisNr, this one stores Null without complaint.
    ''' </summary>
    Public Property iKuendigungsfristnr() As SqlInt32
        Get
            iKuendigungsfristnr = m_iKuendigungsfristnr
        End Get
        Set(ByVal Value As SqlInt32)
            m_iKuendigungsfristnr = Value
        End Set
    End Property

End Class
End Namespace
