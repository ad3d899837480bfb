''' <summary>The site as a browser sees it: GET a page, then POST its form back with a button.</summary>
Public Class Browser
    ''' <summary>
    ''' The site runs on the loopback address, on the port in WEB_PORT, or 8080 when that is not
    ''' set.
    ''' </summary>
    Public Shared ReadOnly BaseUrl As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("WEB_PORT"), "8080")
    ''' <summary>
    ''' Each Browser has its own cookies, so each is a separate session; redirects are not followed,
    ''' so a redirect's Location stays readable and its body becomes Html.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False})
    ''' <summary>
    ''' The address last opened; Click posts back to it.
    ''' </summary>
    Private url As String
    Public Html As String
    Public Location As String

    ''' <summary>
    ''' The codes go into the query unencoded, so they must be plain letters and digits, as
    ''' Scenario's are; the sign-in redirect is not followed, but its session cookie is kept.
    ''' </summary>
    Public Function SignIn(ByVal user As String, ByVal hospital As String) As Browser
        Open("/Login.aspx?user=" & user & "&hospital=" & hospital)
        Return Me
    End Function

    Public Sub Open(ByVal path As String)
        url = BaseUrl & path
        Take(client.GetAsync(url).Result)
    End Sub

    ''' <summary>
    ''' A status of 500 or above fails the test, with the page body as the message; .Result waits
    ''' for the response synchronously.
    ''' </summary>
    Private Sub Take(ByVal response As HttpResponseMessage)
        Html = response.Content.ReadAsStringAsync().Result
        Location = If(response.Headers.Location Is Nothing, Nothing, response.Headers.Location.ToString)
        Assert.True(CInt(response.StatusCode) < 500, Html)
    End Sub

    ''' <summary>Posts the form as it stands, with the changed fields, as a click on the named button.</summary>
    Public Sub Click(ByVal button As String, Optional ByVal changes As Dictionary(Of String, String) = Nothing)
        ' Starts from everything the current page would post, hidden inputs included, so the
        ' postback carries the page's own state.
        Dim form = Fields()
        If changes IsNot Nothing Then
            For Each change In changes
                form(change.Key) = change.Value
            Next
        End If
        ' Adds the button's own name and value, the way a browser posts the submit button that was
        ' clicked; a button the page lacks posts "".
        form(button) = Attribute(Regex.Match(Html, "<input[^>]*name=""" & button & """[^>]*>").Value, "value")
        Take(client.PostAsync(url, New FormUrlEncodedContent(form)).Result)
    End Sub

    ''' <summary>
    ''' Reads the arguments in name, value pairs: Changes("a", "1", "b", "2") gives a=1 and b=2; a
    ''' later duplicate name wins, and an odd count throws on the last name.
    ''' </summary>
    Public Shared Function Changes(ParamArray nameThenValue() As String) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For i = 0 To nameThenValue.Length - 1 Step 2
            result(nameThenValue(i)) = nameThenValue(i + 1)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Posts the form with the Show button, the search the page runs.
    ''' </summary>
    Public Sub Search(Optional ByVal changes As Dictionary(Of String, String) = Nothing)
        Click("BtnShow", changes)
    End Sub

    ''' <summary>What the form posts: enabled text and hidden inputs, ticked boxes, each list's selected value.</summary>
    Public Function Fields() As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim type = Attribute(input.Value, "type").ToLower, name = Attribute(input.Value, "name")
            ' Unnamed and disabled inputs and buttons are skipped, since a browser does not post
            ' them; a button is added only when Click names it.
            If name = "" OrElse input.Value.Contains("disabled=") OrElse {"submit", "button", "image"}.Contains(type) Then Continue For
            ' An unticked checkbox posts nothing; a ticked one always posts "on" here, whatever
            ' its value attribute holds.
            If type = "checkbox" AndAlso Not input.Value.Contains("checked=") Then Continue For
            form(name) = If(type = "checkbox", "on", Attribute(input.Value, "value"))
        Next
        ' Singleline lets a list span lines, and the lazy .*? stops at the list's own closing tag.
        For Each list As Match In Regex.Matches(Html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            If list.Groups(1).Value.Contains("disabled=") Then Continue For
            Dim options = Regex.Matches(list.Groups(2).Value, "<option\b[^>]*>").Cast(Of Match).Select(Function(o) o.Value).ToList
            If options.Count = 0 Then Continue For
            ' With no option marked selected, the first option is posted, as a browser does for a
            ' single-choice list.
            Dim picked = If(options.FirstOrDefault(Function(o) o.Contains("selected=")), options(0))
            form(Attribute(list.Groups(1).Value, "name")) = Attribute(picked, "value")
        Next
        Return form
    End Function

    ''' <summary>
    ''' Needs whitespace before the name and a double-quoted value; a missing attribute gives "",
    ''' and entities are decoded, e.g. &amp;amp; becomes &amp;.
    ''' </summary>
    Public Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, "\s" & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    ''' <summary>The RRC_SLNO of each row the grid shows, in order.</summary>
    Public Function Rows() As List(Of Integer)
        ' Each row carries its RRC_SLNO in a hidden input whose name ends in $hirrcslno; CInt
        ' throws on a value that is not a number.
        Return Regex.Matches(Html, "<input[^>]*name=""[^""]*\$hirrcslno""[^>]*>").Cast(Of Match).Select(Function(m) CInt(Attribute(m.Value, "value"))).ToList
    End Function

    ''' <summary>The name prefix of the row's controls, such as grRefundRequisition$ctl02$.</summary>
    Public Function Row(ByVal slno As Integer) As String
        ' Group 1 keeps the name up to and including the $ before hirrcslno; First throws when no
        ' row shows that number.
        Dim field = Regex.Matches(Html, "<input[^>]*name=""([^""]*\$)hirrcslno""[^>]*>").Cast(Of Match).First(Function(m) Attribute(m.Value, "value") = slno.ToString)
        Return field.Groups(1).Value
    End Function

    ''' <summary>The markup and the option values of the list with that name.</summary>
    Public Function List(ByVal name As String) As Tuple(Of String, List(Of String))
        ' Regex.Escape covers the $ in grid control names; with no matching list, the markup is ""
        ' and the value list is empty.
        Dim found = Regex.Match(Html, "<select\b[^>]*name=""" & Regex.Escape(name) & """.*?</select>", RegexOptions.Singleline).Value
        Return Tuple.Create(found, Regex.Matches(found, "<option\b[^>]*>").Cast(Of Match).Select(Function(o) Attribute(o.Value, "value")).ToList)
    End Function

    Public Function Messages() As List(Of String)
        ' Turns each ShowError('kind','text') call in the page into "kind: text"; only
        ' word-character kinds and texts without an apostrophe are matched.
        Return Regex.Matches(Html, "ShowError\('(\w+)','([^']*)'\)").Cast(Of Match).Select(Function(m) m.Groups(1).Value & ": " & m.Groups(2).Value).ToList
    End Function
End Class

''' <summary>The site's database, from the connection string in src/web.config.</summary>
Public Class Db
    ''' <summary>
    ''' Goes two folders up from the test output folder to src/web.config; First throws when no add
    ''' element is named ConnectionString.
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String = XDocument.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "src", "web.config")).
        Descendants("add").First(Function(e) e.@name = "ConnectionString").@connectionString

    Public Shared Function Table(ByVal sql As String, ParamArray values() As Object) As DataTable
        Using conn As New Npgsql.NpgsqlConnection(ConnectionString), cmd As New Npgsql.NpgsqlCommand(sql, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Dim dt As New DataTable
            conn.Open()
            dt.Load(cmd.ExecuteReader())
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' The first column of the first row, or Nothing when the query returns no rows.
    ''' </summary>
    Public Shared Function Value(ByVal sql As String, ParamArray values() As Object) As Object
        Dim dt = Table(sql, values)
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0)(0))
    End Function
End Class

''' <summary>A hospital of a test's own, with its settings (patient numbers TP + 8 digits), users, patients and requests.</summary>
Public Class Scenario
    ''' <summary>
    ''' "T" plus the next sequence value; the sequence lives in the database, so codes are not
    ''' reused across runs.
    ''' </summary>
    Public ReadOnly Hospital As String = "T" & NextId()

    Public Sub New(ByVal autoApprove As String)
        ' Two decimal places, and patient numbers of prefix TP with a total length of 10, the form
        ' Patient creates.
        Db.Table("INSERT INTO HOSPITAL (MH_CODE, MH_DECIMAL) VALUES (@p0, 2)", Hospital)
        Db.Table("INSERT INTO HOSPITALSETTINGS (MH_CODE, MHC_REFUNDAUTOAPPROVE, MHC_PTPREFIX, MHC_PTNOLENGTH) VALUES (@p0, @p1, 'TP', 10)", Hospital, autoApprove)
    End Sub

    Public Shared Function NextId() As Long
        ' Creates the sequence on first use and reads its next value in the same command; every
        ' Scenario and every code draws on this one sequence.
        Return Db.Value("CREATE SEQUENCE IF NOT EXISTS TEST_IDS; SELECT nextval('TEST_IDS')")
    End Function

    Public Function User(ParamArray rights() As String) As String
        ' e.g. 42 becomes U00000042; the code doubles as the user's name.
        Dim code = "U" & NextId().ToString("D8")
        Db.Table("INSERT INTO USERS (US_CODE, USC_NAME) VALUES (@p0, @p0)", code)
        For Each menuRight In rights
            ' Each right is stored under module CL for this hospital, in the column order of
            ' USERRIGHTS.
            Db.Table("INSERT INTO USERRIGHTS VALUES (@p0, @p1, 'CL', @p2)", Hospital, code, menuRight)
        Next
        Return code
    End Function

    Public Shared ReadOnly AllRights As String() = {"ALLOW_REFREQAPPR_OPR", "ALLOW_REFREQAPPR_BIL", "ALLOW_REFREQAPPR_ADV"}

    Public Function Patient(ByVal name As String) As String
        ' TP plus 8 digits makes the 10 characters the hospital's settings call for, e.g. 42
        ' becomes TP00000042.
        Dim number = "TP" & NextId().ToString("D8")
        Db.Table("INSERT INTO PATIENT VALUES (@p0, @p1)", number, name)
        Return number
    End Function

    Public Function Request(ByVal patient As String, ByVal user As String, ByVal type As String, ByVal requested As DateTime, Optional ByVal payMode As String = "Cash",
                            Optional ByVal billType As String = "F", Optional ByVal approved As String = "N", Optional ByVal refMode As String = Nothing, Optional ByVal cancelled As String = "N") As Integer
        ' Each request has bill B1, amount 1500 and refund 250.5; the requested time fills both
        ' BILLDATE and RFD_DATE, a Nothing refMode is stored as NULL, and the generated RRC_SLNO
        ' is returned.
        Return Db.Value("INSERT INTO REFUNDREQMAST (MH_CODE, PT_NO, RFC_TYPE, RFC_BILLTYPE, BILLNO, BILLDATE, AMOUNT, REFAMT, REFPAYMODE, RFD_DATE, US_CODE, RFC_APPROVED, RRC_REFMODE, RFC_CANCEL)" &
                        " VALUES (@p0, @p1, @p2, @p3, 'B1', @p4, 1500, 250.5, @p5, @p4, @p6, @p7, @p8, @p9) RETURNING RRC_SLNO",
                        Hospital, patient, type, billType, requested, payMode, user, approved, refMode, cancelled)
    End Function
End Class
