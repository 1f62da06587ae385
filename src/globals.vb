' Holds app-wide state: the data file name, the connection string the loaders read, and a shared
' clsConnectionProvider.
Imports MigrVDB.QUAVAREL.VV.DB

Module globals
    Public Datafilename As String
    Public connstr As String = ""
    Public conn As New clsConnectionProvider
End Module
