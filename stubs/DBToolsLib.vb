' Stand-in for the maker's LansaTra.DBToolsLib (not served): a company database on SQL Server dumped
' table by table to text files and loaded back, over System.Data.SqlClient. A dump of <name> writes
' <folder>/<name>.DCT (the table files, one a line) and <folder>/<name>/<table>.txt, whose first line
' holds the column names.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text

Namespace LansaTra.DBToolsLib

    Public Class Dataset

        ''' <summary>
        ''' Standard: tab-separated lines ending in LF; CRLF: the same ending in CR LF; csv: quoted,
        ''' comma-separated; ByCountry: quoted, separated by this culture's list separator.
        ''' </summary>
        Public Enum DataFormat
            Standard = 0
            CRLF = 1
            csv = 2
            ByCountry = 3
        End Enum

        Private ReadOnly _connectionString As String

        Public Sub New(connectionString As String)
            _connectionString = connectionString
        End Sub

        Private Shared Function Separator(format As DataFormat) As String
            Select Case format
                Case DataFormat.csv : Return ","
                Case DataFormat.ByCountry : Return CultureInfo.CurrentCulture.TextInfo.ListSeparator
                Case Else : Return ControlChars.Tab
            End Select
        End Function

        Private Shared Function Quoted(format As DataFormat) As Boolean
            Return format = DataFormat.csv OrElse format = DataFormat.ByCountry
        End Function

        Private Shared Function Encode(value As Object, format As DataFormat) As String
            Dim text As String = If(value Is Nothing OrElse IsDBNull(value), String.Empty, Convert.ToString(value, CultureInfo.InvariantCulture))
            If Quoted(format) Then Return """" & text.Replace("""", """""") & """"
            Return text.Replace(ControlChars.Tab, " "c).Replace(ControlChars.Cr, " "c).Replace(ControlChars.Lf, " "c)
        End Function

        Private Shared Function Decode(line As String, format As DataFormat) As List(Of String)
            Dim sep As String = Separator(format)
            If Not Quoted(format) Then Return line.Split({sep}, StringSplitOptions.None).ToList()
            Dim values As New List(Of String)
            Dim current As New StringBuilder
            Dim inQuotes As Boolean = False
            Dim i As Integer = 0
            While i < line.Length
                Dim c As Char = line(i)
                If inQuotes AndAlso c = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                    current.Append(""""c) : i += 1
                ElseIf c = """"c Then
                    inQuotes = Not inQuotes
                ElseIf Not inQuotes AndAlso String.CompareOrdinal(line, i, sep, 0, sep.Length) = 0 Then
                    values.Add(current.ToString) : current.Clear() : i += sep.Length - 1
                Else
                    current.Append(c)
                End If
                i += 1
            End While
            values.Add(current.ToString)
            Return values
        End Function

        Private Function Tables(cn As SqlConnection) As List(Of String)
            Dim list As New List(Of String)
            Using cmd As New SqlCommand("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = @type ORDER BY TABLE_NAME", cn)
                cmd.Parameters.AddWithValue("@type", "BASE TABLE")
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    While reader.Read()
                        list.Add(reader.GetString(0))
                    End While
                End Using
            End Using
            Return list
        End Function

        Private Shared Function Quote(name As String) As String
            Return "[" & name.Replace("]", "]]") & "]"
        End Function

        Public Sub Dump(folder As String, name As String, format As DataFormat)
            Dim target As String = Path.Combine(folder, name)
            Directory.CreateDirectory(target)
            Dim newLine As String = If(format = DataFormat.CRLF, vbCrLf, vbLf)
            Dim files As New List(Of String)
            Using cn As New SqlConnection(_connectionString)
                cn.Open()
                For Each table As String In Tables(cn)
                    Using cmd As New SqlCommand("SELECT * FROM " & Quote(table), cn), reader As SqlDataReader = cmd.ExecuteReader(),
                          writer As New StreamWriter(Path.Combine(target, table & ".txt"))
                        writer.NewLine = newLine
                        Dim sep As String = Separator(format)
                        writer.WriteLine(String.Join(sep, Enumerable.Range(0, reader.FieldCount).Select(Function(i) Encode(reader.GetName(i), format))))
                        While reader.Read()
                            writer.WriteLine(String.Join(sep, Enumerable.Range(0, reader.FieldCount).Select(Function(i) Encode(reader.GetValue(i), format))))
                        End While
                    End Using
                    files.Add(table & ".txt")
                Next
            End Using
            File.WriteAllLines(Path.Combine(folder, name & ".DCT"), files)
        End Sub

        Public Sub Load(folder As String, name As String, format As DataFormat)
            Dim dictionary As String = Path.Combine(folder, name & ".DCT")
            If Not File.Exists(dictionary) Then Throw New FileNotFoundException(String.Format("Dump file {0} does not exist.", dictionary))
            Using cn As New SqlConnection(_connectionString)
                cn.Open()
                For Each tableFile As String In File.ReadAllLines(dictionary).Where(Function(t) t.Trim.Length > 0)
                    Dim table As String = Path.GetFileNameWithoutExtension(tableFile.Trim)
                    Dim lines As String() = File.ReadAllLines(Path.Combine(Path.Combine(folder, name), tableFile.Trim))
                    If lines.Length = 0 Then Continue For
                    Dim columns As List(Of String) = Decode(lines(0), format)
                    Using transaction As SqlTransaction = cn.BeginTransaction()
                        Using delete As New SqlCommand("DELETE FROM " & Quote(table), cn, transaction)
                            delete.ExecuteNonQuery()
                        End Using
                        Dim insert As String = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", Quote(table),
                                                             String.Join(", ", columns.Select(Function(c) Quote(c))),
                                                             String.Join(", ", columns.Select(Function(c, i) "@p" & i)))
                        For Each line As String In lines.Skip(1)
                            Dim values As List(Of String) = Decode(line, format)
                            Using cmd As New SqlCommand(insert, cn, transaction)
                                For i As Integer = 0 To columns.Count - 1
                                    cmd.Parameters.AddWithValue("@p" & i, If(i < values.Count, CObj(values(i)), DBNull.Value))
                                Next
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                        transaction.Commit()
                    End Using
                Next
            End Using
        End Sub

    End Class

    Public Class Datadict
        ''' <summary>
        ''' A Sage 300 database holds the application table CSAPP.
        ''' </summary>
        Public Shared Function IsAccpacDatabase(connection As SqlConnection) As Boolean
            Using cmd As New SqlCommand("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @name", connection)
                cmd.Parameters.AddWithValue("@name", "CSAPP")
                Return CInt(cmd.ExecuteScalar()) > 0
            End Using
        End Function
    End Class

End Namespace
