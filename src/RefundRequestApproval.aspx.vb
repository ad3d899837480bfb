Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Web
Imports System.Collections.Generic
Imports System.Linq
Imports System.Globalization
Imports Cylaza.Mediware.CAS.SqlDataLayer
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Public Partial Class Collection_RefundRequestApproval
    Inherits System.Web.UI.Page


#Region "Property Declaration"
    ''' <summary>
    ''' Shared helper for this page: Page_Load, btSave_Click and the row-bound handler use it for
    ''' the session check, client script registration and error logging. The query methods create
    ''' their own instance instead.
    ''' </summary>
    Dim _GenFun As New GenFunction
    Private mhcode As String = ""
    Dim RhtsToCancel As String
#End Region

    ''' <summary>
    ''' A field, so one instance serves every RowDataBound event during a bind instead of one being
    ''' created per row.
    ''' </summary>
    Private _menuBll As New MenuBLL

#Region "Page Load"
    ''' <summary>
    ''' On the first request this fills ddlTrans from the user's rights, stores the hospital's
    ''' decimal places for amount formatting, defaults both dates to today and triggers a
    ''' client-side BtnShow click so the grid loads. On every request it copies callingfrom=PB and
    ''' billType into hidden fields, and both query methods read those fields.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Const functionName As String = "Page_Load"
        Dim Hospital As New HospitalDto
        Dim HospitalObj As New HospitalBLL
        Dim HospitalCrit As New Criteria
        Try
            ' Runs before anything in this handler reads Session values.
            _GenFun.CheckSession()
            If Not IsPostBack Then
                ' Must run before the item count check below, because it is what fills ddlTrans.
                Call EditDelRights()
                If Request.QueryString("Cancel") = "S" Then
                    tdApprCap.Visible = False
                    tdApprSel.Visible = False
                Else
                    ' Approval mode needs at least one transaction type. For example, a user with
                    ' only ALLOW_REFREQAPPR_BIL gets a single "Billing" item, while a user with
                    ' none gets an empty list. In that case Return leaves the whole Sub, so the
                    ' decimal setup, default dates, auto-click and the callingfrom handling below
                    ' are all skipped on this request.
                    If ddlTrans.Items.Count = 0 Then
                        _GenFun.RunScript(Me, "ShowError('Warning','User has no rights to approve refund request');", True)
                        Return
                    End If
                End If
                Dim DtAutoApprove As New DataTable
                Dim refundRequestBAL As New RefundRequestBLL
                ' Takes the first hospital returned for an empty Criteria. If nothing comes back,
                ' indexing row 0 throws, and the Catch only logs it.
                Hospital = HospitalObj.Retrieve(HospitalCrit)(0)
                If Hospital.HospitalDecimal <> "" Then
                    ' HospitalDecimal is text, and an empty value falls back to 2 places. The
                    ' result is copied into hidDecimalCount because the decimalCount field is
                    ' reset on every request, while the hidden field survives postbacks for
                    ' RowDataBound.
                    decimalCount = Convert.ToDecimal(Hospital.HospitalDecimal)
                Else
                    decimalCount = 2
                End If
                hidDecimalCount.Value = decimalCount
                ' When no row comes back, hfAutoApprove keeps whatever value the markup gave it.
                DtAutoApprove = refundRequestBAL.GetAssameBillType(Session("HoCode"))
                If Not DtAutoApprove.Rows.Count > 0 Then

                Else
                    Me.hfAutoApprove.Value = DtAutoApprove.Rows(0).Item("MHC_REFUNDAUTOAPPROVE").ToString()
                End If
                Dim _userMenuBll As New MenuBLL
                Dim _dt As New DataTable
                _dt = _userMenuBll.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "CL", "S", "")
                If _dt.Select("CMENU_UNIQUEID='CL_CANCEL_REFUND'").Length > 0 Then
                End If
                ' Both dates use dd/MM/yyyy with the invariant culture, the same pattern
                ' ConvertToDate parses in BtnShow_Click and the query methods.
                txtFrom.Value = DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                txtTo.Value = DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                mhcode = Session("HoCode")
                txtPatientID.Focus()
                ' Clicking the button on the client routes the first grid load through
                ' BtnShow_Click, so date validation and the approval/cancel mode choice happen in
                ' one place.
                _GenFun.RunScript(Me, "$('#BtnShow').click();", True)
            End If
            ' Runs on postbacks as well as the first load. Once set, hidCallFrom and hidBillType
            ' persist in view state, so the bill type filter stays in force on later searches and
            ' paging.
            If Not IsNothing(Request.Item("callingfrom")) Then
                If Request.Item("callingfrom") = "PB" Then

                    hidCallFrom.Value = "PB"
                    hidBillType.Value = Request.Item("billType")

                End If
            End If
            _GenFun.RunScript(Me, "dateload();", True)
        Catch ex As Exception
            ' Errors are only logged; the user gets no message from this handler.
            _GenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message + " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region

#Region "Get"
    ''' <summary>
    ''' Builds an SQL condition fragment from the patient ID, name and date filters. It passes that
    ''' fragment, with HoCode, the bill type, flag "N" and the selected ddlTrans value, to
    ''' GetProcedureForRefundRequestApproval, binds the result to the grid, then locks the rows that
    ''' are already approved.
    ''' </summary>
    Private Sub GetRefundApprovalProcedures()
        Dim patientBLL As New PatientBLL
        Dim refundRequestBAL As New RefundRequestBLL
        Dim Settingsobj As New SettingsBLL
        Dim HpcDto As New HospitalSettingsDto
        Dim ConditionStr As String = ""
        Dim StartDate As Date
        Dim EndDate As Date
        Dim DtRefundApprovalDetails As New DataTable
        Dim _objGenFun As New GenFunction
        Try
            HpcDto = Settingsobj.GetHospitalSettings
            If (txtPatientID.Value.Trim.Length > 0) Then
                Dim patObj As New PatientBLL
                ' PatientNumberConvert normalises the typed number. The result is written to the
                ' server control and, through script, to the client input so the user sees the
                ' converted value.
                txtPatientID.Value = patObj.PatientNumberConvert(txtPatientID.Value.Trim)
                RunScript("$('#txtPatientID').val('" + HttpUtility.JavaScriptStringEncode(txtPatientID.Value) + "')")
                ' Each clause ends in " AND " so the next one can be appended; the trailing
                ' connector is trimmed once all the clauses are built. Single quotes are doubled
                ' so an apostrophe stays inside the SQL literal.
                ConditionStr = "REFUNDREQMAST.PT_NO= '" + txtPatientID.Value.Trim.Replace("'", "''") + "'  AND "
            End If
            If (txtPatientName.Value.Trim.Length > 0) Then
                ' Quotes are removed from the name rather than doubled. The match is
                ' case-insensitive and uses wildcards on both sides, so "smi" matches both "SMITH"
                ' and "ASMITA".
                ConditionStr = ConditionStr + " upper(PATIENT.PTC_PTNAME) LIKE '%" + txtPatientName.Value.Trim.ToUpper.Replace("'", "") + "%' AND "
            End If

            ' Both dates are required; if either is blank, no date clause is added at all. And
            ' (not AndAlso) evaluates both sides, which is harmless here.
            If txtFrom.Value <> "" And txtTo.Value <> "" Then

                _objGenFun.ConvertToDate(txtFrom.Value, StartDate, "dd/MM/yyyy")
                _objGenFun.ConvertToDate(txtTo.Value, EndDate, "dd/MM/yyyy")

                ' The end bound is pushed to 23:59:59 of the To day, so requests timed during the
                ' last day still fall inside the range. This clause has no trailing AND because it
                ' is always the last one in this method.
                ConditionStr = ConditionStr + " RFD_DATE between TO_DATE('" + StartDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + "', 'dd/MM/yyyy') AND " & _
                                           "TO_DATE('" + EndDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + " 23:59:59', 'dd/MM/yyyy hh24:mi:ss') "
            End If
            ConditionStr = ConditionStr.Trim
            ' Example: only a patient ID is given, so the condition is "REFUNDREQMAST.PT_NO= 'X'
            ' AND". After Trim it ends in " AND", and four characters are cut off. With no filters
            ' at all, an empty string is passed to the query.
            If Right(ConditionStr.ToUpper, 4) = " AND" Then
                ConditionStr = ConditionStr.Substring(0, ConditionStr.Length - 4)
            ElseIf Right(ConditionStr.ToUpper, 3) = " OR" Then
                ConditionStr = ConditionStr.Substring(0, ConditionStr.Length - 3)
            End If
            Dim billType As String = ""


            ' The bill type filter applies only when the page was opened with callingfrom=PB;
            ' otherwise an empty bill type is sent.
            If hidCallFrom.Value = "PB" Then
                billType = hidBillType.Value

            Else
                billType = ""
            End If

            ' Flag "N" and the ddlTrans value (All, OPR, BIL or ADV) distinguish this call from
            ' the cancel-mode call, which sends "Y" and "ALL".
            DtRefundApprovalDetails = refundRequestBAL.GetProcedureForRefundRequestApproval(ConditionStr, Session("HoCode"), billType, "N", ddlTrans.SelectedValue)

            ' A Nothing result and an empty table both clear the grid and warn; the Nothing branch
            ' also toggles the client search panels.
            If IsNothing(DtRefundApprovalDetails) Then
                grRefundRequisition.DataSource = Nothing
                grRefundRequisition.DataBind()
                _objGenFun.RunScript(Me, "$('#PatientSearch').show();$('#ColumnDiv').hide();", True)
                _objGenFun.RunScript(Me, "$('#SearchListDiv').hide();", True)
                _objGenFun.RunScript(Me, "ShowError('Warning','No details found in given criteria');", False)
                Exit Sub
            Else
                If DtRefundApprovalDetails.Rows.Count = 0 Then
                    grRefundRequisition.DataSource = Nothing
                    grRefundRequisition.DataBind()
                    _objGenFun.RunScript(Me, "ShowError('Warning','No details found in given criteria');", False)
                    Exit Sub
                End If
            End If
            Dim dataCol As New DataColumn
            If DtRefundApprovalDetails.Rows.Count = 0 Then
                grRefundRequisition.DataSource = Nothing
                grRefundRequisition.DataBind()
                _objGenFun.RunScript(Me, "ShowError('Warning','No patient found in given criteria');", False)
            Else

                grRefundRequisition.DataSource = DtRefundApprovalDetails
                grRefundRequisition.DataBind()
                ' Column indexes follow the column order in the grid markup, so inserting a column
                ' there shifts every index used in this file.
                If Request.QueryString("Cancel") = "S" Then
                    grRefundRequisition.Columns(13).Visible = True
                Else
                    grRefundRequisition.Columns(13).Visible = False
                End If


            End If
            ' FindControl called on a cell searches the row's naming container, so the cell index
            ' does not limit where the control is found. Approved rows have both dropdowns
            ' disabled, and btSave_Click skips disabled approval dropdowns, so approved requests
            ' are never resubmitted.
            For i = 0 To grRefundRequisition.Rows.Count - 1
                If CType(grRefundRequisition.Rows(i).Cells(15).FindControl("hfApprovalStatus"), HiddenField).Value = "Y" Then
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("cmbApproval"), DropDownList).SelectedValue = "Y"
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("cmbApproval"), DropDownList).Enabled = False
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("ddlMode"), DropDownList).Enabled = False
                Else
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("cmbApproval"), DropDownList).Enabled = True
                End If
            Next
            _objGenFun.RunScript(Me, "dateload();", True)
        Catch ex As Exception
            _objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message + " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

#End Region

#Region "run Script"
    ''' <summary>
    ''' The key is the current second plus a value from Rnd, because RegisterClientScriptBlock
    ''' ignores a second block with a key that is already registered in the same request. The Rnd
    ''' argument does not set a range. When addScriptTag is True, the script is deferred until the
    ''' document is ready.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag = True Then
            Script = "$(document).ready(function() {   " + Script + "});"
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") + CType(Rnd(1500), String), Script, True)
    End Sub

#End Region

#Region "Button show Click"
    ''' <summary>
    ''' Rejects a From date later than the To date; equal dates are allowed. The Cancel=S query
    ''' value then decides which list is loaded.
    ''' </summary>
    Protected Sub BtnShow_Click(sender As Object, e As EventArgs) Handles BtnShow.Click
        Dim _objGenFun As New GenFunction
        Dim startDateTime As Date
        Dim endDateTime As Date
        _objGenFun.ConvertToDate(txtFrom.Value, startDateTime, "dd/MM/yyyy")
        _objGenFun.ConvertToDate(txtTo.Value, endDateTime, "dd/MM/yyyy")
        If startDateTime > endDateTime Then
            RunScript("ShowError('Info','From date cannot be greater than to date')")
            Exit Sub
        End If
        If Request.QueryString("Cancel") = "S" Then
            GetRefundToBeCancelProcedures()

        Else
            GetRefundApprovalProcedures()
        End If
    End Sub
#End Region

#Region "grRefundRequisition Page Change"
    ''' <summary>
    ''' PageIndex must be set before the query method rebinds, so that the new page is the one
    ''' rendered.
    ''' </summary>
    Protected Sub grRefundRequisition_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grRefundRequisition.PageIndexChanging
        grRefundRequisition.PageIndex = e.NewPageIndex
        If Request.QueryString("Cancel") = "S" Then
            GetRefundToBeCancelProcedures()
        Else
            GetRefundApprovalProcedures()
        End If
        grRefundRequisition.DataBind()
    End Sub
#End Region

#Region "btnSave_OnClick"

    ''' <summary>
    ''' Walks the grid rows and builds one RefundRequestDto per selected row. In cancel mode it
    ''' collects enabled checkboxes that are checked; in approval mode it collects enabled approval
    ''' dropdowns not left at "0". The list goes to CancelRefundRequest or
    ''' SaveProcedureApprovalStaus, and on success the grid is reloaded so the saved rows show as
    ''' locked.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Try

            Dim SavedRecCount As Integer = 0
            Dim reflist As New List(Of RefundRequestDto)
            Dim RefObj As New RefundRequestDto
            Dim reflistdtl As New List(Of RefundRequestDtlDto)
            Dim RefundBAL As New RefundRequestBLL
            Dim itable As New DataTable
            Dim selectflg As Integer = 0
            Dim selectflgcancel As Integer = 0
            For i = 0 To Me.grRefundRequisition.Rows.Count - 1
                Dim refobj1 As New RefundRequestDto
                Dim Refdtlobj1 As New RefundRequestDtlDto
                Dim hdnCancel As HiddenField
                Dim hdnMhcode As HiddenField
                Dim hdnModulSlno As HiddenField
                Dim hirrcslno As HiddenField
                Dim hidptno As HiddenField
                If Request.QueryString("Cancel") = "S" Then
                    ' Disabled checkboxes mark rows that GetRefundToBeCancelProcedures found
                    ' already approved or already cancelled, so those rows are skipped here.
                    If CType(Me.grRefundRequisition.Rows(i).Cells(8).FindControl("chkcancel"), HtmlInputCheckBox).Disabled = False Then
                        If (CType(Me.grRefundRequisition.Rows(i).Cells(8).FindControl("chkcancel"), HtmlInputCheckBox).Checked) Then
                            hirrcslno = CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("hirrcslno"), HiddenField)
                            hidptno = CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("hidptno"), HiddenField)
                            hdnCancel = CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("hdnCancel"), HiddenField)
                            hdnMhcode = CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("hdnMhcode"), HiddenField)
                            hdnModulSlno = CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("hdnModulSlno"), HiddenField)

                            SavedRecCount += 1
                            ' A cancellation carries only the user, the request number, HoCode and
                            ' the cancel flag "Y".
                            refobj1.USCode = Session("UserCode")
                            refobj1.rrcslno = hirrcslno.Value
                            refobj1.mhCode = Session("HoCode")
                            refobj1.RfcCancel = "Y"
                            reflist.Add(refobj1)
                            selectflgcancel = 1
                        End If


                    End If
                Else
                    ' Disabled dropdowns belong to approved rows. DropDownList.Text returns the
                    ' selected value, so "0" means no status was chosen for that row.
                    If (CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("cmbApproval"), DropDownList).Enabled = True) Then
                        If Not CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("cmbApproval"), DropDownList).Text = "0" Then
                            Dim hirrcslno1 As HiddenField = CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("hirrcslno"), HiddenField)
                            Dim hidptno1 As HiddenField = CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("hidptno"), HiddenField)
                            SavedRecCount += 1
                            refobj1.UserCode = Session("UserCode")
                            refobj1.rrcslno = hirrcslno1.Value
                            ' The pay mode is set only when one was chosen; otherwise the DTO's
                            ' default is sent.
                            If CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("ddlMode"), DropDownList).SelectedValue <> "0" Then
                                refobj1.Paymode = CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("ddlMode"), DropDownList).SelectedValue
                            End If
                            ' HoCode is set only for approvals; a rejection ("N") is sent without
                            ' it.
                            If CType(Me.grRefundRequisition.Rows(i).Cells(9).FindControl("cmbApproval"), DropDownList).SelectedValue = "Y" Then
                                refobj1.approved = "Y"
                                refobj1.mhCode = Session("HoCode")
                            Else
                                refobj1.approved = "N"
                            End If
                            refobj1.USCode = Session("UserCode").ToString
                            reflist.Add(refobj1)
                            selectflg = 1
                        End If
                    End If
                End If
            Next
            ' When no row qualifies, a mode-specific warning is shown and nothing is sent to the
            ' BLL.
            If Request.QueryString("Cancel") = "S" Then
                If selectflgcancel = 0 Then
                    RunScript("ShowError('Warning','Please select any request')")
                    Exit Sub
                End If
            Else
                If selectflg = 0 Then
                    RunScript("ShowError('Warning','Select any status for approval/reject')")
                    Exit Sub
                End If
            End If
            If SavedRecCount > 0 Then
                If Request.QueryString("Cancel") = "S" Then
                    ' A successful cancel reloads the cancel list, so the rows just cancelled come
                    ' back checked and disabled.
                    If RefundBAL.CancelRefundRequest(reflist) = True Then
                        Call GetRefundToBeCancelProcedures()
                        RunScript("ShowError('Success','Refund request cancelled successfully')")
                        Exit Sub
                    Else
                        RunScript("ShowError('Error','Refund request cannot be saved')")
                    End If
                Else
                    ' A successful save reloads the approval list, so the newly approved rows come
                    ' back locked.
                    If RefundBAL.SaveProcedureApprovalStaus(reflist) = True Then
                        Call GetRefundApprovalProcedures()
                        RunScript("ShowError('Success','Refund request updated successfully')")
                        Exit Sub
                    Else
                        RunScript("ShowError('Error','Refund request cannot be saved')")
                    End If
                End If

            Else
                RunScript("ShowError('Warning','Please select one of the Refund request')")
                Exit Sub
            End If
        Catch ex As Exception
            ' Any exception during collection or saving is logged and reported as a generic save
            ' error.
            _GenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message + " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            RunScript("ShowError('Error','Refund request cannot be saved')")
        End Try
    End Sub

#End Region

#Region "Grid Row Bound"
    ''' <summary>
    ''' Set only on the first request. RowDataBound reads hidDecimalCount instead, because this
    ''' field is back to zero on every postback.
    ''' </summary>
    Public decimalCount As Decimal
    ''' <summary>
    ''' Runs for each header, data and footer row. It shows the last column only when the user has
    ''' the CL_PRINT right. For data rows it formats the two amount cells, fills the refund mode
    ''' list according to the original pay mode and transaction type, and locks the list when a
    ''' refund mode is already stored.
    ''' </summary>
    Protected Sub grRefundRequisition_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grRefundRequisition.RowDataBound
        Dim _dv As DataTable
        Dim billAmt As String
        Dim cl_print_set = 0
        Try
            ' The rights table is fetched once per row event, so a page of ten data rows plus a
            ' header and footer queries it twelve times.
            _dv = _menuBll.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "CL", "S", "")

            For z = 0 To _dv.Rows.Count - 1
                If _dv.Rows(z)("CMENU_UNIQUEID").ToString = "CL_PRINT" Then
                    cl_print_set = 1
                End If
            Next
            ' Applied to every row type, header included, so the last column is shown or hidden
            ' consistently.
            If cl_print_set = 1 Then
                e.Row.Cells(e.Row.Cells.Count - 1).Visible = True
            Else
                e.Row.Cells(e.Row.Cells.Count - 1).Visible = False
            End If


            If e.Row.RowType = DataControlRowType.DataRow Then

                billAmt = e.Row.Cells(9).Text
                ' Val reads the leading numeric part of the cell text, so an empty cell ("&nbsp;")
                ' becomes 0. FormatNumber rounds to the stored number of places with the current
                ' culture's grouping, so "1234.5" with 2 places becomes "1,234.50".
                e.Row.Cells(9).Text = FormatNumber(Val(billAmt), hidDecimalCount.Value)
                Dim refundAmt As String = e.Row.Cells(10).Text
                e.Row.Cells(10).Text = FormatNumber(Val(refundAmt), hidDecimalCount.Value)

                Dim TransType As String = e.Row.Cells(6).Text
                Dim Paymode As String = e.Row.Cells(12).Text
                Dim ddlRefund As DropDownList = e.Row.FindControl("ddlMode")
                ' Only rows whose original pay mode was Cash get refund choices; any other row
                ' gets a disabled list holding just the placeholder. For ADV, Credit Card is
                ' inserted at position 2 after Cheque/DD, which gives the order Select, Cash,
                ' Credit Card, Cheque/DD, with no Bank Transfer.
                If Paymode = "Cash" Then
                    If (TransType = "ADV") Then
                        ddlRefund.Items.Insert(0, New ListItem("--Select--", "0"))
                        ddlRefund.Items.Insert(1, New ListItem("Cash", "C"))
                        ddlRefund.Items.Insert(2, New ListItem("Cheque/DD", "D"))
                        ddlRefund.Items.Insert(2, New ListItem("Credit Card", "R"))
                    Else
                        ddlRefund.Items.Insert(0, New ListItem("--Select--", "0"))
                        ddlRefund.Items.Insert(1, New ListItem("Cash", "C"))
                        ddlRefund.Items.Insert(2, New ListItem("Cheque/DD", "D"))
                        ddlRefund.Items.Insert(3, New ListItem("Credit Card", "R"))
                        ddlRefund.Items.Insert(4, New ListItem("Bank Transfer", "B"))
                    End If
                Else
                    ddlRefund.Enabled = False
                    ddlRefund.Items.Insert(0, New ListItem("--Select--", "0"))
                End If
                ' When the request already has a refund mode, that mode is preselected and the
                ' list is locked so it cannot be changed.
                Dim hidRefMode As HiddenField = e.Row.FindControl("hidRefmode")
                If hidRefMode.Value <> "" Then
                    ddlRefund.SelectedValue = hidRefMode.Value
                    ddlRefund.Enabled = False
                End If

            End If

        Catch ex As Exception
            _GenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message + " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same patient, name and date filters as GetRefundApprovalProcedures, but always
    ''' adds a clause limiting results to requests raised by the session user. It queries with flag
    ''' "Y" and type "ALL", then sets each row's checkbox and dropdown states for cancellation.
    ''' </summary>
    Private Sub GetRefundToBeCancelProcedures()
        Dim patientBLL As New PatientBLL
        Dim refundRequestBAL As New RefundRequestBLL
        Dim Settingsobj As New SettingsBLL
        Dim HpcDto As New HospitalSettingsDto
        Dim ConditionStr As String = ""
        Dim StartDate As Date
        Dim EndDate As Date
        Dim DtRefundApprovalDetails As New DataTable
        Dim _objGenFun As New GenFunction
        Try
            HpcDto = Settingsobj.GetHospitalSettings
            If (txtPatientID.Value.Trim.Length > 0) Then
                Dim patObj As New PatientBLL
                txtPatientID.Value = patObj.PatientNumberConvert(txtPatientID.Value.Trim)
                RunScript("$('#txtPatientID').val('" + HttpUtility.JavaScriptStringEncode(txtPatientID.Value) + "')")
                ConditionStr = "REFUNDREQMAST.PT_NO= '" + txtPatientID.Value.Trim.Replace("'", "''") + "'  AND "
            End If
            If (txtPatientName.Value.Trim.Length > 0) Then
                ConditionStr = ConditionStr + " upper(PATIENT.PTC_PTNAME) LIKE '%" + txtPatientName.Value.Trim.ToUpper.Replace("'", "") + "%' AND "
            End If
            If txtFrom.Value <> "" And txtTo.Value <> "" Then
                _objGenFun.ConvertToDate(txtFrom.Value, StartDate, "dd/MM/yyyy")
                _objGenFun.ConvertToDate(txtTo.Value, EndDate, "dd/MM/yyyy")

                ' Unlike the approval query, this date clause ends with AND because the user
                ' clause always follows it.
                ConditionStr = ConditionStr + " RFD_DATE between TO_DATE('" + StartDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + "', 'dd/MM/yyyy') AND " & _
                                           "TO_DATE('" + EndDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + " 23:59:59', 'dd/MM/yyyy hh24:mi:ss') AND "
            End If
            ' The case-insensitive user clause is always last and ends with a quote. After Trim
            ' the condition therefore never ends in AND or OR, and the trim step below leaves it
            ' unchanged.
            ConditionStr = ConditionStr + " upper(REFUNDREQMAST.US_CODE) = '" & Session("UserCode").ToUpper().Replace("'", "''") & "'  "
            ConditionStr = ConditionStr.Trim
            If Right(ConditionStr.ToUpper, 4) = " AND" Then
                ConditionStr = ConditionStr.Substring(0, ConditionStr.Length - 4)
            ElseIf Right(ConditionStr.ToUpper, 3) = " OR" Then
                ConditionStr = ConditionStr.Substring(0, ConditionStr.Length - 3)
            End If


            Dim billType As String = ""


            If hidCallFrom.Value = "PB" Then
                billType = hidBillType.Value

            Else
                billType = ""
            End If
            ' "ALL" means the ddlTrans selection does not filter the cancel list.
            DtRefundApprovalDetails = refundRequestBAL.GetProcedureForRefundRequestApproval(ConditionStr, Session("HoCode"), billType, "Y", "ALL")
            If IsNothing(DtRefundApprovalDetails) Then
                grRefundRequisition.DataSource = Nothing
                grRefundRequisition.DataBind()
                _objGenFun.RunScript(Me, "$('#PatientSearch').show();$('#ColumnDiv').hide();", True)
                _objGenFun.RunScript(Me, "$('#SearchListDiv').hide();", True)
                _objGenFun.RunScript(Me, "ShowError('Warning','No details found in given criteria');", False)
                Exit Sub
            Else
                If DtRefundApprovalDetails.Rows.Count = 0 Then
                    grRefundRequisition.DataSource = Nothing
                    grRefundRequisition.DataBind()
                    _objGenFun.RunScript(Me, "ShowError('Warning','No details found in given criteria');", False)
                    Exit Sub
                End If
            End If
            Dim dataCol As New DataColumn
            If DtRefundApprovalDetails.Rows.Count = 0 Then
                grRefundRequisition.DataSource = Nothing
                grRefundRequisition.DataBind()
                _objGenFun.RunScript(Me, "ShowError('Warning','No patient found in given criteria');", False)


            Else
                grRefundRequisition.DataSource = DtRefundApprovalDetails
                grRefundRequisition.DataBind()
                If Request.QueryString("Cancel") = "S" Then
                    grRefundRequisition.Columns(12).Visible = True
                Else
                    grRefundRequisition.Columns(12).Visible = False
                End If

            End If
            ' Three row states are handled in order. Approved rows get everything disabled.
            ' Already-cancelled rows get the checkbox disabled and checked. All other rows get the
            ' checkbox cleared and the approval controls disabled, so the checkbox is the only
            ' input left. A row that is both approved and cancelled takes the first state, so its
            ' checkbox stays unchecked.
            For i = 0 To grRefundRequisition.Rows.Count - 1

                If CType(grRefundRequisition.Rows(i).Cells(15).FindControl("hfApprovalStatus"), HiddenField).Value = "Y" Then
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("cmbApproval"), DropDownList).SelectedValue = "Y"
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("cmbApproval"), DropDownList).Enabled = False
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("ddlMode"), DropDownList).Enabled = False
                    CType(grRefundRequisition.Rows(i).Cells(13).FindControl("chkcancel"), HtmlInputCheckBox).Disabled = True
                ElseIf CType(grRefundRequisition.Rows(i).Cells(0).FindControl("hdnCancel"), HiddenField).Value = "Y" Then
                    CType(grRefundRequisition.Rows(i).Cells(13).FindControl("chkcancel"), HtmlInputCheckBox).Disabled = True
                    CType(grRefundRequisition.Rows(i).Cells(13).FindControl("chkcancel"), HtmlInputCheckBox).Checked = True
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("cmbApproval"), DropDownList).Enabled = False
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("ddlMode"), DropDownList).Enabled = False
                Else

                    CType(grRefundRequisition.Rows(i).Cells(13).FindControl("chkcancel"), HtmlInputCheckBox).Checked = False
                    CType(grRefundRequisition.Rows(i).Cells(13).FindControl("cmbApproval"), DropDownList).Enabled = False
                    CType(grRefundRequisition.Rows(i).Cells(15).FindControl("ddlMode"), DropDownList).Enabled = False
                End If
            Next



            _objGenFun.RunScript(Me, "dateload();", True)
        Catch ex As Exception
            _objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message + " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

#End Region

#Region "Show Message"

    ''' <summary>
    ''' An empty message clears and hides #divMessage. Any other message is inserted as HTML inside
    ''' a single-quoted script string, so it must not contain unescaped single quotes or line
    ''' breaks. With bAutoHide, the message fades out after 6 seconds.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional bAutoHide As Boolean = True)
        Dim sScript As String
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" + sMessage + "');" + _
                        "$('#divMessage').show();"
            If bAutoHide Then
                sScript = sScript + "$('#divMessage').delay(6000).fadeOut('slow');"
            End If
        End If
        ' Uses the same time-plus-Rnd key scheme as RunScript, so repeated messages in one request
        ' are not dropped as duplicates.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") + CType(Rnd(500), String), sScript, True)

    End Sub

#End Region

#Region "EditDelRights"
    ''' <summary>
    ''' Rebuilds ddlTrans from the three refund approval rights. "All" is added only when the user
    ''' holds all three. For example, holding the OPR and ADV rights gives "Op Billing" and
    ''' "Advance", and the first item is then the default filter for GetRefundApprovalProcedures.
    ''' </summary>
    Private Sub EditDelRights()
        Dim rgedit_fm As String
        Dim rgedit_om As String
        Dim rgedit_c As String
        Try
            ' Clearing first means repeated calls do not duplicate items. It also guarantees an
            ' empty list when the user has no rights, which is the case Page_Load checks for.
            ddlTrans.Items.Clear()
            rgedit_om = "N"
            rgedit_fm = "N"
            rgedit_c = "N"
            Dim _menuBll As New MenuBLL
            Dim _dtcurrent As New DataTable
            Dim _dtedit As New DataTable
            Dim sb As New StringBuilder
            Dim rgDel As String = ""
            Dim UserProfileDal As New UserProfileDAL
            Dim _menuDto As New UserRightsDto

            _dtcurrent = _menuBll.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "CL", "S", "")
            If _dtcurrent.Rows.Count > 0 Then
                For j = 0 To _dtcurrent.Rows.Count - 1
                    If _dtcurrent.Rows(j)("CMENU_UNIQUEID").ToString = "ALLOW_REFREQAPPR_OPR" Then
                        rgedit_om = "Y"
                    End If
                    If _dtcurrent.Rows(j)("CMENU_UNIQUEID").ToString = "ALLOW_REFREQAPPR_BIL" Then
                        rgedit_fm = "Y"
                    End If
                    If _dtcurrent.Rows(j)("CMENU_UNIQUEID").ToString = "ALLOW_REFREQAPPR_ADV" Then
                        rgedit_c = "Y"
                    End If
                Next
                If rgedit_om = "Y" And rgedit_fm = "Y" And rgedit_c = "Y" Then
                    ddlTrans.Items.Add(New ListItem("All", "All"))
                End If
                If rgedit_om = "Y" Then
                    ddlTrans.Items.Add(New ListItem("Op Billing", "OPR"))
                End If
                If rgedit_fm = "Y" Then
                    ddlTrans.Items.Add(New ListItem("Billing", "BIL"))
                End If
                If rgedit_c = "Y" Then
                    ddlTrans.Items.Add(New ListItem("Advance", "ADV"))
                End If
                ddlTrans.DataBind()


            End If
        Catch ex As Exception
            ' Failures are only logged. ddlTrans may then be empty or only partly filled, and in
            ' approval mode an empty list triggers the no-rights warning in Page_Load.
            Dim _objGenFun As New GenFunction
            _objGenFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " + ex.Message + " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

#End Region

End Class
