<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The refund request approval page's jobs, through the running site as a browser uses it.</summary>
Public Class RefundRequestApprovalTests
    ''' <summary>
    ''' The approval page every test opens; Browser posts each form back to the same address.
    ''' </summary>
    Const Page As String = "/Collection/RefundRequestApproval.aspx"
    ''' <summary>
    ''' The page's date boxes hold dd/MM/yyyy text, and the tests type dates in the same format.
    ''' </summary>
    Private ReadOnly Today As String = DateTime.Today.ToString("dd/MM/yyyy")
    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test gets a hospital of its own with
    ''' auto-approve "Y" and sees only the requests it creates.
    ''' </summary>
    Private ReadOnly S As New Scenario(autoApprove:="Y")

    ''' <summary>
    ''' A new Browser has its own cookie jar, so the session the sign-in sets carries over only to
    ''' the page this browser then opens.
    ''' </summary>
    Private Function SignedIn(ByVal user As String, Optional ByVal path As String = Page) As Browser
        Dim b = New Browser().SignIn(user, S.Hospital)
        b.Open(path)
        Return b
    End Function

    ''' <summary>
    ''' Reads the stored row straight from the database; Rows(0) throws when no request has that
    ''' number.
    ''' </summary>
    Private Shared Function Stored(ByVal slno As Integer) As DataRow
        Return Db.Table("SELECT * FROM REFUNDREQMAST WHERE RRC_SLNO = @p0", slno).Rows(0)
    End Function

    <Fact>
    Public Sub OpenPage_ShowsTheMarkupAndTheTransactionsTheRightsAllow()
        Dim b = SignedIn(S.User(Scenario.AllRights))
        Assert.Contains("function ShowError(kind, text)", b.Html)
        Assert.Contains("function dateload()", b.Html)
        Assert.Contains("Patient ID", b.Html)
        ' AllRights holds all three transaction rights, so the list offers All and then each type;
        ' a user with only the ADV right gets just ADV.
        Assert.Equal({"All", "OPR", "BIL", "ADV"}, b.List("ddlTrans").Item2)
        Assert.Equal(Today, b.Fields()("txtFrom"))
        Assert.Equal(Today, b.Fields()("txtTo"))
        ' The decimal count comes from the first hospital by MH_CODE, the same order
        ' HospitalBLL.Retrieve uses, not from the test's own hospital.
        Assert.Equal(Db.Value("SELECT MH_DECIMAL FROM HOSPITAL ORDER BY MH_CODE LIMIT 1").ToString, b.Fields()("hidDecimalCount"))
        Assert.Equal("Y", b.Fields()("hfAutoApprove"))
        ' Browser runs no script, so the tests click Show themselves through Search; this only
        ' checks that the page asks for the click on load.
        Assert.Contains("$('#BtnShow').click();", b.Html)

        Assert.Equal({"ADV"}, SignedIn(S.User("ALLOW_REFREQAPPR_ADV")).List("ddlTrans").Item2)
        ' CL_PRINT grants none of the approval rights, so the page warns.
        Assert.Contains("Warning: User has no rights to approve refund request", SignedIn(S.User("CL_PRINT")).Messages())

        ' This browser never signed in, so the session has no UserCode; with redirects off,
        ' Location keeps the sign-in address CheckSession sends it to.
        Dim stranger As New Browser
        stranger.Open(Page)
        Assert.StartsWith("/Login.aspx?ReturnUrl=", stranger.Location)
    End Sub

    <Fact>
    Public Sub Search_ByShortPatientIdNameDatesAndTransaction()
        Dim user = S.User(Scenario.AllRights)
        Dim anita = S.Patient("ANITA TESTCASE"), ravi = S.Patient("RAVI TESTCASE")
        Dim anitaToday = S.Request(anita, user, "OPR", DateTime.Today.AddHours(9))
        Dim anitaLate = S.Request(anita, user, "ADV", DateTime.Today.AddHours(23).AddMinutes(30))
        Dim anitaOld = S.Request(anita, user, "BIL", DateTime.Today.AddDays(-5).AddHours(10))
        Dim raviToday = S.Request(ravi, user, "BIL", DateTime.Today.AddHours(12))
        Dim b = SignedIn(user)

        ' Types the digits alone, e.g. TP00000042 as "42"; the page pads them back to TP plus
        ' zeros to 10 characters and writes the full number into the box.
        b.Search(Browser.Changes("txtPatientID", CLng(anita.Substring(2)).ToString))
        ' The old request falls outside today's dates, while the 23:30 one is kept, so the To date
        ' covers the whole day.
        Assert.Equal({anitaToday, anitaLate}, b.Rows())
        Assert.Equal(anita, b.Fields()("txtPatientID"))

        ' The name is typed in lower case and only in part, yet it finds RAVI TESTCASE.
        b.Search(Browser.Changes("txtPatientID", "", "txtPatientName", "ravi test"))
        Assert.Equal({raviToday}, b.Rows())

        ' Moving From back six days brings in the old request; rows come in RFD_DATE order, then
        ' by RRC_SLNO.
        b.Search(Browser.Changes("txtPatientName", "", "txtFrom", DateTime.Today.AddDays(-6).ToString("dd/MM/yyyy")))
        Assert.Equal({anitaOld, anitaToday, raviToday, anitaLate}, b.Rows())

        ' Changes alters only the named fields, so the wider From date from the search before is
        ' posted again.
        b.Search(Browser.Changes("ddlTrans", "BIL"))
        Assert.Equal({anitaOld, raviToday}, b.Rows())
    End Sub

    <Fact>
    Public Sub Search_WarnsOfReversedDatesAndOfNothingFound()
        Dim b = SignedIn(S.User(Scenario.AllRights))
        ' From is tomorrow and To is still today.
        b.Search(Browser.Changes("txtFrom", DateTime.Today.AddDays(1).ToString("dd/MM/yyyy")))
        Assert.Equal({"Info: From date cannot be greater than to date"}, b.Messages())
        ' With the dates fixed, the test's new hospital has no requests, so the page reports
        ' nothing found and the grid shows no rows.
        b.Search(Browser.Changes("txtFrom", Today))
        Assert.Equal({"Warning: No details found in given criteria"}, b.Messages())
        Assert.Empty(b.Rows())
    End Sub

    <Fact>
    Public Sub Save_StoresThePickedStatusAndModeAndLocksTheRow()
        Dim user = S.User(Scenario.AllRights)
        Dim patient = S.Patient("SAVE TESTCASE")
        Dim picked = S.Request(patient, user, "OPR", DateTime.Today.AddHours(8))
        Dim left = S.Request(patient, user, "BIL", DateTime.Today.AddHours(9))
        Dim b = SignedIn(user)
        b.Search()

        ' No row has a status picked, so the page refuses and nothing is stored for this hospital.
        b.Click("btSave")
        Assert.Contains("Warning: Select any status for approval/reject", b.Messages())
        Assert.Empty(Db.Table("SELECT 1 FROM REFUNDREQMAST WHERE MH_CODE = @p0 AND RFC_APPROVEDBY IS NOT NULL", S.Hospital).Rows)

        ' The row's name prefix, used to address that row's status and mode lists.
        Dim row = b.Row(picked)
        b.Click("btSave", Browser.Changes(row & "cmbApproval", "Y", row & "ddlMode", "D"))
        Assert.Contains("Success: Refund request updated successfully", b.Messages())
        Assert.Equal({"Y", "D", user}, {Stored(picked)("RFC_APPROVED"), Stored(picked)("RRC_REFMODE"), Stored(picked)("RFC_APPROVEDBY")})
        ' Only the row whose status was picked is stored.
        Assert.Equal(DBNull.Value, Stored(left)("RFC_APPROVEDBY"))
        ' After the save the stored row's lists come back disabled, so Fields leaves them out of
        ' any later post; the other row stays editable.
        Assert.Contains("disabled=", b.List(b.Row(picked) & "cmbApproval").Item1)
        Assert.Contains("disabled=", b.List(b.Row(picked) & "ddlMode").Item1)
        Assert.DoesNotContain("disabled=", b.List(b.Row(left) & "cmbApproval").Item1)
    End Sub

    <Fact>
    Public Sub ModeList_FollowsThePaymentModeAndLocksStoredModes()
        Dim user = S.User(Scenario.AllRights)
        Dim patient = S.Patient("MODE TESTCASE")
        Dim cashAdvance = S.Request(patient, user, "ADV", DateTime.Today.AddHours(8))
        Dim cashBill = S.Request(patient, user, "BIL", DateTime.Today.AddHours(9))
        Dim card = S.Request(patient, user, "OPR", DateTime.Today.AddHours(10), payMode:="Credit Card")
        Dim storedMode = S.Request(patient, user, "OPR", DateTime.Today.AddHours(11), refMode:="D")
        Dim b = SignedIn(user)
        b.Search()

        ' A cash advance offers the modes C, R and D, while a cash bill also offers B; "0" comes
        ' first in both lists.
        Assert.Equal({"0", "C", "R", "D"}, b.List(b.Row(cashAdvance) & "ddlMode").Item2)
        Assert.Equal({"0", "C", "D", "R", "B"}, b.List(b.Row(cashBill) & "ddlMode").Item2)
        Dim cardList = b.List(b.Row(card) & "ddlMode")
        ' A card payment offers only "0", and its list is locked.
        Assert.Equal({"0"}, cardList.Item2)
        Assert.Contains("disabled=", cardList.Item1)
        Dim storedList = b.List(b.Row(storedMode) & "ddlMode")
        Assert.Contains("disabled=", storedList.Item1)
        ' A mode already stored is preselected and locked.
        Assert.Contains("selected=""selected"" value=""D""", storedList.Item1)
    End Sub

    <Fact>
    Public Sub Grid_ShowsPrintOnlyWithClPrintAndAmountsWithTheHospitalsDecimals()
        ' The page formats amounts with the first hospital's decimals, so the test sets them on
        ' that hospital and restores them in Finally for the other tests.
        Dim first = Db.Value("SELECT MH_CODE FROM HOSPITAL ORDER BY MH_CODE LIMIT 1")
        Dim decimals = Db.Value("SELECT MH_DECIMAL FROM HOSPITAL WHERE MH_CODE = @p0", first)
        Dim printer = S.User(Scenario.AllRights.Concat({"CL_PRINT"}).ToArray), plain = S.User(Scenario.AllRights)
        S.Request(S.Patient("PRINT TESTCASE"), plain, "OPR", DateTime.Today.AddHours(8))
        Try
            Db.Table("UPDATE HOSPITAL SET MH_DECIMAL = 4 WHERE MH_CODE = @p0", first)
            Dim b = SignedIn(printer)
            b.Search()
            ' Scenario.Request stores 1500 and 250.5, shown here with four places and a group
            ' separator.
            Assert.Contains(">1,500.0000<", b.Html)
            Assert.Contains(">250.5000<", b.Html)
            Assert.Contains(">Print<", b.Html)
            ' The print checkbox is found by the end of its control name.
            Assert.Contains("$chkPrint""", b.Html)
        Finally
            Db.Table("UPDATE HOSPITAL SET MH_DECIMAL = @p1 WHERE MH_CODE = @p0", first, decimals)
        End Try
        ' The request belongs to plain, and plain sees it too, but without the print column
        ' because that user lacks CL_PRINT.
        Dim withoutPrint = SignedIn(plain)
        withoutPrint.Search()
        Assert.Single(withoutPrint.Rows())
        Assert.DoesNotContain(">Print<", withoutPrint.Html)
        Assert.DoesNotContain("$chkPrint""", withoutPrint.Html)
    End Sub

    <Fact>
    Public Sub CancelMode_ListsOwnRequestsAndCancelsTheTickedOne()
        Dim user = S.User(Scenario.AllRights), other = S.User(Scenario.AllRights)
        Dim patient = S.Patient("CANCEL TESTCASE")
        Dim mine = S.Request(patient, user, "OPR", DateTime.Today.AddHours(8))
        Dim mineKept = S.Request(patient, user, "BIL", DateTime.Today.AddHours(9))
        Dim mineApproved = S.Request(patient, user, "BIL", DateTime.Today.AddHours(10), approved:="Y")
        Dim mineCancelled = S.Request(patient, user, "ADV", DateTime.Today.AddHours(11), cancelled:="Y")
        S.Request(patient, other, "OPR", DateTime.Today.AddHours(12))
        ' A second user whose code starts with the first user's code; its request must not show up
        ' in the first user's cancel list.
        Db.Table("INSERT INTO USERS VALUES (@p0, @p0)", user & "X")
        S.Request(patient, user & "X", "OPR", DateTime.Today.AddHours(13))
        ' Cancel=S opens the page in cancel mode, which leaves out the approval caption.
        Dim b = SignedIn(user, Page & "?Cancel=S")
        Assert.DoesNotContain("id=""tdApprCap""", b.Html)
        b.Search()
        ' The list holds only this user's own requests, including approved and cancelled ones; the
        ' other user's request and the look-alike user's request are both left out.
        Assert.Equal({mine, mineKept, mineApproved, mineCancelled}, b.Rows())
        ' Requests already approved or cancelled cannot be ticked.
        Assert.Contains("disabled=", Regex.Match(b.Html, "<input[^>]*name=""" & Regex.Escape(b.Row(mineApproved)) & "chkcancel""[^>]*>").Value)
        Assert.Contains("disabled=", Regex.Match(b.Html, "<input[^>]*name=""" & Regex.Escape(b.Row(mineCancelled)) & "chkcancel""[^>]*>").Value)

        b.Click("btSave")
        Assert.Contains("Warning: Please select any request", b.Messages())

        ' "on" is what a ticked checkbox posts.
        b.Click("btSave", Browser.Changes(b.Row(mine) & "chkcancel", "on"))
        Assert.Contains("Success: Refund request cancelled successfully", b.Messages())
        Assert.Equal({"Y", user}, {Stored(mine)("RFC_CANCEL"), Stored(mine)("RFC_CANCELBY")})
        ' The unticked request keeps its cancel flag at "N".
        Assert.Equal("N", Stored(mineKept)("RFC_CANCEL"))
    End Sub

    <Fact>
    Public Sub FromPatientBilling_KeepsToTheBillType()
        Dim user = S.User(Scenario.AllRights)
        Dim patient = S.Patient("BILLTYPE TESTCASE")
        Dim typeT = S.Request(patient, user, "OPR", DateTime.Today.AddHours(8), billType:="T")
        S.Request(patient, user, "OPR", DateTime.Today.AddHours(9), billType:="F")
        ' Opened from patient billing with billType=T, the page lists only requests of that bill
        ' type.
        Dim b = SignedIn(user, Page & "?callingfrom=PB&billType=T")
        b.Search()
        Assert.Equal({typeT}, b.Rows())
    End Sub
End Class
