Imports System.IO
Imports System.Reflection
Imports Mono.Data.Sqlite

''' <summary>
''' Answers the program's file dialogs with the given files, in order, and its message boxes with
''' OK, keeping their texts.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly files As Queue(Of String)
    Private WithEvents timer As New Timer With {.Interval = 50}

    ''' <summary>
    ''' The form's file dialog opens in the folder of the first file.
    ''' </summary>
    Public Sub New(ByVal form As Form1, ParamArray files As String())
        Me.files = New Queue(Of String)(files)
        If files.Length > 0 Then form.OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(files(0))
        timer.Start()
    End Sub

    ''' <summary>
    ''' A file dialog gets the next file, or Cancel when none is left; the click is posted, so that
    ''' a message box it may raise is answered too.
    ''' </summary>
    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            Dim buttons = f.Controls.OfType(Of Button)()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                buttons.First(Function(b) b.Text = "OK").PerformClick()
            ElseIf f.GetType().Name = "DialogForm" AndAlso f.Tag Is Nothing AndAlso buttons.First().CanSelect Then
                f.Tag = "answered"
                Dim button = "Cancel"
                If files.Count > 0 Then
                    f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = files.Dequeue()
                    button = "Open"
                End If
                Dim click = buttons.First(Function(b) b.Text = button)
                f.BeginInvoke(New Action(Sub()
                                             click.PerformClick()
                                             f.Tag = Nothing ' the dialog form serves the next ShowDialog too
                                         End Sub))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub

    ''' <summary>
    ''' Runs a button's Click handler as the button would, also where the designer disables it.
    ''' </summary>
    Public Shared Sub Click(ByVal form As Form1, ByVal button As String)
        GetType(Form1).GetMethod(button & "_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form.Controls(button), EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' A data file: an SQLite file made by the given statements, standing in for the Access file.
    ''' </summary>
    Public Shared Function DataFile(ByVal folder As String, ByVal sql As String) As String
        Dim file = Path.Combine(folder, Path.GetRandomFileName() & ".mdb")
        Using c As New SqliteConnection("Data Source=" & file)
            c.Open()
            Using cmd As New SqliteCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return file
    End Function

    ''' <summary>
    ''' CREATE TABLE for an Access table whose columns are all text.
    ''' </summary>
    Public Shared Function Table(ByVal name As String, ParamArray columns As String()) As String
        Return "CREATE TABLE " & name & " (" & String.Join(", ", columns.Select(Function(c) """" & c & """ varchar(255)")) & ");"
    End Function

    ''' <summary>
    ''' The connection-string file, its string quoted as the program's Input reads it.
    ''' </summary>
    Public Shared Function ConnectionFile(ByVal folder As String) As String
        Dim file = Path.Combine(folder, "connection.txt")
        IO.File.WriteAllText(file, """" & connstr & """" & vbCrLf)
        Return file
    End Function
End Class
