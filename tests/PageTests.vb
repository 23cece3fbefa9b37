Imports System.Net
Imports System.Net.Http

Public Class PageTests

    <Fact>
    Public Sub OpensWithStoredMedicinesAndProceduresAndBothTitles()
        ' Stores two medicine pairs and one procedure for the page to list when it opens.
        Db.Store("T-OPEN", {"M003", "G002", "M004", "G003"}, {"P002"})
        Dim page As New Browser()
        page.Open("T-OPEN", "Aspirin 75 mg")

        Assert.Equal({"1|1|Ibuprofen|G002|Ibuprofen 400 mg Tablet|M003", "2|2|Amoxicillin|G003|Amoxicillin 500 mg Capsule|M004"}, page.Rows("rptItemSelection"))
        Assert.Equal({"1|1|Renal Function Test|P002"}, page.Rows("rptItemProSelection"))
        ' The MedName from the query string appears in both title labels.
        Assert.Matches("<label id=""lblTitle1""[^>]*>Aspirin 75 mg</label>", page.Html)
        Assert.Matches("<label id=""lblTitle2""[^>]*>Aspirin 75 mg</label>", page.Html)
    End Sub

    <Fact>
    Public Sub OpensWithoutAMedicineNameInTheQueryString()
        Db.Store("T-NONAME", {"M003", "G002"}, {})
        Dim page As New Browser()
        ' With no MedName in the query string, the page still answers 200 and lists the stored
        ' rows.
        Assert.Equal(HttpStatusCode.OK, page.Send(HttpMethod.Get, Browser.PagePath & "?MedCode=T-NONAME").StatusCode)
        Assert.Equal({"1|1|Ibuprofen|G002|Ibuprofen 400 mg Tablet|M003"}, page.Rows("rptItemSelection"))
    End Sub

    <Fact>
    Public Sub RequestWithNoSignedInUserGoesToSignInAndComesBack()
        Dim page As New Browser(signIn:=False)
        ' HttpClient follows the redirect, so the final URI is the sign-in page carrying the
        ' encoded ReturnUrl.
        Dim signInUrl As String = page.Send(HttpMethod.Get, Browser.PagePath & "?MedCode=T-OPEN&MedName=X").RequestMessage.RequestUri.PathAndQuery
        Assert.StartsWith("/Login.aspx?ReturnUrl=", signInUrl)
        Assert.DoesNotContain("rptItemSelection", page.Html)

        ' Posting the codes to that URL signs in and redirects back to the path and query first
        ' asked for.
        Dim response As HttpResponseMessage = page.Send(HttpMethod.Post, signInUrl, {New KeyValuePair(Of String, String)("UserCode", "U1"), New KeyValuePair(Of String, String)("HoCode", "H1")})
        Assert.Equal(Browser.PagePath & "?MedCode=T-OPEN&MedName=X", response.RequestMessage.RequestUri.PathAndQuery)
        Assert.Contains("rptItemSelection", page.Html)
    End Sub

End Class
