''' <summary>
''' Runs the same postback checks as the medicine list, but on the procedure list. Each footer has
''' one name box and one hidden code, and each row reads as serial, slno, name and code. Rows are
''' stored with Db.Store with no medicines, and each test uses its own medicine code.
''' </summary>
Public Class ProcedureListTests
    Private Const List As String = "rptItemProSelection"

    Private Shared Function OpenWith(ByVal medCode As String, ParamArray ByVal procedures() As String) As Browser
        Db.Store(medCode, {}, procedures)
        Dim page As New Browser()
        page.Open(medCode)
        Return page
    End Function

    Private Shared Sub Add(ByVal page As Browser, ByVal procedure As String, ByVal procedureCode As String)
        page.Fill(List, "txtProcedure", procedure, "txtFootProcedureCode", procedureCode)
        page.Click(List, "imgAdd")
    End Sub

    <Fact>
    Public Sub AddPutsTheFooterIntoANewRow()
        Dim page As Browser = OpenWith("T-PADD")
        Add(page, "Chest X-Ray", "P004")
        Assert.Empty(page.Messages())
        Assert.Equal({"1|1|Chest X-Ray|P004"}, page.Rows(List))
    End Sub

    <Fact>
    Public Sub EditPutsTheRowIntoTheFooterAndTheNextAddUpdatesIt()
        Dim page As Browser = OpenWith("T-PEDIT", "P001", "P002")
        ' Row 1 holds P002. Editing it loads its name and code into the footer.
        page.Click(List, "imgEdit", 1)
        Assert.Equal({"Renal Function Test", "P002"}, {page.Value(List, "txtProcedure"), page.Value(List, "txtFootProcedureCode")})

        Add(page, "Chest X-Ray", "P004")
        ' The add replaces the edited row, keeping serial and slno 2.
        Assert.Equal({"1|1|Liver Function Test|P001", "2|2|Chest X-Ray|P004"}, page.Rows(List))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheRow()
        Dim page As Browser = OpenWith("T-PDEL", "P001", "P002", "P003")
        page.Click(List, "imgDelete", 0)
        Assert.Empty(page.Messages())
        ' The serials close up to 1 and 2, while the stored slno 2 and 3 stay.
        Assert.Equal({"1|2|Renal Function Test|P002", "2|3|Complete Blood Count|P003"}, page.Rows(List))
    End Sub

    <Theory>
    <InlineData("", "", "Warning: Procedure cannot be blank")>
    <InlineData("Chest", "", "Warning: Invalid Procedure")>
    <InlineData("Liver Function Test", "P001", "Warning: Procedure already added")>
    Public Sub AddRefusesAFooterThatFailsACheck(ByVal procedure As String, ByVal procedureCode As String, ByVal message As String)
        ' Message lengths 34, 26 and 32 keep each case's medicine code apart. Storing P001 makes
        ' the third case a duplicate.
        Dim page As Browser = OpenWith("T-PCHK" & message.Length, "P001")
        ' A name with no hidden code is reported as invalid, not as blank.
        Add(page, procedure, procedureCode)
        Assert.Equal({message}, page.Messages())
        Assert.Equal({"1|1|Liver Function Test|P001"}, page.Rows(List))
    End Sub

    <Fact>
    Public Sub AfterADeleteAndAnAddEditAndDeleteFindTheirOwnRow()
        Dim page As Browser = OpenWith("T-PDELADD", "P001", "P002", "P003")
        page.Click(List, "imgDelete", 0)
        Add(page, "Chest X-Ray", "P004")
        ' After the delete, the added row comes third, behind the rows with slno 2 and 3.
        Assert.Equal(3, page.Rows(List).Count)

        page.Click(List, "imgEdit", 2)
        Assert.Equal("P004", page.Value(List, "txtFootProcedureCode"))
        ' Deleting index 2 must remove P004 and leave P002 and P003 as they were.
        page.Click(List, "imgDelete", 2)
        Assert.Empty(page.Messages())
        Assert.Equal({"1|2|Renal Function Test|P002", "2|3|Complete Blood Count|P003"}, page.Rows(List))
    End Sub

End Class
