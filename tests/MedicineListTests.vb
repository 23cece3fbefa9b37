''' <summary>
''' Drives the page's medicine list through postbacks. Rows are stored with Db.Store, the page is
''' opened signed in, the footer's name boxes and hidden codes are filled, and image buttons are
''' clicked. The checks read the messages the answer shows and the rows the list renders, each as
''' its shown serial followed by its field values joined by "|". Each test uses its own medicine
''' code, so the stored rows of one test do not reach another.
''' </summary>
Public Class MedicineListTests
    Private Const List As String = "rptItemSelection"

    ''' <summary>
    ''' medicines holds code, generic pairs in the form Db.Store takes.
    ''' </summary>
    Private Shared Function OpenWith(ByVal medCode As String, ParamArray ByVal medicines() As String) As Browser
        Db.Store(medCode, medicines, {})
        Dim page As New Browser()
        page.Open(medCode)
        Return page
    End Function

    Private Shared Sub Add(ByVal page As Browser, ByVal generic As String, ByVal genericCode As String, ByVal medicine As String, ByVal medicineCode As String)
        ' Sets both the shown names and the hidden codes, since the page's checks test each of
        ' them.
        page.Fill(List, "txtGeneric", generic, "txtFootGenericCode", genericCode, "txtMedicine", medicine, "txtFootItemCode", medicineCode)
        page.Click(List, "imgAdd")
    End Sub

    <Fact>
    Public Sub AddPutsTheFooterIntoANewRow()
        Dim page As Browser = OpenWith("T-MADD")
        Add(page, "Paracetamol", "G001", "Paracetamol 250 mg Syrup", "M002")
        Assert.Empty(page.Messages())
        Assert.Equal({"1|1|Paracetamol|G001|Paracetamol 250 mg Syrup|M002"}, page.Rows(List))
    End Sub

    <Fact>
    Public Sub EditPutsTheRowIntoTheFooterAndTheNextAddUpdatesIt()
        Dim page As Browser = OpenWith("T-MEDIT", "M003", "G002", "M004", "G003")
        ' Row 1 holds M004. Its values go into the footer, and no row is added.
        page.Click(List, "imgEdit", 1)
        Assert.Equal({"Amoxicillin", "G003", "Amoxicillin 500 mg Capsule", "M004"},
                     {page.Value(List, "txtGeneric"), page.Value(List, "txtFootGenericCode"), page.Value(List, "txtMedicine"), page.Value(List, "txtFootItemCode")})

        Add(page, "Paracetamol", "G001", "Paracetamol 250 mg Syrup", "M002")
        ' The add replaced row 2 in place, keeping serial and slno 2, instead of appending a third
        ' row.
        Assert.Equal({"1|1|Ibuprofen|G002|Ibuprofen 400 mg Tablet|M003", "2|2|Paracetamol|G001|Paracetamol 250 mg Syrup|M002"}, page.Rows(List))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheRow()
        Dim page As Browser = OpenWith("T-MDEL", "M003", "G002", "M004", "G003", "M005", "G004")
        page.Click(List, "imgDelete", 0)
        Assert.Empty(page.Messages())
        ' Deleting row 0 renumbers the shown serials to 1 and 2, while the rows keep slno 2 and 3.
        Assert.Equal({"1|2|Amoxicillin|G003|Amoxicillin 500 mg Capsule|M004", "2|3|Omeprazole|G004|Omeprazole 20 mg Capsule|M005"}, page.Rows(List))
    End Sub

    <Theory>
    <InlineData("", "", "", "", "Warning: Generic cannot be blank")>
    <InlineData("Paracetamol", "G001", "", "M002", "Warning: Medicine cannot be blank")>
    <InlineData("Paracet", "", "Paracetamol 250 mg Syrup", "M002", "Warning: Invalid generic")>
    <InlineData("Paracetamol", "G001", "Para syrup", "", "Warning: Invalid medicine")>
    <InlineData("Ibuprofen", "G002", "Ibuprofen 400 mg Tablet", "M003", "Warning: Medicine already added")>
    Public Sub AddRefusesAFooterThatFailsACheck(ByVal generic As String, ByVal genericCode As String, ByVal medicine As String, ByVal medicineCode As String, ByVal message As String)
        ' The message length makes each case's medicine code distinct: 32, 33, 24, 25 and 31 for
        ' the five messages. Storing M003 makes the fifth case a duplicate.
        Dim page As Browser = OpenWith("T-MCHK" & message.Length, "M003", "G002")
        Add(page, generic, genericCode, medicine, medicineCode)
        ' Exactly one warning is shown, and the list is left unchanged.
        Assert.Equal({message}, page.Messages())
        Assert.Equal({"1|1|Ibuprofen|G002|Ibuprofen 400 mg Tablet|M003"}, page.Rows(List))
    End Sub

    <Fact>
    Public Sub ARowThatCannotBeReadIsReportedAndLogged()
        Dim page As Browser = OpenWith("T-MLOG", "M003", "G002")
        ' A slno that is not a number makes the following add fail inside the row command handler.
        page.SetValue(List, "hidItemSlno", "not a number")
        Add(page, "Paracetamol", "G001", "Paracetamol 250 mg Syrup", "M002")
        Assert.Equal({"Error: Failed to Add/Remove Medicines."}, page.Messages())
        ' The failure is shown to the user and also appended to the log under the site's App_Data.
        Assert.Contains("Method : rptItemSelection_ItemCommand", IO.File.ReadAllText(IO.Path.Combine(Db.Root, "src", "App_Data", "ErrorLog.txt")))
    End Sub

    <Fact>
    Public Sub AfterADeleteAndAnAddEditAndDeleteFindTheirOwnRow()
        Dim page As Browser = OpenWith("T-MDELADD", "M003", "G002", "M004", "G003", "M005", "G004")
        ' After the delete, the remaining rows hold slno 2 and 3, and the added row comes third,
        ' so index 2 is the new M002 row.
        page.Click(List, "imgDelete", 0)
        Add(page, "Paracetamol", "G001", "Paracetamol 250 mg Syrup", "M002")
        Assert.Equal(3, page.Rows(List).Count)

        page.Click(List, "imgEdit", 2)
        Assert.Equal("M002", page.Value(List, "txtFootItemCode"))
        ' Deleting index 2 must remove M002 and leave the two original rows untouched.
        page.Click(List, "imgDelete", 2)
        Assert.Empty(page.Messages())
        Assert.Equal({"1|2|Amoxicillin|G003|Amoxicillin 500 mg Capsule|M004", "2|3|Omeprazole|G004|Omeprazole 20 mg Capsule|M005"}, page.Rows(List))
    End Sub

End Class
