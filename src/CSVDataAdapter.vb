Namespace Global.MyNameSpace
''' <summary>
''' Fills a DataSet with one table read from a delimited text file.
''' </summary>
Public Class CSVDataAdapter

    Private m_filename As String
    Private m_firstLineHoldsNames As Boolean
    Private m_separator As Char

    Public Sub New(ByVal filename As String, ByVal firstLineHoldsNames As Boolean, ByVal separator As Char)
        m_filename = filename
        m_firstLineHoldsNames = firstLineHoldsNames
        m_separator = separator
    End Sub

    ''' <summary>
    ''' Adds the file as a table named after it; without names the columns are Column1, Column2 ...
    ''' </summary>
    Public Function Fill(ByVal ds As DataSet) As Integer
        Dim dt As New DataTable(IO.Path.GetFileNameWithoutExtension(m_filename))
        Using parser As New FileIO.TextFieldParser(m_filename)
            parser.SetDelimiters(m_separator)
            Do Until parser.EndOfData
                Dim fields = parser.ReadFields()
                If dt.Columns.Count = 0 Then
                    For i = 0 To fields.Length - 1
                        dt.Columns.Add(If(m_firstLineHoldsNames, fields(i), "Column" & (i + 1)))
                    Next
                    If m_firstLineHoldsNames Then Continue Do
                End If
                dt.Rows.Add(fields)
            Loop
        End Using
        ds.Tables.Add(dt)
        Return dt.Rows.Count
    End Function
End Class
End Namespace
