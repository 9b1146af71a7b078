Imports System.Globalization
Imports Cylaza.Sysatro.CAS.Domain

'The rules the jobs rest on, through the page's own page methods and the Domain, on the sample data of src/db/schema.sql.
Public Class RuleTests

    <Fact>
    Public Sub SelectCounterOffersOnlyCashCountersOrSaysThereAreNone()
        ' O1 is an OP counter, so SelectCounter leaves it out; H02 has no cash counter at all.
        Assert.DoesNotContain("'O1'", Collection_CashCollected.SelectCounter("H01"))
        Assert.Contains("No Counter found .", Collection_CashCollected.SelectCounter("H02"))
    End Sub

    <Theory>
    <InlineData("3", "U01", "IP", "31/02/2026 11:00:00 AM", "Warning", "Invalid collected time")>
    <InlineData("5", "U02", "LB", "-1 16:45", "Warning", "Cannot cancel, cash close already done")>
    <InlineData("7", "U01", "OP", "-1 13:00", "Warning", "Cannot cancel, refund made against this collection")>
    <InlineData("8", "U01", "OP", "0 08:05", "Warning", "Collection already cancelled")>
    Public Sub ValidateCancelCollectionRefusesBadTimesClosedCashAndIneligibleCollections(SlNo As String, UsCode As String, Modl As String, CollTime As String, Type As String, Msg As String)
        ' A relative time such as "-1 16:45" becomes yesterday at "04:45:00 PM" in dd/MM/yyyy
        ' hh:mm:ss tt; a value with "/" is passed as written, so an impossible date can be tested.
        If Not CollTime.Contains("/") Then 'days from today and the time of day
            CollTime = Date.Today.AddDays(CInt(CollTime.Split(" "c)(0))).Add(TimeSpan.Parse(CollTime.Split(" "c)(1))).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)
        End If
        Dim result As CancelCollctionMsg = Collection_CashCollected.ValidateCancelCollection(SlNo, UsCode, Modl, CollTime)
        Assert.Equal(Type, result.type)
        Assert.Equal(Msg, result.msg)
    End Sub

    ''' <summary>
    ''' "" for Modl and Counter and Nothing for the others both take every bill, since
    ''' GetCollectedBills turns Nothing into "".
    ''' </summary>
    Private Function Listed(FromDay As Integer, ToDay As Integer, Optional Modl As String = "", Optional BillNo As String = Nothing,
                            Optional PtName As String = Nothing, Optional Counter As String = "", Optional Strqry As String = Nothing) As String
        Dim dt As DataTable = New CollectionBLL().GetCollectedBills(Date.Today.AddDays(FromDay), Date.Today.AddDays(ToDay), Modl, BillNo, PtName, Counter, Strqry)
        'Bill 2 is left out: the cancel job's test cancels it.
        Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(r) r("bmc_slno").ToString()).Where(Function(s) s <> "2"))
    End Function

    <Fact>
    Public Sub GetCollectedBillsTakesWholeDaysAndLeavesCancelledBillsOut()
        ' Each day runs from its midnight to the next midnight, and bills come in coll_time order.
        ' Today's cancelled bill 8 is missing from "9,1".
        Assert.Equal("3,7,5", Listed(-1, -1))
        Assert.Equal("9,1", Listed(0, 0))
        Assert.Equal("6", Listed(-5, -5))
    End Sub

    <Fact>
    Public Sub GetCollectedBillsFiltersByEachGivenValueAndAppendsThePagesCondition()
        ' The name matches any part of pt_name without regard to case.
        Assert.Equal("3,9,1", Listed(-2, 0, PtName:="mathew"))
        Assert.Equal("5,9", Listed(-2, 0, Modl:="LB"))
        Assert.Equal("7", Listed(-2, 0, BillNo:="000107"))
        Assert.Equal("7,5", Listed(-2, 0, Counter:="C2"))
        ' "OP" here is the positional Modl. Strqry is added word for word after the other
        ' conditions, before ORDER BY.
        Assert.Equal("1", Listed(-2, 0, "OP", Strqry:=" AND PT_NO ='00000001'  AND CN_CODE = 'O1' "))
        ' The unknown column makes the query fail; GetCollectedBills logs the error to error.log
        ' and returns Nothing.
        Assert.Null(New CollectionBLL().GetCollectedBills(Date.Today, Date.Today, "", "", "", "", " AND NO_SUCH_COLUMN = 1"))
    End Sub
End Class
