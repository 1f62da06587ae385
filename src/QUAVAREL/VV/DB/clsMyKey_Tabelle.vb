' Declares clsMyKey_Tabelle as a subclass of clsKey_tabelle with no members of its own.
Imports MigrVDB.QUAVAREL.VV.DB
Namespace QUAVAREL.VV.DB
Public Class clsMyKey_Tabelle
    Inherits clsKey_tabelle
End Class
End Namespace
