''' <summary>
''' Checks the Save postback against the database. What the page holds is stored in medicine_map and
''' procedure_map with the session's user and hospital codes. A list the database refuses leaves the
''' stored rows as they were, and saving two empty lists is refused only when nothing was stored
''' before.
''' </summary>
Public Class SaveTests
    ''' <summary>
    ''' Reads the stored rows in slno order, together with the codes of whoever saved them.
    ''' </summary>
    Private Const Stored As String = "SELECT item_slno, medicine_code, generic_code, us_code, mh_code FROM medicine_map WHERE med_code = @p0 ORDER BY item_slno"
    Private Const StoredProcedures As String = "SELECT item_slno, procedure_code, us_code, mh_code FROM procedure_map WHERE med_code = @p0 ORDER BY item_slno"

    <Fact>
    Public Sub SaveStoresBothListsWithTheSessionsCodesAndListsThem()
        Db.Store("T-SAVE", {"M003", "G002"}, {})
        Dim page As New Browser()
        page.Open("T-SAVE")
        page.Fill("rptItemProSelection", "txtProcedure", "Chest X-Ray", "txtFootProcedureCode", "P004")
        page.Click("rptItemProSelection", "imgAdd")
        page.Save()

        Assert.Equal({"Info: Data saved"}, page.Messages())
        ' U7 and H3 come from Browser's sign-in and replace Db.Store's U0 and H0, which shows that
        ' Save rewrote the rows.
        Assert.Equal({"1|M003|G002|U7|H3"}, Db.Query(Stored, "T-SAVE"))
        Assert.Equal({"1|P004|U7|H3"}, Db.Query(StoredProcedures, "T-SAVE"))
        Assert.Equal({"1|1|Chest X-Ray|P004"}, page.Rows("rptItemProSelection"))
    End Sub

    <Fact>
    Public Sub TwoEmptyListsAreRefusedOnlyWhenNothingWasStored()
        Db.Store("T-EMPTY", {}, {})
        Dim page As New Browser()
        page.Open("T-EMPTY")
        page.Save()
        Assert.Equal({"Warning: Please enter mdicines/procedures."}, page.Messages())

        ' With rows stored, deleting both on the page and then saving empties both tables for this
        ' medicine.
        Db.Store("T-EMPTY", {"M003", "G002"}, {"P001"})
        page.Open("T-EMPTY")
        page.Click("rptItemSelection", "imgDelete", 0)
        page.Click("rptItemProSelection", "imgDelete", 0)
        page.Save()
        Assert.Equal({"Info: Data saved"}, page.Messages())
        Assert.Empty(Db.Query(Stored, "T-EMPTY"))
        Assert.Empty(Db.Query(StoredProcedures, "T-EMPTY"))
    End Sub

    <Fact>
    Public Sub AListTheDatabaseRefusesShowsFailedToSaveAndKeepsWhatWasStored()
        Db.Store("T-FAIL", {"M003", "G002"}, {})
        Dim page As New Browser()
        page.Open("T-FAIL")
        ' NO-SUCH is a medicine code the database refuses, so the whole save is undone.
        page.Fill("rptItemSelection", "txtGeneric", "Ibuprofen", "txtFootGenericCode", "G002", "txtMedicine", "Unknown", "txtFootItemCode", "NO-SUCH")
        page.Click("rptItemSelection", "imgAdd")
        page.Save()

        Assert.Equal({"Error: Failed to save"}, page.Messages())
        ' U0 and H0 show that the row Db.Store wrote survives.
        Assert.Equal({"1|M003|G002|U0|H0"}, Db.Query(Stored, "T-FAIL"))
    End Sub

End Class
