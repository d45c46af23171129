''<summary>
'': Drives the page over HTTP as site.sh test serves it: SITE_URL is the site, SITE_DIR its folder,
'': with a fresh database of the sample bill, whose receipt lines are rows 1 and 2 of the grid.
''</summary>
Public Class SavedBillDetailsViewTests
    ''' <summary>
    ''' Bill 1 in module IP; the Amount shown in the header comes from this query string, not from
    ''' the database.
    ''' </summary>
    Private Const Bill As String = "Insurance/SavedBillDetailsView.aspx?BillSlNo=1&Module=IP&Amount=2320.50"
    ''' <summary>
    ''' Shared across all tests, so each relative request path resolves against SITE_URL.
    ''' </summary>
    Private Shared ReadOnly Client As New HttpClient With {.BaseAddress = New Uri(Environment.GetEnvironmentVariable("SITE_URL"))}

    <Fact>
    Public Sub ViewingABillShowsItsHeaderAndEachReceiptLine()
        Dim page As String = Client.GetStringAsync(Bill).Result
        For Each text As String In {"IP/2026/0001", "2026-11-20", ">IP<", "PT0042", "Asha Menon", "2320.50",
                                    "RC/2026/0101", "2026-12-01", "Acme Insurance", "RC/2026/0102", "2026-12-10", "Northwind TPA"}
            Assert.Contains(text, page)
        Next
        ' The sample hospital record gives 2 decimals, which the page copies into the hidden field
        ' on first load.
        Assert.Matches("id=""hfDecimalCount""[^>]*value=""2""", page)
        Assert.DoesNotContain("No data found", page)
    End Sub

    <Fact>
    Public Sub AnUnknownBillAnswersWithTheNoDataFoundWarning()
        ' Same bill number but module OP matches no receipt lines, so the page takes the
        ' empty-table branch.
        Dim page As String = Client.GetStringAsync("Insurance/SavedBillDetailsView.aspx?BillSlNo=1&Module=OP").Result
        Assert.Contains("ShowError('Warning','No data found.. ')", page)
        Assert.DoesNotContain("RC/2026/0101", page)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SavingALineStoresPaidRejectedAndRemarks(ByVal async As Boolean)
        ' The async flag is put into the remarks so each case writes distinct text, and Line
        ' reloads the page to read back what was stored.
        Dim answer As String = Save(1, "1234.5", "65.25", "Settled " & async, async)
        Assert.Contains("ShowError('Info','Date saved successfully.');", answer)
        Assert.Equal({"1234.5", "65.25", "Settled " & async}, Line(1))
    End Sub

    <Fact>
    Public Sub ABlankPaidAmountIsStoredAsZero()
        ' The page turns a blank box into 0 before parsing, so the reloaded paid box shows "0".
        Save(2, "", "40", "Nothing paid")
        Assert.Equal({"0", "40", "Nothing paid"}, Line(2))
    End Sub

    <Fact>
    Public Sub ANonNumericPaidAmountStoresNothingAndIsLogged()
        ' Captured first so the test can show the row is unchanged after "12x" makes Double.Parse
        ' throw before any update runs.
        Dim before As String() = Line(2)
        Dim answer As String = Save(2, "12x", "1", "Not stored")
        Assert.DoesNotContain("saved successfully", answer)
        Assert.Contains("ShowError('Error','Data not saved.');", answer)
        Assert.Equal(before, Line(2))
        ' The Catch in grdBatch_RowCommand writes its message through AddToLogFile into this file.
        Assert.Contains("Method : grdBatch_RowCommand , Exception: ", File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("SITE_DIR"), "App_Data", "error.log")))
    End Sub

    ' The paid amount, rejected amount and remarks that a fresh load of the bill shows in grid row n.
    Private Function Line(ByVal n As Integer) As String()
        Dim page As String = Client.GetStringAsync(Bill).Result
        ' Row n uses n + 1 because the header row takes ctl01; row 1 gives grdBatch$ctl02$, and
        ' the single-zero form holds only while n + 1 is below 10.
        Dim row As String = "grdBatch$ctl0" & (n + 1) & "$"
        ' The remarks box renders as a textarea, so its text sits between the tags instead of in a
        ' value attribute.
        Return {Box(page, row & "txtPaid"), Box(page, row & "txtReject"),
                Regex.Match(page, "name=""" & Regex.Escape(row & "txtRemarks") & """[^>]*>([^<]*)<").Groups(1).Value.Trim()}
    End Function

    Private Function Box(ByVal page As String, ByVal name As String) As String
        ' Finds the input tag by name, then reads its value attribute; an empty string comes back
        ' when either match fails.
        Return Regex.Match(Regex.Match(page, "<input[^>]*name=""" & Regex.Escape(name) & """[^>]*>").Value, "value=""([^""]*)""").Groups(1).Value
    End Function

    ' Clicks the Save button of grid row n with the given boxes, in a full or an async (UpdatePanel) postback.
    Private Function Save(ByVal n As Integer, ByVal paid As String, ByVal rejected As String, ByVal remarks As String, Optional ByVal async As Boolean = False) As String
        Dim page As String = Client.GetStringAsync(Bill).Result
        Dim row As String = "grdBatch$ctl0" & (n + 1) & "$"
        ' View state and event validation come from a fresh GET so the postback is accepted;
        ' btnSave.x and .y mark the image button as clicked, which raises RowCommand with Save.
        Dim form As New Dictionary(Of String, String) From {
            {"__VIEWSTATE", Box(page, "__VIEWSTATE")}, {"__EVENTVALIDATION", Box(page, "__EVENTVALIDATION")},
            {row & "txtPaid", paid}, {row & "txtReject", rejected}, {row & "txtRemarks", remarks},
            {row & "btnSave.x", "5"}, {row & "btnSave.y", "5"}}
        Dim request As New HttpRequestMessage(HttpMethod.Post, Bill)
        If async Then
            ' The ScriptManager1 field names the update panel and the control that posted; with
            ' __ASYNCPOST and this header the page answers with a partial delta instead of a full
            ' page.
            form.Add("ScriptManager1", row & "UpdatePanel1|" & row & "btnSave")
            form.Add("__ASYNCPOST", "true")
            request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        End If
        request.Content = New FormUrlEncodedContent(form)
        Return Client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
    End Function
End Class
