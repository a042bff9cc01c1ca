Imports System.Globalization

''' <summary>
''' What the screen does and the rules it rests on, through the site as start.sh starts it, on the shipped data:
''' bill 000001 (patient 00000101) has edits of HB (SUSAN, 3 and 2 days ago), WBC (RAVI KUMAR, 2 days ago) and GLU
''' (RAVI KUMAR, yesterday, service S101); bill 000002 (patient 00000102) an edit of URI today at 23:50 (SUSAN) and
''' one 20 days ago. Hospital H1 looks 7 days back and H2 30; counter C2 of H1 hides the service-number filter.
''' </summary>
Public Class ResultEditLogTests
    Private Shared Function Day(ByVal offset As Integer) As String
        ' Dates are written dd/MM/yyyy in the invariant culture, the form the screen's date boxes
        ' hold; an offset of -7 gives the day a week before today.
        Return Date.Today.AddDays(offset).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub CheckSession_SendsAVisitorWithoutSessionToSignIn_AndLetsASignedInUserIn()
        Dim visitor As New Browser
        ' The Browser does not follow redirects, so the 302 that CheckSession sends comes back as
        ' is, with its Location readable, and the ended response carries none of the screen's
        ' markup.
        Dim response = visitor.Open(Browser.PageUrl)
        Assert.Equal(302, CInt(response.StatusCode))
        Assert.StartsWith("/SignIn.ashx?ReturnUrl=", response.Headers.Location.OriginalString)
        Assert.DoesNotContain("rptResults", visitor.Html)

        ' SignedIn posts the codes to the sign-in stub, which keeps them in the session cookie's
        ' session before the page opens.
        Assert.Contains("Action On Retesting", Browser.SignedIn("U01", "H1", "C1").Html)
    End Sub

    <Fact>
    Public Sub Opening_StartsFromTheHospitalsBackDays_SearchesWithEmptyFilters_AndShowsTheFirstRowsHistory()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        ' The from date comes from GetLabBackdaysParameter for the session's hospital: H1's 7
        ' gives Day(-7), H2's 30 below gives Day(-30).
        Assert.Equal(Day(-7), b.Value("txtFromDate"))
        Assert.Equal(Day(0), b.Value("txtToDate"))
        ' Three rows for bill 000001, one per sub-test edited in the range, and one for bill
        ' 000002, whose 20-day-old edit lies outside H1's week.
        Assert.Equal({"000001", "000001", "000001", "000002"}, b.Column("rptResults", "hidBMNO"))
        Assert.Equal({"2", "1", "1", "1"}, b.Column("rptResults", "hidCNT"))
        ' The first row's history holds both HB edits and the WBC one, so it is not limited to the
        ' row's own sub-test.
        Assert.Equal({"HB", "HB", "WBC"}, b.Column("rptDetl", "hidSubPDCODE"))
        ' The start-up calls are checked as one string, so their order in the markup matters.
        Assert.Contains("FrDate();ToDate();SetDatatable();SetDetailtable();", b.Html)
        Assert.Contains("txtserviceno", b.Html)

        Dim other = Browser.SignedIn("U01", "H2", "C1")
        Assert.Equal(Day(-30), other.Value("txtFromDate"))
        ' Thirty days take in the 20-day-old edit, giving five rows instead of four.
        Assert.Equal(5, other.Column("rptResults", "hidBMNO").Length)
    End Sub

    <Fact>
    Public Sub ServiceNumberFilter_IsHiddenWhenTheCountersParameterSaysN()
        ' The filter's input is left out of the markup, not only hidden.
        Assert.DoesNotContain("txtserviceno", Browser.SignedIn("U01", "H1", "C2").Html)
    End Sub

    <Fact>
    Public Sub Search_PadsTheBillNumberToSixCharacters()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        b.Search("txtBillNum", "2")
        Assert.Equal("000002", b.Value("txtBillNum"))
        Assert.Equal({"000002"}, b.Column("rptResults", "hidBMNO"))
        ' Seven characters are cut to their last six: "1000001" becomes "000001", which matches
        ' bill 000001's three rows.
        b.Search("txtBillNum", "1000001")
        Assert.Equal("000001", b.Value("txtBillNum"))
        Assert.Equal(3, b.Column("rptResults", "hidBMNO").Length)
    End Sub

    <Fact>
    Public Sub Search_ConvertsThePatientNumberAndWritesItBack()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        ' PatientNumberConvert pads "102" to "00000102", and the box shows the padded number after
        ' the search.
        b.Search("txtPatientNum", "102")
        Assert.Equal("00000102", b.Value("txtPatientNum"))
        Assert.Equal({"00000102"}, b.Column("rptResults", "hidPtNo"))
    End Sub

    <Fact>
    Public Sub Search_ByServiceNumber()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        b.Search("txtserviceno", "S101")
        Assert.Equal({"GLU"}, b.Column("rptResults", "hidSubPDCODE"))
    End Sub

    <Fact>
    Public Sub Search_TakesInEditsFromTheStartOfFromToTheEndOfTo()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        ' The to date counts to its end because the query compares below the next day; HB's two
        ' edits and WBC's one fall in the range.
        b.Search("txtFromDate", Day(-3), "txtToDate", Day(-2))
        Assert.Equal({"HB", "WBC"}, b.Column("rptResults", "hidSubPDCODE"))
        Assert.Equal({"2", "1"}, b.Column("rptResults", "hidCNT"))
        b.Search("txtFromDate", Day(0), "txtToDate", Day(0))
        ' Today's range still takes in the edit at 23:50.
        Assert.Equal({"URI"}, b.Column("rptResults", "hidSubPDCODE"))
    End Sub

    <Fact>
    Public Sub Search_FiltersByUserOnlyWhenTheNameAndAPickedUserCodeAreBothThere()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        b.Search("txtUser", "ravi kumar", "hidUserName", "RAVI KUMAR", "hidUserCode", "U02")
        Assert.Equal({"U02", "U02"}, b.Column("rptResults", "hidUser"))
        ' Typed text with empty hidden fields filters nothing, so all four rows return.
        b.Search("txtUser", "ravi kumar", "hidUserName", "", "hidUserCode", "")
        Assert.Equal(4, b.Column("rptResults", "hidUser").Length)
        ' Filters combine: the user has no edit today, so nothing is listed.
        b.Search("txtFromDate", Day(0), "txtToDate", Day(0), "txtUser", "ravi kumar", "hidUserName", "RAVI KUMAR", "hidUserCode", "U02")
        Assert.Empty(b.Column("rptResults", "hidUser"))
    End Sub

    <Fact>
    Public Sub Search_WithNoMatch_ClearsTheListAndTheHistory()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        b.Search("txtBillNum", "999")
        Assert.Empty(b.Column("rptResults", "hidBMNO"))
        Assert.Empty(b.Column("rptDetl", "hidBMNO"))
    End Sub

    <Fact>
    Public Sub Search_WithABadDate_WarnsAndDoesNotSearch()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        ' The impossible date fails the exact parse, so the list keeps its four rows and the bill
        ' filter is never applied.
        b.Search("txtFromDate", "31/02/2026", "txtBillNum", "2")
        Assert.Contains("ShowError('Warning','Invalid from date');", b.Html)
        Assert.Equal(4, b.Column("rptResults", "hidBMNO").Length)
        ' An ISO date does not match dd/MM/yyyy and is refused too.
        b.Search("txtFromDate", Day(-7), "txtToDate", Date.Today.ToString("yyyy-MM-dd"))
        Assert.Contains("ShowError('Warning','Invalid to date');", b.Html)
    End Sub

    <Fact>
    Public Sub History_OfAPickedRow_ListsItsEditsOldestFirst_UntilTheNextSearch()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        ' Posted as the page's script does for a picked row: the hidden line and sub-test are set,
        ' then BTNtriggerDetail is the event target.
        b.PostBack("BTNtriggerDetail", "hidselectedBMCSlno", "1", "hidSelectedPDcodeSub", "HB")
        ' History times use a 12-hour clock with AM or PM.
        Assert.Equal({Day(-3) & " 09:10:00 AM", Day(-2) & " 11:30:00 AM"}, b.Column("rptDetl", "hidEDdate"))
        Assert.Equal({"10.5", "13.1"}, b.Column("rptDetl", "hidResult"))
        Assert.Equal({"E", "R"}, b.Column("rptDetl", "hidAction"))
        Assert.Contains("Retested", b.Html)
        Assert.Contains("UpdateLastRowColor();UpdateCurRowColor();", b.Html)

        b.Search("txtBillNum", "2")
        ' A new search replaces the picked history with that of the new list's first row.
        Assert.Equal({"URI"}, b.Column("rptDetl", "hidSubPDCODE"))
    End Sub

    <Fact>
    Public Sub History_OfAnUnreadableRow_IsAWarning()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        ' CInt cannot read "x", so loading the history throws and the screen shows a warning
        ' instead.
        b.PostBack("BTNtriggerDetail", "hidselectedBMCSlno", "x")
        Assert.Contains("ShowError('Warning','Unable to load edit history');", b.Html)
    End Sub

    <Fact>
    Public Sub UserDictionary_OffersTheUsersWhoseNameHoldsTheTypedText()
        Dim b = Browser.SignedIn("U01", "H1", "C1")
        ' The handler compares names with the upper-cased term, so "kum" finds RAVI KUMAR, with
        ' the name as both label and value.
        b.Open("/LabResult/UserList.ashx?term=kum")
        Assert.Equal("[{""label"":""RAVI KUMAR"",""value"":""RAVI KUMAR"",""code"":""U02""}]", b.Html)
    End Sub
End Class
