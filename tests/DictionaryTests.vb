''' <summary>
''' Calls the page method FillDictionary as the page's script would, passing an XML fragment of
''' search terms, the id of the control asking and the page's medicine code. The checks read the
''' HTML list that comes back. Each match is a link that calls an Insert function with its code and
''' name, and each typed word in the shown name is wrapped in a red span.
''' </summary>
Public Class DictionaryTests
    Private ReadOnly _page As New Browser()

    <Fact>
    Public Sub GenericListsMatchesWithTheTypedWordHighlighted()
        Dim list As String = _page.PageMethod("<r><SearchWord>para</SearchWord></r>", "Generic", "M001")
        Assert.Contains("InsertGeneric('G001','Paracetamol');"">" & "<span style='color:red'>para</span>cetamol</a>", list)
        Assert.DoesNotContain("Ibuprofen", list)
    End Sub

    <Fact>
    Public Sub MedicineListsTheChosenGenericsMedicinesButNeverThePagesOwn()
        ' With G001 chosen, M003 is left out because its generic is G002, and M001 because it is
        ' the medicine passed as the page's own.
        Dim list As String = _page.PageMethod("<r><SearchWord>tab</SearchWord><GenCode>G001</GenCode></r>", "Medicine", "M001")
        Assert.Contains("InsertMedicine('M006','Paracetamol 650 mg Tablet','G001');"">Paracetamol 650 mg <span style='color:red'>tab</span>let</a>", list)
        Assert.DoesNotContain("'M001'", list)
        Assert.DoesNotContain("'M003'", list)

        ' With no generic chosen, every medicine is looked through.
        Assert.Contains("InsertMedicine('M003','Ibuprofen 400 mg Tablet','G002');", _page.PageMethod("<r><SearchWord>tab</SearchWord><GenCode></GenCode></r>", "Medicine", "M001"))
    End Sub

    <Fact>
    Public Sub GenericMedAnswersTheMedicinesGenericAsCodeAndName()
        Assert.Equal("G002,Ibuprofen", _page.PageMethod("<r><MedCode>M003</MedCode></r>", "GenericMed", "M001").Trim())
    End Sub

    <Fact>
    Public Sub ProcedureMatchesEveryTypedWordAndHighlightsEach()
        ' The typed words match in order anywhere in the name, and each is highlighted on its own.
        Dim list As String = _page.PageMethod("<r><SearchWord>function test</SearchWord></r>", "Procedure", "M001")
        Assert.Contains("InsertProcedure('P001','Liver Function Test');"">Liver <span style='color:red'>function</span> <span style='color:red'>test</span></a>", list)
        Assert.Contains("InsertProcedure('P002','Renal Function Test');", list)
        Assert.DoesNotContain("P003", list)
    End Sub

    <Fact>
    Public Sub NothingMatchingAnswersNoItemFound()
        ' The answer is "No item found." both for a search with no matches and for an unknown
        ' medicine code.
        Assert.Contains("No item found.", _page.PageMethod("<r><SearchWord>zzz</SearchWord></r>", "Generic", "M001"))
        Assert.Contains("No item found.", _page.PageMethod("<r><MedCode>NO-SUCH</MedCode></r>", "GenericMed", "M001"))
    End Sub

    <Fact>
    Public Sub MalformedXmlOrAnUnknownControlAnswersNothing()
        ' A missing closing tag and an unknown control id both give an empty answer, not an error.
        Assert.Equal("", _page.PageMethod("<r><SearchWord>para</r>", "Generic", "M001"))
        Assert.Equal("", _page.PageMethod("<r><SearchWord>para</SearchWord></r>", "Unknown", "M001"))
    End Sub

End Class
