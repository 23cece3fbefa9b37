Imports Npgsql

' The site's database, through the connection string in src/Web.config.
Public Module Db
    ' The checkout's top folder, the one that holds src/Web.config.
    Public ReadOnly Root As String = FindRoot()
    ''' <summary>
    ''' Read from the first add element under connectionStrings in src/Web.config, so the tests
    ''' reach the database named there.
    ''' </summary>
    Private ReadOnly ConnectionString As String = XElement.Load(IO.Path.Combine(Root, "src", "Web.config")).Element("connectionStrings").Element("add").@connectionString

    ''' <summary>
    ''' Climbs from the folder that holds the test binaries until it finds one with src/Web.config.
    ''' </summary>
    Private Function FindRoot() As String
        Dim folder As New IO.DirectoryInfo(AppContext.BaseDirectory)
        Do Until IO.File.Exists(IO.Path.Combine(folder.FullName, "src", "Web.config"))
            folder = folder.Parent
        Loop
        Return folder.FullName
    End Function

    Private Function Command(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal values() As String) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, con)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("p" & i, values(i))
        Next
        Return cmd
    End Function

    ''' <summary>
    ''' Each call opens and closes its own connection, so separate calls never share a transaction.
    ''' </summary>
    Public Sub Exec(ByVal sql As String, ParamArray ByVal values() As String)
        Using con As New NpgsqlConnection(ConnectionString)
            con.Open()
            Command(con, sql, values).ExecuteNonQuery()
        End Using
    End Sub

    ' Each row's columns as text, joined by "|".
    Public Function Query(ByVal sql As String, ParamArray ByVal values() As String) As List(Of String)
        ' A NULL column shows as empty text, since DBNull.ToString gives an empty string.
        Dim rows As New List(Of String)
        Using con As New NpgsqlConnection(ConnectionString)
            con.Open()
            Using reader As NpgsqlDataReader = Command(con, sql, values).ExecuteReader()
                While reader.Read()
                    rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetValue(i).ToString())))
                End While
            End Using
        End Using
        Return rows
    End Function

    ' Clears what is stored for a medicine, then stores the given medicines (code, generic) and
    ' procedures for it.
    Public Sub Store(ByVal medCode As String, ByVal medicines() As String, ByVal procedures() As String)
        ' Both deletes run first, so a test starts from exactly the rows it gives, whatever
        ' earlier runs left behind.
        Exec("DELETE FROM medicine_map WHERE med_code = @p0", medCode)
        Exec("DELETE FROM procedure_map WHERE med_code = @p0", medCode)
        ' medicines holds code, generic pairs. For {"M003","G002","M004","G003"}, i is 0 then 2,
        ' so i \ 2 + 1 stores M003 as 1 and M004 as 2.
        For i As Integer = 0 To medicines.Length - 1 Step 2
            ' Inserts by column position and stamps U0 and H0, so a test can tell rows left by
            ' Store from rows saved through the page.
            Exec("INSERT INTO medicine_map VALUES (@p0, @p1::int, @p2, @p3, 'U0', 'H0')", medCode, CStr(i \ 2 + 1), medicines(i), medicines(i + 1))
        Next
        For i As Integer = 0 To procedures.Length - 1
            Exec("INSERT INTO procedure_map VALUES (@p0, @p1::int, @p2, 'U0', 'H0')", medCode, CStr(i + 1), procedures(i))
        Next
    End Sub
End Module
