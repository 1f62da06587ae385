Imports MigrVDB.DB

Namespace QUAVAREL.VV.DB
''' <summary>
''' The table Key_tabelle counts one number per table (Tabelle, Keynr); the name's letter case
''' does not matter.
''' </summary>
Public Class clsKey_tabelle
    Inherits clsDBInteractionBase

    ''' <summary>
    ''' Counts the table's number on and returns it as the new key.
    ''' </summary>
    Public Function get_dbkey(ByVal Tabelle As String) As Integer
        Dim cmd As New SqlClient.SqlCommand("UPDATE Key_tabelle SET Keynr = Keynr + 1 WHERE Tabelle = @Tabelle; " & _
            "SELECT Keynr FROM Key_tabelle WHERE Tabelle = @Tabelle", cpMainConnectionProvider.scoDBConnection)
        cmd.Parameters.AddWithValue("@Tabelle", Tabelle)
        Return Fill(cmd).Rows(0)(0)
    End Function
End Class
End Namespace
