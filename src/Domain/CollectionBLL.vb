Imports CylazaFx40.Sysatro.CAS.Core

Namespace Cylaza.Sysatro.CAS.Domain
    Public Class CancelCollctionMsg
        Public type As String
        Public msg As String
    End Class

    Public Class CollectionBLL

        'The bills collected from the start of FDate to the end of TDate that are not cancelled. An empty filter takes
        'every bill, the name matches a part of the patient's name, and Strqry is appended as the page gives it.
        Public Function GetCollectedBills(ByVal FDate As Date, ByVal TDate As Date, ByVal Modl As String, ByVal BillNo As String,
                                          ByVal PtName As String, ByVal Counter As String, ByVal Strqry As String) As DataTable
            Try
                Return GetTable("SELECT bmc_slno, bm_billno, bm_billdate, modl, pt_no, pt_name, cn_code, ou_code, bmc_amount, coll_counter, coll_time, us_code" &
                                " FROM collection WHERE NOT cancelled AND coll_time >= @p0 AND coll_time < @p1 AND (@p2 = '' OR modl = @p2)" &
                                " AND (@p3 = '' OR bm_billno = @p3) AND pt_name ILIKE '%' || @p4 || '%' AND (@p5 = '' OR coll_counter = @p5) " &
                                Strqry & " ORDER BY coll_time",
                                FDate.Date, TDate.Date.AddDays(1), If(Modl, ""), If(BillNo, ""), If(PtName, ""), If(Counter, ""))
            Catch ex As Exception
                Call New GenFunction().AddToLogFile("GetCollectedBills: " & ex.Message, ex, "", "")
                Return Nothing
            End Try
        End Function

        Public Function GetCounter(ByVal HoCode As String, ByVal CnCode As String) As DataTable
            Return GetTable("SELECT cn_code, cnc_desc FROM counter WHERE ho_code = @p0 AND cn_code = @p1", HoCode, CnCode)
        End Function

        'How many of the user's cash closes cover the time.
        Public Function GetCashCloseStatus(ByVal UsCode As String, ByVal CollTime As Date) As Integer
            Return CInt(GetScalar("SELECT count(*) FROM cash_close WHERE us_code = @p0 AND @p1 BETWEEN from_time AND to_time", UsCode, CollTime))
        End Function

        '"True", or why the collection can't be cancelled.
        Public Function GetCancelCollectionEligibility(ByVal SlNo As String, ByVal Modl As String) As String
            Dim dt As DataTable = GetTable("SELECT cancelled, refund_amt FROM collection WHERE bmc_slno::text = @p0 AND modl = @p1", SlNo, Modl)
            If dt.Rows.Count = 0 Then Return "Collection not found"
            If dt.Rows(0)("cancelled") Then Return "Collection already cancelled"
            If dt.Rows(0)("refund_amt") > 0 Then Return "Cannot cancel, refund made against this collection"
            Return "True"
        End Function

        Public Function CancelCollection(ByVal SlNo As String, ByVal Modl As String, ByVal Reason As String) As Boolean
            Return Execute("UPDATE collection SET cancelled = true, cancel_reason = @p2, cancel_time = now()" &
                           " WHERE bmc_slno::text = @p0 AND modl = @p1 AND NOT cancelled", SlNo, Modl, Reason) = 1
        End Function
    End Class
End Namespace
