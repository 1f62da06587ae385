' Declares a shared contract for insert, update, delete and select operations, and an error-code
' enum whose only member is zero.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System

Namespace QUAVAREL.VV.DB
Public Interface ICommonDBAccess
    Function Insert() As Boolean
    Function Update() As Boolean
    Function Delete() As Boolean
    Function SelectOne() As DataTable
    Function SelectAll() As DataTable
End Interface

Public Enum LLBLError
    AllOk = 0
End Enum


End Namespace
