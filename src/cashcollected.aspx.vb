Imports System.Data
Imports System.Web.Services
Imports Cylaza.Sysatro.CAS.Domain
Imports CylazaFx40.Sysatro.CAS.Core
Imports System.IO
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing


Partial Public Class Collection_CashCollected
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Captured when the page object is created on each request and used as "today" for the default
    ''' date range; the From box gets two days earlier, so on the 10th of a month the range starts
    ''' on the 8th.
    ''' </summary>
    Dim dStartDate As Date = System.DateTime.Today
    ''' <summary>
    ''' One GenFunction instance shared by FillData, DateNullCheck and the session check, so
    ''' instance methods need not create their own.
    ''' </summary>
    Dim genFun As New GenFunction
    ''' <summary>
    ''' Registers JavaScript to run on the client. With addScriptTag set, the code is wrapped in a
    ''' jQuery document-ready handler so it runs only after the DOM is built. The key is a timestamp
    ''' to the second plus a random number, so several scripts registered in one request get
    ''' different keys and none is dropped as a duplicate.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), Date.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(1500)), Script, True)
    End Sub

    ''' <summary>
    ''' Left empty so the check that server controls render inside a form tag is skipped;
    ''' btnExportExcel_ServerClick depends on this to call grdExport.RenderControl on its own
    ''' writer.
    ''' </summary>
    Public Overrides Sub VerifyRenderingInServerForm(ByVal control As Control)

    End Sub

    ''' <summary>
    ''' When the grid has rows, its header row is moved into a thead section; with no rows this is
    ''' skipped and nothing is set.
    ''' </summary>
    Protected Sub grdExport_PreRender(ByVal sender As Object, ByVal e As EventArgs) Handles grdExport.PreRender
        If grdExport.Rows.Count > 0 Then
            grdExport.UseAccessibleHeader = True
            grdExport.HeaderRow.TableSection = TableRowSection.TableHeader
        End If
    End Sub

    ''' <summary>
    ''' On every request the session is checked and the calendar script is registered. If no counter
    ''' is stored in the session, the client is asked to choose one through ChangeOutlet. Only the
    ''' first GET sets the default dates and the decimal setting and runs the search; postbacks just
    ''' set up the date picker again.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objGenFun As New GenFunction
        genFun.CheckSession()
        objGenFun.RunScript(Me, "calender();", False)
        If Session("OpCounter") = Nothing Then
            RunScript("ChangeOutlet();", True)
        Else
            lblCounter.InnerText = Session("CounterName")
            ' The hidden field holds the session counter code, and FillData passes that code to
            ' GetCollectedBills as the counter filter.
            hdnCounterName.Value = Session("OpCounter")
        End If
        If Not IsPostBack Then
            Try

                ' Both dates use dd/MM/yyyy with the invariant culture, which is the exact pattern
                ' FillData parses them back with.
                txtFDate.Value = dStartDate.AddDays(-2).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                txtTDate.Value = dStartDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)


                ' The hospital's decimal setting is stored in a hidden field for the client page.
                hdnDecimal.Value = New IndentBLL().GetHospitalSettings().HospitalDecimal
                FillData()

            Catch ex As Exception
                ' The failure is logged with the method name and request URL, and the user sees
                ' only a generic message.
                objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
                RunScript("ShowError('Error','Failed to load page');")

            End Try
        Else
            RunScript("$('#txtStartDate').datepicker({dateFormat: 'dd/mm/yy',maxDate:0 }).show();", True)
        End If

    End Sub


    ''' <summary>
    ''' Runs the search again with whatever filters are currently on the form, then puts focus back
    ''' on the bill number box.
    ''' </summary>
    Protected Sub btnShow_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnShow.ServerClick

        FillData()
        txtbillno.Focus()
    End Sub

    ''' <summary>
    ''' Reads and cleans the filter boxes, checks both dates, and builds Strqry, an extra-conditions
    ''' string passed through to GetCollectedBills. The same result table is then bound to the
    ''' on-screen repeater and to the hidden grdExport grid used for the Excel export.
    ''' </summary>
    Private Sub FillData()

        ' Single quotes are removed and spaces trimmed. The cleaned text is written back into the
        ' boxes, so after a postback the form shows the exact values that were searched.
        txtbillno.Value = txtbillno.Value.Replace("'", "").Trim()
        txtPatientNo.Value = txtPatientNo.Value.Replace("'", "").Trim()
        txtPatientName.Value = txtPatientName.Value.Replace("'", "").Trim()
        Dim _CashierBLL As New CollectionBLL
        Dim _CashiersTable As New DataTable

        Dim Strqry As String
        If txtPatientNo.Value.Trim.Length > 0 Then
            ' The patient number is normalised by PatientNumberConvert before it is written back
            ' and appended to Strqry as a PT_NO condition.
            txtPatientNo.Value = New PatientBLL().PatientNumberConvert(txtPatientNo.Value.Trim)
            Strqry = Strqry & " AND PT_NO ='" & txtPatientNo.Value & "' "
        End If


        ' ptName stays Nothing when the box is empty; otherwise it is passed upper-cased.
        Dim ptName As String
        If Not txtPatientName.Value = "" Then
            ptName = txtPatientName.Value.ToString().Trim().ToUpper()
        End If
        Dim billNum As String
        Dim FDate As Date
        Dim TDate As Date
        Dim modl As String

        ' A From date is required and must parse as dd/MM/yyyy. An empty or bad value shows a
        ' warning, focuses the box and leaves before any query, so the results already bound are
        ' left as they were.
        If txtFDate.Value <> "" Then
            If Not genFun.ConvertToDate(txtFDate.Value, FDate, "dd/MM/yyyy") Then
                RunScript("ShowError('Warning','Please enter valid from date');")
                txtFDate.Focus()
                Exit Sub
            End If
        Else
            RunScript("ShowError('Warning','Please enter valid from date');")
            txtFDate.Focus()
            Exit Sub
        End If

        ' The To date is checked in the same way as the From date.
        If txtTDate.Value <> "" Then
            If Not genFun.ConvertToDate(txtTDate.Value, TDate, "dd/MM/yyyy") Then
                RunScript("ShowError('Warning','Please enter valid to date');")
                txtTDate.Focus()
                Exit Sub
            End If
        Else
            RunScript("ShowError('Warning','Please enter valid to date');")
            txtTDate.Focus()
            Exit Sub
        End If

        If txtbillno.Value <> "" Then
            ' The bill number is forced to exactly six characters: "42" becomes "000042", and
            ' "1234567" is cut to "123456".
            txtbillno.Value = txtbillno.Value.PadLeft(6, "0"c).Substring(0, 6)
            billNum = txtbillno.Value.Trim()
        End If

        ' At index 0 no module filter is used: modl is empty and the sub-list is hidden. OP and IP
        ' filter on counter code CN_CODE, and PH and LB filter on outlet code OU_CODE. The
        ' sub-condition is added only when cmbSub has a value, so the "ALL" entry (value "") adds
        ' none. The code itself is read from hdnCode, with any quotes doubled. Any other module
        ' value leaves modl as Nothing.
        If ddlModl.SelectedIndex = 0 Then
            modl = ""
            subLbl.Visible = False
            cmbSub.Visible = False
        ElseIf ddlModl.SelectedValue = "OP" Or ddlModl.SelectedValue = "IP" Then
            If cmbSub.Value <> "" Then
                Strqry = Strqry & " AND CN_CODE = '" & hdnCode.Value.Replace("'", "''") & "' "
            End If
            modl = ddlModl.SelectedValue
        ElseIf ddlModl.SelectedValue = "PH" Then
            If cmbSub.Value <> "" Then
                Strqry = Strqry & " AND OU_CODE =  '" & hdnCode.Value.Replace("'", "''") & "' "
            End If
            modl = ddlModl.SelectedValue
        ElseIf ddlModl.SelectedValue = "LB" Then
            If cmbSub.Value <> "" Then
                Strqry = Strqry & " AND OU_CODE =  '" & hdnCode.Value.Replace("'", "''") & "' "
            End If
            modl = ddlModl.SelectedValue
        End If

        Dim _counter As String = hdnCounterName.Value

        ' Strqry is still Nothing when no patient or sub filter was added.
        _CashiersTable = _CashierBLL.GetCollectedBills(FDate, TDate, modl, billNum, ptName, _counter, Strqry)

        ' Both a Nothing result and an empty table show "No Bills Found" and clear the repeater;
        ' only the empty-table branch also hides the export button.
        If IsNothing(_CashiersTable) Then
            RunScript("ShowError('Warning','No Bills Found');")
            rptCollection.DataSource = Nothing
            rptCollection.DataBind()
        Else
            If _CashiersTable.Rows.Count = 0 Then
                genFun.RunScript(Me, "$('#btnExportExcel').css('display','none');", False)
                RunScript("ShowError('Warning','No Bills Found');")
                rptCollection.DataSource = Nothing
                rptCollection.DataBind()
            Else
                ' The export button is shown, and the repeater and export grid get the same table,
                ' so the downloaded file matches what is on screen.
                genFun.RunScript(Me, "$('#btnExportExcel').css('display','inline');", False)
                rptCollection.DataSource = _CashiersTable
                rptCollection.DataBind()
                grdExport.DataSource = _CashiersTable
                grdExport.DataBind()
            End If
        End If


    End Sub


    ''' <summary>
    ''' A page method called from the client with a code that is passed to GetCounters. It returns
    ''' an HTML fragment: a select with id ddlCounter, one option per row, with CN_CODE as the value
    ''' and CNC_DESC as the text. With no rows it returns a "No Counter found" message. Because it
    ''' is Shared, it uses no page controls. Any exception is logged and a failure fragment is
    ''' returned instead of an error.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function SelectCounter(ByVal sMhCode As String) As String
        Dim dtCounters As New DataTable
        Dim sbCounters As New StringBuilder
        sbCounters.Append("")
        Try

            Dim objInsuranceBLL As New InsuranceBLL
            dtCounters = objInsuranceBLL.GetCounters(sMhCode)
            If (dtCounters.Rows.Count > 0) Then

                sbCounters.AppendLine("<div style='margin-top:15px'>")
                sbCounters.AppendLine("<table class='W100'>")
                sbCounters.AppendLine("<tr>")
                sbCounters.AppendLine("<select id='ddlCounter' style='width:100%'>")
                For j As Integer = 0 To dtCounters.Rows.Count - 1
                    sbCounters.AppendLine(" <option  value='" & dtCounters.Rows(j)("CN_CODE") & "'>" & dtCounters.Rows(j)("CNC_DESC") & "</option>")
                Next
                sbCounters.AppendLine("  </select>")

                sbCounters.AppendLine(" </td>")
                sbCounters.AppendLine(" </tr>")
                sbCounters.AppendLine("  </table>")

            Else
                sbCounters.AppendLine("<br /><div style='width: 68%;' >No Counter found .</div>")
            End If
            sbCounters.AppendLine("</div>")
            Return sbCounters.ToString()

        Catch ex As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return "<br /><div style='width: 68%;' >Failed to load counters.</div>"

        End Try

    End Function

    ''' <summary>
    ''' Looks up the description of the session's counter using the HoCode and OpCounter session
    ''' values. It returns "" when the lookup gives Nothing or no rows; otherwise it returns
    ''' CNC_DESC from the first row.
    ''' </summary>
    Private Function GetCounterName() As String
        Dim objCollectionBLL As New CollectionBLL
        Dim dtCounter As New DataTable
        dtCounter = objCollectionBLL.GetCounter(Session("HoCode"), Session("OpCounter"))
        If IsNothing(dtCounter) Then
            Return ""

        End If
        If dtCounter.Rows.Count = 0 Then
            Return ""

        End If
        Return dtCounter.Rows(0).Item("CNC_DESC")
    End Function

    ''' <summary>
    ''' Replaces the normal page response with an attachment named CollectedBills.xls that holds the
    ''' styled HTML of grdExport, served with the Excel content type. grdExport must already have
    ''' been bound by FillData in an earlier request; the grid keeps its rows between postbacks
    ''' through its view state.
    ''' </summary>
    Protected Sub btnExportExcel_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnExportExcel.ServerClick
        Try


            ' Clearing the buffer first keeps page markup out of the file, so the download
            ' contains only the grid's HTML.
            Response.Clear()
            Response.Buffer = True

            Response.AddHeader("content-disposition", "attachment;filename=CollectedBills.xls")
            Response.Charset = ""
            Response.ContentType = "application/vnd.ms-excel"
            Dim sw As StringWriter = New StringWriter()
            Dim hw As HtmlTextWriter = New HtmlTextWriter(sw)
            ' These styles are set only on the export grid just before rendering, so they affect
            ' the downloaded file and not the on-screen repeater.
            grdExport.AlternatingRowStyle.BackColor = Color.White
            grdExport.AlternatingRowStyle.BorderStyle = BorderStyle.Solid
            grdExport.AlternatingRowStyle.BorderColor = Color.FromName("#CCC")

            grdExport.RowStyle.BorderStyle = BorderStyle.Solid
            grdExport.RowStyle.BorderColor = Color.FromName("#CCC")
            grdExport.EditRowStyle.BackColor = Color.FromName("#2461BF")


            grdExport.FooterStyle.BackColor = Color.FromName("#5A9DC5")
            grdExport.FooterStyle.Font.Bold = True
            grdExport.FooterStyle.ForeColor = Color.White

            grdExport.HeaderStyle.BackColor = Color.FromName("#5A9DC5")
            grdExport.HeaderStyle.Font.Bold = True
            grdExport.HeaderStyle.ForeColor = Color.White

            grdExport.PagerStyle.BackColor = Color.FromName("#2461BF")
            grdExport.PagerStyle.HorizontalAlign = HorizontalAlign.Center
            grdExport.PagerStyle.ForeColor = Color.White

            grdExport.RowStyle.BackColor = Color.FromName("#EFF3FB")

            grdExport.RenderControl(hw)
            Response.Output.Write(sw.ToString())
            Response.Flush()

            ' Response.End stops the rest of the page lifecycle, so nothing else is written after
            ' the grid HTML.
            Response.End()
        Catch ex As Exception
            Dim strErrorString As String = ex.ToString()
        End Try
    End Sub

    ''' <summary>
    ''' Turns a bound value into dd/MM/yyyy text. DBNull and types other than Date or String give
    ''' "". A Date is formatted directly. A non-empty string is parsed as dd/MM/yyyy and formatted
    ''' again; if it cannot be parsed, a warning script is registered instead.
    ''' </summary>
    Protected Function DateNullCheck(ByVal ObjDate As Object) As String
        If IsDBNull(ObjDate) Then
            Return ""
        ElseIf TypeOf ObjDate Is Date Then
            Return genFun.GetDateString(ObjDate, "dd/MM/yyyy")
        ElseIf TypeOf ObjDate Is String Then
            If ObjDate <> "" Then
                Dim dtval As Date
                Dim sDate As String = ObjDate
                If Not genFun.ConvertToDate(sDate, dtval, "dd/MM/yyyy") Then
                    genFun.RunScript(Me, "ShowError('Warning','Error in expiry date')", False)
                Else
                    Return genFun.GetDateString(dtval, "dd/MM/yyyy")
                End If
            End If

        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Changing the module reloads the sub-list with that module's counters or outlets; any other
    ''' choice hides the sub-list.
    ''' </summary>
    Protected Sub ddlModl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlModl.SelectedIndexChanged
        If ddlModl.SelectedValue = "OP" Then
            LoadOPCounter()
        ElseIf ddlModl.SelectedValue = "PH" Then
            LoadPharmacyOutlet()
        ElseIf ddlModl.SelectedValue = "LB" Then
            LoadBillingOutlet()
        ElseIf ddlModl.SelectedValue = "IP" Then
            LoadIPCounter()
        Else
            subLbl.Visible = False
            cmbSub.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Binds the OP counters by CNC_DESC and CN_CODE. It then inserts "ALL" with an empty value at
    ''' the top, which FillData reads as no sub-filter.
    ''' </summary>
    Private Sub LoadOPCounter()

        Dim opadvBLL As New OPAdvanceBLL
        Dim _dtCostCentre As New DataTable

        _dtCostCentre = opadvBLL.GetCounter(Session("HoCode"))

        cmbSub.DataSource = _dtCostCentre
        cmbSub.DataTextField = "CNC_DESC"
        cmbSub.DataValueField = "CN_CODE"
        cmbSub.DataBind()
        cmbSub.Items.Insert(0, New ListItem("ALL", ""))

        subLbl.InnerText = "OP Counter"
        subLbl.Visible = True
        cmbSub.Visible = True
    End Sub
    ''' <summary>
    ''' Same pattern as LoadOPCounter, but the counters come from IPAdmissionBLL.
    ''' </summary>
    Private Sub LoadIPCounter()

        Dim ipadmBLL As New IPAdmissionBLL
        Dim _dtCostCentre As New DataTable

        _dtCostCentre = ipadmBLL.GetCounter(Session("HoCode"))

        cmbSub.DataSource = _dtCostCentre
        cmbSub.DataTextField = "CNC_DESC"
        cmbSub.DataValueField = "CN_CODE"
        cmbSub.DataBind()
        cmbSub.Items.Insert(0, New ListItem("ALL", ""))

        subLbl.InnerText = "IP Counter"
        subLbl.Visible = True
        cmbSub.Visible = True
    End Sub
    ''' <summary>
    ''' Pharmacy outlets are bound by PHC_NAME and OU_CODE, with the same "ALL" entry at the top.
    ''' </summary>
    Private Sub LoadPharmacyOutlet()


        Dim pharBLL As New PharmacyBLL
        Dim _dtCostCentre As New DataTable

        _dtCostCentre = pharBLL.GetOutlets(Session("HoCode"))

        cmbSub.DataSource = _dtCostCentre
        cmbSub.DataTextField = "PHC_NAME"
        cmbSub.DataValueField = "OU_CODE"
        cmbSub.DataBind()
        cmbSub.Items.Insert(0, New ListItem("ALL", ""))

        subLbl.InnerText = "Pharmacy"
        subLbl.Visible = True
        cmbSub.Visible = True
    End Sub
    ''' <summary>
    ''' Billing outlets are bound by BCC_DESC and OU_CODE, with the same "ALL" entry at the top.
    ''' </summary>
    Private Sub LoadBillingOutlet()


        Dim billBLL As New BillingBLL
        Dim _dtCostCentre As New DataTable

        _dtCostCentre = billBLL.GetOutlets(Session("HoCode"))

        cmbSub.DataSource = _dtCostCentre
        cmbSub.DataTextField = "BCC_DESC"
        cmbSub.DataValueField = "OU_CODE"
        cmbSub.DataBind()
        cmbSub.Items.Insert(0, New ListItem("ALL", ""))

        subLbl.InnerText = "Billing Outlet"
        subLbl.Visible = True
        cmbSub.Visible = True
    End Sub

    ''' <summary>
    ''' Resets every filter to the first-load defaults, including the two-day date range, and
    ''' searches again.
    ''' </summary>
    Protected Sub btnClear_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.ServerClick
        txtbillno.Value = ""
        txtPatientName.Value = ""
        txtPatientNo.Value = ""
        ddlModl.SelectedIndex = 0
        cmbSub.Visible = False
        subLbl.Visible = False
        txtFDate.Value = dStartDate.AddDays(-2).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        txtTDate.Value = dStartDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        FillData()

    End Sub

    ''' <summary>
    ''' Cancels a collected bill after checks run in a fixed order. First the collected time must
    ''' parse as "dd/MM/yyyy hh:mm:ss tt", with a 12-hour clock and AM/PM. Next, any cash close
    ''' status above zero for the user at that time blocks the cancel. Then
    ''' GetCancelCollectionEligibility must return exactly the string "True"; any other text is sent
    ''' back as the message. Only after all three does CancelCollection run, giving type Info on
    ''' success or Error on failure.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function CancelCollection(ByVal bmcslno As String, ByVal uscode As String, ByVal modul As String, ByVal colldate As String, ByVal reason As String) As CancelCollctionMsg
        Dim objGenFun As New GenFunction
        Dim msgErrRet As New CancelCollctionMsg
        Try
            Dim objCollectionBLL As New CollectionBLL
            Dim closestatus As Integer = 0
            Dim collectedTime As Date
            Dim eligibility As String = ""
            If objGenFun.ConvertToDate(colldate, collectedTime, "dd/MM/yyyy hh:mm:ss tt") = False Then
                msgErrRet.type = "Error"
                msgErrRet.msg = "Invalid collected time"
                Return msgErrRet
            End If
            closestatus = objCollectionBLL.GetCashCloseStatus(uscode, collectedTime)
            If closestatus > 0 Then
                msgErrRet.type = "Warning"
                msgErrRet.msg = "Cannot cancel, cash close already done"
                Return msgErrRet
            End If
            eligibility = objCollectionBLL.GetCancelCollectionEligibility(bmcslno, modul.Trim())
            If eligibility <> "True" Then
                msgErrRet.type = "Error"
                msgErrRet.msg = eligibility
                Return msgErrRet
            End If
            If objCollectionBLL.CancelCollection(bmcslno, modul.Trim(), reason) Then
                msgErrRet.type = "Info"
                msgErrRet.msg = "Collection cancelled successfully"
            Else
                msgErrRet.type = "Error"
                msgErrRet.msg = "Failed to cancel collection"
            End If


            Return msgErrRet
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            msgErrRet.type = "Error"
            msgErrRet.msg = "Failed to cancel collection"
            Return msgErrRet
        End Try

    End Function


    ''' <summary>
    ''' Runs the same three checks as CancelCollection without cancelling anything. Failed checks
    ''' come back as type Warning, and passing all of them returns type and msg both set to
    ''' "NoError". An exception is logged and returned as an Error.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function ValidateCancelCollection(ByVal bmcslno As String, ByVal uscode As String, ByVal modul As String, ByVal colldate As String) As CancelCollctionMsg
        Dim objGenFun As New GenFunction
        Dim msgErrRet As New CancelCollctionMsg
        Try
            Dim objCollectionBLL As New CollectionBLL
            Dim closestatus As Integer = 0
            Dim collectedTime As Date
            Dim eligibility As String = ""
            If objGenFun.ConvertToDate(colldate, collectedTime, "dd/MM/yyyy hh:mm:ss tt") = False Then
                msgErrRet.type = "Warning"
                msgErrRet.msg = "Invalid collected time"
                Return msgErrRet
            End If
            closestatus = objCollectionBLL.GetCashCloseStatus(uscode, collectedTime)
            If closestatus > 0 Then
                msgErrRet.type = "Warning"
                msgErrRet.msg = "Cannot cancel, cash close already done"
                Return msgErrRet
            End If
            eligibility = objCollectionBLL.GetCancelCollectionEligibility(bmcslno, modul.Trim())
            If eligibility <> "True" Then
                msgErrRet.type = "Warning"
                msgErrRet.msg = eligibility
                Return msgErrRet
            End If
            msgErrRet.type = "NoError"
            msgErrRet.msg = "NoError"
            Return msgErrRet
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            msgErrRet.type = "Error"
            msgErrRet.msg = "Failed to cancel collection"
            Return msgErrRet
        End Try

    End Function
End Class
