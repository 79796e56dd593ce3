''' <summary>The jobs of the Pending Blood Requisitions page, through the running site; each test has its own hospital.</summary>
Public Class PendingBloodRequestTests
    ''' <summary>
    ''' Three requests are inserted, two for HL and one for HX. The HL page must list only the two
    ''' HL rows, numbered 1 and 2, because the query filters on the hospital.
    ''' </summary>
    <Fact>
    Public Sub ListShowsTheHospitalsOwnRequestsAsNumberedRows()
        ' L1 fills the display columns directly so that the color, the timestamp format, the
        ' component text and the doctor column can be checked. AddRequest leaves those columns
        ' out.
        Site.Sql("INSERT INTO blood_request (requestcode, hocode, patientid, patientname, rsc_color, requstedcomponents, requestedat, doctor, dpc_desc) " &
                 "VALUES ('L1', 'HL', 'P1', 'Ann', 'red', 'PRBC-nbsp-2', '2026-01-02 13:04:05', 'Dr Roy', 'Surgery')")
        Site.AddRequest("L2", "HL")
        Site.AddRequest("L3", "HX")
        Dim page As String = New Site("HL").Open()
        Dim rows = Regex.Matches(page, "<tr class=""TableData"".*?</tr>", RegexOptions.Singleline).Cast(Of Match)().Select(Function(m) m.Value).ToList()
        Assert.Contains("<th>Request Code</th>", page)
        Assert.Equal(2, rows.Count)
        Assert.Contains("value=""1""", rows(0))
        Assert.Contains("value=""L1""", rows(0))
        ' The stored timestamp is expected back as day/month/year with a 12-hour clock and AM/PM.
        Assert.Contains("02/01/2026 01:04:05 PM", rows(0))
        Assert.Contains("background-color:red", rows(0))
        ' The stored -nbsp- markers are expected back as non-breaking spaces around the hyphen.
        Assert.Contains("PRBC&nbsp;-&nbsp;2", rows(0))
        Assert.Contains("Dr Roy,Surgery", rows(0))
        Assert.Contains("value=""2""", rows(1))
        Assert.Contains("value=""L2""", rows(1))
        ' L2 has no rsc_color, so its row carries no background style.
        Assert.DoesNotContain("background-color", rows(1))
        Assert.DoesNotContain("No Blood Requisition Found", page)
    End Sub

    <Fact>
    Public Sub HospitalWithoutRequestsSeesTheMessage()
        Dim page As String = New Site("HE").Open()
        Assert.Contains("No Blood Requisition Found to Cross Match", page)
        ' The tblRequsestition tag must not be hidden even when the list is empty.
        Assert.DoesNotMatch("tblRequsestition""[^>]*display:none", page)
    End Sub

    <Fact>
    Public Sub WithoutSessionThePageSendsToSignInAndDeletesNothing()
        Site.AddRequest("S1", "HS")
        Dim visitor As New Site()
        visitor.Open()
        ' Address holds the final address after the client followed the redirect made because the
        ' HoCode session value is missing.
        Assert.Equal("/stubs/SignIn.aspx", visitor.Address.AbsolutePath)
        visitor.CallMethod("DeleteItem", "{""paramData"":{""reqno"":""S1""}}")
        ' PostgreSQL returns count(*) as a bigint, hence the Long literal.
        Assert.Equal(1L, CLng(Site.Sql("SELECT count(*) FROM blood_request WHERE requestcode = 'S1'")))
    End Sub

    <Fact>
    Public Sub RefreshShowsARequestAddedAfterTheFirstLoad()
        Dim user As New Site("HR")
        Dim page As String = user.Open()
        Site.AddRequest("R1", "HR")
        ' The postback carries the first load's hidden fields and names btnRefresh as event
        ' target, so the answer must show the row inserted in between.
        Assert.Contains("value=""R1""", user.PostBack(page, New Dictionary(Of String, String) From {{"__EVENTTARGET", "btnRefresh"}}))
    End Sub

    <Fact>
    Public Sub PrintAndCrossMatchButtonsRunTheirScriptForTheRowsRequest()
        Site.AddRequest("P1", "HP")
        Dim user As New Site("HP")
        Assert.Contains("processPrinting('P1');", user.Click(user.Open(), "imgHistory"))
        Assert.Contains("processCrossMatch('P1');", user.Click(user.Open(), "IMGCrossMatch"))
    End Sub

    <Fact>
    Public Sub CrossMatchTakesTheRequestUnderProcess()
        Site.AddRequest("C1", "HC")
        Dim user As New Site("HC")
        ' Page methods answer JSON wrapped in a d member. Success follows only when the update
        ' matched a row of this hospital.
        Assert.Equal("{""d"":""Success""}", user.CallMethod("ChnageStatus", "{""Subdt"":{""reqno"":""C1"",""status"":""Y""}}"))
        Dim page As String = user.Open()
        Assert.Contains("Under Process", page)
        Assert.Matches("hidunderprocess""[^>]*value=""Y""", page)
    End Sub

    <Fact>
    Public Sub StatusOfAnotherHospitalsOrAnUnknownRequestIsNotChanged()
        Site.AddRequest("C2", "HO")
        Dim user As New Site("HC2")
        ' The update matches both the request code and the hospital, so C2 of HO and the unknown
        ' NONE each change no row and answer Failure.
        Assert.Equal("{""d"":""Failure""}", user.CallMethod("ChnageStatus", "{""Subdt"":{""reqno"":""C2"",""status"":""Y""}}"))
        Assert.Equal("{""d"":""Failure""}", user.CallMethod("ChnageStatus", "{""Subdt"":{""reqno"":""NONE"",""status"":""Y""}}"))
        Assert.Equal("N", Site.Sql("SELECT br_underprocess FROM blood_request WHERE requestcode = 'C2'"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheRequest()
        Site.AddRequest("D1", "HD")
        Site.AddRequest("D2", "HD")
        Dim user As New Site("HD")
        Assert.Equal("{""d"":1}", user.CallMethod("DeleteItem", "{""paramData"":{""reqno"":""D1""}}"))
        Dim page As String = user.Open()
        Assert.DoesNotContain("value=""D1""", page)
        Assert.Contains("value=""D2""", page)
    End Sub
End Class
