Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Domain

    ' Reads the masters and the medicine's mappings, and stores the mappings, in the PostgreSQL
    ' database named by the connection string "CAS" (Web.config; schema in db/schema.sql).
    Public Class MedicineBLL

        Private Const SearchFilter As String = " ILIKE '%' || replace(@search, ' ', '%') || '%'"

        ''' <summary>
        ''' Opens a new connection on each call. The caller disposes it with Using, which returns it
        ''' to Npgsql's pool.
        ''' </summary>
        Private Shared Function OpenConnection() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            con.Open()
            Return con
        End Function

        Private Shared Function GetTable(ByVal sSql As String, ByVal ParamArray values() As Object) As DataTable
            Dim dt As New DataTable()
            Using con As NpgsqlConnection = OpenConnection(), cmd As New NpgsqlCommand(sSql, con)
                ' Steps by two up to Length - 2, so a trailing name with no value after it is not
                ' bound.
                For i As Integer = 0 To values.Length - 2 Step 2
                    ' Nothing is bound as empty text, so the SQL's @gen = '' test and the ILIKE
                    ' pattern see a string rather than NULL.
                    cmd.Parameters.AddWithValue(CStr(values(i)), If(values(i + 1), ""))
                Next
                Using da As New NpgsqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Rows come in stored item_slno order. Slno is renumbered 1..n, so rows stored as 2 and 3
        ''' after a delete show Slno 1 and 2 while ItemSlno keeps 2 and 3. The inner joins leave out
        ''' a map row whose generic or medicine is missing from its master.
        ''' </summary>
        Public Function GetMappedMedItems(ByVal sMedCode As String) As DataTable
            Return GetTable("SELECT row_number() OVER (ORDER BY m.item_slno) AS Slno, g.cmc_desc AS GenericName, m.generic_code AS GenericCode, " &
                            "i.itc_desc AS MedicineName, m.medicine_code AS ItemCode, m.item_slno AS ItemSlno " &
                            "FROM medicine_map m JOIN generic_master g ON g.cm_code = m.generic_code JOIN medicine_master i ON i.it_code = m.medicine_code " &
                            "WHERE m.med_code = @med ORDER BY m.item_slno", "med", sMedCode)
        End Function

        ''' <summary>
        ''' Numbers rows the same way as GetMappedMedItems, but joins only procedure_master.
        ''' </summary>
        Public Function GetMappedProItems(ByVal sMedCode As String) As DataTable
            Return GetTable("SELECT row_number() OVER (ORDER BY m.item_slno) AS Slno, p.pdc_desc AS ProcedureName, m.procedure_code AS ProcedureCode, m.item_slno AS ItemSlno " &
                            "FROM procedure_map m JOIN procedure_master p ON p.pd_code = m.procedure_code " &
                            "WHERE m.med_code = @med ORDER BY m.item_slno", "med", sMedCode)
        End Function

        ''' <summary>
        ''' Searches the generic master with SearchFilter and orders the result by description.
        ''' </summary>
        Public Function GetGenerics(ByVal sSearch As String) As DataTable
            Return GetTable("SELECT cm_code AS CmCode, cmc_desc AS CmcDesc FROM generic_master WHERE cmc_desc" & SearchFilter & " ORDER BY cmc_desc", "search", sSearch)
        End Function

        ' With no generic code, every medicine that matches is listed.
        Public Function GetMedicines(ByVal sGenCode As String, ByVal sSearch As String) As DataTable
            ' When the generic code is empty, the first test is true for every row, so only the
            ' search filters.
            Return GetTable("SELECT it_code AS ItCode, itc_desc AS ItcDesc, cm_code AS CM_CODE FROM medicine_master " &
                            "WHERE (@gen = '' OR cm_code = @gen) AND itc_desc" & SearchFilter & " ORDER BY itc_desc", "gen", sGenCode, "search", sSearch)
        End Function

        ''' <summary>
        ''' Gives an empty table when the code is not in medicine_master or its generic has no
        ''' master row.
        ''' </summary>
        Public Function GetMedGenerics(ByVal sMedCode As String) As DataTable
            Return GetTable("SELECT g.cm_code AS CmCode, g.cmc_desc AS CmcDesc FROM medicine_master i JOIN generic_master g ON g.cm_code = i.cm_code " &
                            "WHERE i.it_code = @med", "med", sMedCode)
        End Function

        Public Function GetProcedures(ByVal sSearch As String) As DataTable
            Return GetTable("SELECT pd_code AS pdCode, pdc_desc AS pdcDesc FROM procedure_master WHERE pdc_desc" & SearchFilter & " ORDER BY pdc_desc", "search", sSearch)
        End Function

        Public Function SaveMedicineMapping(ByVal sMedCode As String, ByVal list As List(Of MedicineMapDto)) As Boolean
            Return SaveMapping("DELETE FROM medicine_map WHERE med_code = @med",
                               "INSERT INTO medicine_map (med_code, item_slno, medicine_code, generic_code, us_code, mh_code) VALUES (@med, @slno, @code, @gen, @us, @mh)",
                               sMedCode, list, Function(m) m.MedicineCode)
        End Function

        Public Function SaveProcedureMapping(ByVal sMedCode As String, ByVal list As List(Of MedicineMapDto)) As Boolean
            Return SaveMapping("DELETE FROM procedure_map WHERE med_code = @med",
                               "INSERT INTO procedure_map (med_code, item_slno, procedure_code, us_code, mh_code) VALUES (@med, @slno, @code, @us, @mh)",
                               sMedCode, list, Function(m) m.ProcedureCode)
        End Function

        ' Replaces the medicine's stored rows with the list in one transaction: True when stored,
        ' False when the database refused it (nothing is changed then).
        Private Shared Function SaveMapping(ByVal sDelete As String, ByVal sInsert As String, ByVal sMedCode As String,
                                            ByVal list As List(Of MedicineMapDto), ByVal code As Func(Of MedicineMapDto, String)) As Boolean
            ' The transaction runs on this connection. Using disposes the transaction before the
            ' connection.
            Using con As NpgsqlConnection = OpenConnection(), tran As NpgsqlTransaction = con.BeginTransaction()
                Try
                    ' The delete runs first so that the list replaces the stored rows. An empty
                    ' list just clears them.
                    Using cmd As New NpgsqlCommand(sDelete, con, tran)
                        cmd.Parameters.AddWithValue("med", sMedCode)
                        cmd.ExecuteNonQuery()
                    End Using
                    ' Inserts one row per list item, in list order, inside the same transaction.
                    For i As Integer = 0 To list.Count - 1
                        Using cmd As New NpgsqlCommand(sInsert, con, tran)
                            cmd.Parameters.AddWithValue("med", sMedCode)
                            ' The serial comes from the list position: the third item is stored as
                            ' 3, whatever number it had before.
                            cmd.Parameters.AddWithValue("slno", i + 1)
                            cmd.Parameters.AddWithValue("code", code(list(i)))
                            ' A Nothing code is stored as empty text.
                            cmd.Parameters.AddWithValue("gen", If(list(i).GenericCode, ""))
                            cmd.Parameters.AddWithValue("us", If(list(i).UsCode, ""))
                            cmd.Parameters.AddWithValue("mh", If(list(i).MhCode, ""))
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                    ' Commits only after every insert has succeeded.
                    tran.Commit()
                    Return True
                Catch ex As PostgresException
                    ' The rollback also undoes the delete, so the stored rows stay as they were.
                    ' Exceptions of other kinds are not caught and reach the caller.
                    tran.Rollback()
                    Return False
                End Try
            End Using
        End Function

    End Class

End Namespace
