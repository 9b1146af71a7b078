Imports System.Globalization

'One test a job of the page, through the site that run.sh starts, on the sample data of src/db/schema.sql.
Public Class PageTests
    ''' <summary>
    ''' A date this many days from today, in the dd/MM/yyyy form the page's date boxes use.
    ''' </summary>
    Private Shared Function Day(ByVal Days As Integer) As String
        Return Date.Today.AddDays(Days).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub OpenSendsAVisitorToSignInThenListsThePeriodAndAsksForTheCounter()
        Dim b As New Browser()
        b.Open("cashcollected.aspx")
        ' Without a session the page redirects, and HttpClient follows the redirect to the sign-in
        ' page.
        Assert.EndsWith("/login.aspx", b.Response.RequestMessage.RequestUri.AbsolutePath)
        ' Posting the sign-in form back signs in and lands on the page.
        b.PostBack("")
        ' The default period runs from two days back through today.
        Assert.Contains("id=""txtFDate"" type=""text"" size=""10"" value=""" & Day(-2) & """", b.Html)
        Assert.Contains("id=""txtTDate"" type=""text"" size=""10"" value=""" & Day(0) & """", b.Html)
        Assert.Contains("id=""hdnDecimal"" type=""hidden"" value=""2""", b.Html)
        Assert.Contains("<td class=""num"">5,000.00</td>", b.Html)
        ' Contains is used rather than Equal because what follows bill 9 depends on whether the
        ' cancel test has already cancelled bill 2.
        Assert.Contains("4,3,7,5,9", b.Listed())
        Assert.Contains("ChangeOutlet();", b.Html)
    End Sub

    <Fact>
    Public Sub ChooseCounterOffersTheHospitalsCountersAndListsTheChosenOnesBills()
        Dim b As Browser = New Browser().SignIn()
        Assert.Contains("value='C2'>Casualty Cash Counter</option>", b.CallPageMethod("SelectCounter", "{""sMhCode"":""H01""}"))
        b.PostBack("btnShow", "hdnCounterName", "C2")
        ' The optional ",2" covers runs in which bill 2 has not been cancelled yet.
        Assert.Matches("^7,5(,2)?$", b.Listed())
    End Sub

    <Fact>
    Public Sub ShowFiltersAndWarnsOfBadDatesAndOfNoBills()
        Dim b As Browser = New Browser().SignIn()
        ' Changing the module posts back through the dropdown itself, which fills cmbSub with the
        ' OP counters.
        b.PostBack("ddlModl", "ddlModl", "OP")
        ' The patient number "3" is padded to "00000003", which the next assertions check both in
        ' the list and in the box.
        b.PostBack("btnShow", "cmbSub", "O1", "hdnCode", "O1", "txtPatientNo", "3")
        Assert.Equal("7", b.Listed())
        Assert.Contains("value=""00000003""", b.Html)
        ' 31 February does not exist, so the exact-format parse fails.
        b.PostBack("btnShow", "txtFDate", "31/02/2026")
        Assert.Contains("ShowError('Warning','Please enter valid from date');", b.Html)
        ' The from date is restored and the to date emptied, so the check reaches the to date; the
        ' patient number is cleared so it doesn't narrow the later searches.
        b.PostBack("btnShow", "txtFDate", Day(-2), "txtTDate", "", "txtPatientNo", "")
        Assert.Contains("ShowError('Warning','Please enter valid to date');", b.Html)
        b.PostBack("btnShow", "txtTDate", Day(0), "txtbillno", "999", "txtPatientName", "jo")
        Assert.Contains("ShowError('Warning','No Bills Found');", b.Html)
        ' With no bills listed, the export button is hidden.
        Assert.Contains("$('#btnExportExcel').css('display','none');", b.Html)
    End Sub

    <Fact>
    Public Sub ModuleChangeFillsItsCountersOrOutletsAndAllHidesThem()
        Dim b As Browser = New Browser().SignIn()
        b.PostBack("ddlModl", "ddlModl", "PH")
        Assert.Contains(">Pharmacy</label>", b.Html)
        ' ALL comes first, then the pharmacy outlets in ou_code order.
        Assert.Matches("<option value="""">ALL</option>\s*<option value=""P1"">Main Pharmacy</option>\s*<option value=""P2"">OP Pharmacy</option>\s*</select>", b.Html)
        b.PostBack("ddlModl", "ddlModl", "")
        Assert.DoesNotContain("id=""cmbSub""", b.Html)
    End Sub

    <Fact>
    Public Sub ClearResetsTheFiltersAndListsAgain()
        Dim b As Browser = New Browser().SignIn()
        b.PostBack("ddlModl", "ddlModl", "LB")
        ' Filters changed in the same post as Clear are reset anyway: the dates return to the
        ' default period, the bill number is blanked and the module goes back to All.
        b.PostBack("btnClear", "txtFDate", Day(-1), "txtbillno", "000105", "txtPatientName", "MARY")
        Assert.Contains("value=""" & Day(-2) & """", b.Html)
        Assert.Contains("id=""txtbillno"" type=""text"" size=""8"" value=""""", b.Html)
        Assert.Contains("<option selected=""selected"" value="""">All</option>", b.Html)
        Assert.Contains("4,3,7,5,9", b.Listed())
    End Sub

    <Fact>
    Public Sub ExportDownloadsTheListedRows()
        Dim b As Browser = New Browser().SignIn()
        b.PostBack("btnShow", "txtPatientName", "anil")
        ' The export holds the rows of the last Show, here the "anil" bills, matched without
        ' regard to case.
        b.PostBack("btnExportExcel")
        Assert.Equal("CollectedBills.xls", b.Response.Content.Headers.ContentDisposition.FileName)
        Assert.Contains("<td>000104</td>", b.Html)
        Assert.Contains("<td>000107</td>", b.Html)
        Assert.DoesNotContain("MARY", b.Html)
    End Sub

    <Fact>
    Public Sub CancelAskedFromARowCancelsTheCollectionAndTheListLeavesItOut()
        Dim b As Browser = New Browser().SignIn()
        ' The closing brace is left off so that the same arguments can be reused with a reason
        ' appended for CancelCollection.
        Dim args As String = "{""bmcslno"":""2"",""uscode"":""U02"",""modul"":""OP"",""colldate"":""" & Day(0) & " 10:20:00 AM"""
        Assert.Contains("""type"":""NoError""", b.CallPageMethod("ValidateCancelCollection", args & "}"))
        Assert.Contains("""msg"":""Collection cancelled successfully""", b.CallPageMethod("CancelCollection", args & ",""reason"":""Wrong patient""}"))
        b.PostBack("btnShow")
        Assert.DoesNotContain(",2", b.Listed())
    End Sub
End Class
