Imports System.IO
Imports Xunit

''' <summary>
''' The jobs of the Basic SMS page, through the program started by start.sh. One class, so the tests run
''' one at a time: they all sign in as admin, whose popup basket is one file.
''' </summary>
Public Class BasicSmsTests
    ''' <summary>
    ''' The popup's basket path, joined to the .run folder of the root; it must name the same file
    ''' that frmpopup writes for admin, or the existence checks below test the wrong file.
    ''' </summary>
    Private ReadOnly Basket As String = Path.Combine(WebFormClient.Root, ".run", "C:\WINDOWS\Temp\admin-MyBasket.xml")

    ''' <summary>
    ''' Every call makes a new client with its own cookie container, so each caller gets a separate
    ''' session of admin's.
    ''' </summary>
    Private Shared Function SignedIn() As WebFormClient
        Dim web As New WebFormClient
        web.SignIn("admin", "admin123")
        Return web
    End Function

    ''' <summary>
    ''' Post keeps every other field of the current page, so a typed message or chosen sender
    ''' survives an Add.
    ''' </summary>
    Private Shared Sub Add(web As WebFormClient, number As String)
        web.Post("txtMobileNum", number, "btnAdd", "Add")
    End Sub

    ''' <summary>Ticks these contacts in the popup, opened in a second session of admin's, and confirms.</summary>
    Private Shared Function Pick(ParamArray ids As String()) As WebFormClient
        ' A second session of the same user, so Session("ID") and the basket file name match the
        ' main session's, which sees nothing until it posts back itself.
        Dim popup = SignedIn()
        popup.Open("SMS/frmpopup.aspx")
        ' Ticked gives each box's name and value, which SelectMany flattens into name/value pairs
        ' before btnOK; with no ids only the button is posted.
        popup.Post(ids.SelectMany(Function(id) popup.Ticked(id)).Concat({"btnOK", "OK"}).ToArray())
        Return popup
    End Function

    Private Shared Function Sms(token As String) As DataTable
        ' The leading "%" matches messages that end with the token after any sender header such as
        ' "TPSMS:"; a GUID in "N" form has only hex digits, so it holds no LIKE wildcard.
        Return WebFormClient.Rows("SELECT * FROM tpsms.sms WHERE Msg LIKE ?token ORDER BY id", "?token", "%" & token)
    End Function

    <Fact>
    Public Sub OpeningWithoutSignInEndsOnTheLoginPage()
        Dim web As New WebFormClient
        ' The client follows redirects, so Url is the page where the request ended, not the one
        ' asked for.
        web.Open("SMS/frmbasic.aspx")
        Assert.EndsWith("/login.aspx", web.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub AWrongPasswordSignsNobodyIn()
        Dim web As New WebFormClient
        web.SignIn("admin", "wrong")
        Assert.Equal("Wrong user ID or password.", web.Text("lblErrMsg"))
        ' A failed sign-in leaves Session("ID") unset, so the page still sends the client back to
        ' the login page.
        web.Open("SMS/frmbasic.aspx")
        Assert.EndsWith("/login.aspx", web.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub AUserWithoutTheRightLandsOnTheUnauthorizedPage()
        Dim web As New WebFormClient
        ' The test expects a user whose sign-in succeeds but who lacks the form's right to be sent
        ' to the unauthorized page.
        web.SignIn("clerk", "clerk123")
        Assert.EndsWith("/frmUnauthorize.aspx", web.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub SigningInOpensThePageWithSendersCountriesAndMalaysia()
        Dim web = SignedIn()
        Assert.EndsWith("/SMS/frmbasic.aspx", web.Url.AbsolutePath)
        Assert.Equal({"*INFO", "TPSMS"}, web.Options("ddlSender"))
        ' Options marks the chosen item with "*", so Malaysia is preselected and its code 60 shows
        ' in lblMobileNet.
        Assert.Equal({"Indonesia(62)", "*Malaysia(60)", "Singapore(65)", "Thailand(66)"}, web.Options("ddlMobileNet"))
        Assert.Equal("60", web.Text("lblMobileNet"))
        Assert.Equal("INFO:", web.Text("lblMsgHeader"))
        ' The header "INFO:" is 5 characters; "TPSMS:" below is 6.
        Assert.Equal("5 characters", web.Text("lblHeaderLength"))
        Assert.Equal("160 characters per SMS.", web.Text("lblMsgLength"))
        Assert.Equal("0 characters.", web.Text("lblCharLength"))
    End Sub

    <Fact>
    Public Sub ChoosingASenderChangesTheHeader()
        Dim web = SignedIn()
        ' Posting the control's name as __EVENTTARGET stands in for its automatic postback; "1" is
        ' the value of the second sender.
        web.Post("__EVENTTARGET", "ddlSender", "ddlSender", "1")
        Assert.Equal("TPSMS:", web.Text("lblMsgHeader"))
        Assert.Equal("6 characters", web.Text("lblHeaderLength"))
    End Sub

    <Fact>
    Public Sub ChoosingACountryPutsItsCodeInFrontOfTypedNumbers()
        Dim web = SignedIn()
        ' "65" is the option value, and a typed 91234567 becomes 6591234567.
        web.Post("__EVENTTARGET", "ddlMobileNet", "ddlMobileNet", "65")
        Assert.Equal("65", web.Text("lblMobileNet"))
        Add(web, "91234567")
        Assert.Equal({"6591234567"}, web.Options("lstContactList"))
    End Sub

    <Fact>
    Public Sub AddingNumbersAndItsErrors()
        Dim web = SignedIn()
        Add(web, "123456789")
        Add(web, "111")
        Assert.Equal({"60123456789", "60111"}, web.Options("lstContactList"))
        Assert.Equal("Total Contact: 2", web.Text("lblCountList"))
        Add(web, "")
        Assert.Equal("Please key in the phone number.", web.Text("lblErrMsg"))
        ' A repeated number is reported and not added, so the list keeps 2 entries.
        Add(web, "123456789")
        Assert.Equal("Contact No:60123456789 has been added.", web.Text("lblErrMsg"))
        Assert.Equal(2, web.Options("lstContactList").Count)
    End Sub

    <Fact>
    Public Sub RemovingTheSelectedNumbers()
        Dim web = SignedIn()
        Add(web, "1")
        Add(web, "2")
        Add(web, "3")
        ' Giving lstContactList twice posts both values as a multiple selection, and the given
        ' pair drops every page field of that name, so 601 and 603 go and 602 stays.
        web.Post("lstContactList", "601", "lstContactList", "603", "btnRemove", "Remove")
        Assert.Equal({"602"}, web.Options("lstContactList"))
        Assert.Equal("Total Contact: 1", web.Text("lblCountList"))
    End Sub

    <Fact>
    Public Sub ThePopupModeHidesTheTypingControls()
        Dim web = SignedIn()
        Assert.Contains("frmpopup.aspx", web.Html)
        ' Text returns Nothing for an element the page does not render, so the asserts below show
        ' the typing controls are gone in popup mode.
        web.Post("__EVENTTARGET", "radSentTo_1", "radSentTo", "1")
        Assert.Null(web.Text("txtMobileNum"))
        Assert.Null(web.Text("btnAdd"))
        web.Post("__EVENTTARGET", "radSentTo_0", "radSentTo", "0")
        Assert.NotNull(web.Text("btnAdd"))
    End Sub

    <Fact>
    Public Sub PickedContactsJoinTheListOnTheNextPostback()
        Dim web = SignedIn()
        ' Confirming with nothing ticked shows the message and writes no basket file.
        Assert.Equal("Please choose at least one contact.", Pick().Text("lblErrMsg"))
        Assert.False(File.Exists(Basket))
        Pick("chkContacts_0", "chkContacts_1")
        Assert.True(File.Exists(Basket))

        ' An empty __EVENTTARGET postback matches what the popup's script makes the opener do; the
        ' page takes the basket into the list and the file is gone afterwards.
        web.Post("__EVENTTARGET", "")
        ' The test expects the two ticked entries to bring three numbers into the list.
        Assert.Equal({"60121111111", "60122222222", "60123333333"}, web.Options("lstContactList"))
        Assert.False(File.Exists(Basket))
        Dim token = Guid.NewGuid().ToString("N")
        web.Post("txtMsg", token, "btnSend", "Send")
        Dim rows = Sms(token)
        Assert.Equal(3, rows.Rows.Count)
        ' Rows are ordered by id, so the first row is the first one stored.
        Assert.Equal("C001", rows.Rows(0)("RecipientId").ToString)
    End Sub

    <Fact>
    Public Sub MessageTypeSetsTheLengthPerSms()
        Dim web = SignedIn()
        ' Message type 1 gives 70 characters per SMS; type 0 gives 160.
        web.Post("__EVENTTARGET", "radMsgType_1", "radMsgType", "1")
        Assert.Equal("70 characters per SMS.", web.Text("lblMsgLength"))
        web.Post("__EVENTTARGET", "radMsgType_0", "radMsgType", "0")
        Assert.Equal("160 characters per SMS.", web.Text("lblMsgLength"))
    End Sub

    <Fact>
    Public Sub ThePostbackCountsTheTypedCharacters()
        Dim web = SignedIn()
        ' The count is kept in the browser by script the client never runs, so lblCharLength
        ' changes only when a postback carries txtMsg.
        Assert.Contains("showLength(this.value)", web.Html)
        Add(web, "1")
        Assert.Equal("0 characters.", web.Text("lblCharLength"))
        web.Post("txtMsg", "hello", "txtMobileNum", "2", "btnAdd", "Add")
        Assert.Equal("5 characters.", web.Text("lblCharLength"))
    End Sub

    <Fact>
    Public Sub SendingStoresOneRowPerNumber()
        Dim web = SignedIn()
        web.Post("__EVENTTARGET", "ddlSender", "ddlSender", "1")
        Add(web, "121111111")
        Add(web, "177777777")
        Dim token = Guid.NewGuid().ToString("N")
        web.Post("txtMsg", "Hi " & token, "btnSend", "Send")
        Assert.Equal("Message has been successfully saved and queuing to send.", web.Text("lblSuccessMsg"))
        Assert.Empty(web.Options("lstContactList"))
        Assert.Equal("", web.Text("txtMsg"))
        Dim rows = Sms(token)
        Assert.Equal({"60121111111", "60177777777"}, rows.AsEnumerable().Select(Function(r) r("Recipient").ToString))
        ' The second number matches no contact, so its RecipientId is stored as a single space.
        Assert.Equal({"C001", " "}, rows.AsEnumerable().Select(Function(r) r("RecipientId").ToString))
        For Each r As DataRow In rows.Rows
            Assert.Equal("TPSMS:Hi " & token, r("Msg").ToString)
            Assert.Equal(New Object() {0, 0, 1, 0, 0}, {r("Type"), r("MsgType"), r("SenderId"), r("ScheduleId"), r("IsSend")})
            Assert.Equal("admin", r("CreatedBy").ToString)
            ' A message sent straight away is planned for the moment it was created.
            Assert.Equal(CDate(r("CreatedDate")), CDate(r("PlanSendDate")))
        Next
    End Sub

    <Fact>
    Public Sub SendingErrorsStoreNothing()
        Dim web = SignedIn()
        Dim token = Guid.NewGuid().ToString("N")
        web.Post("txtMsg", token, "btnSend", "Send")
        Assert.Equal("No Contanct No.", web.Text("lblErrMsg"))
        Add(web, "121111111")
        web.Post("txtMsg", "", "btnSend", "Send")
        Assert.Equal("Please key in the Message.", web.Text("lblErrMsg"))

        Pick("chkContacts_0")
        web.Post("txtMsg", token, "btnSend", "Send")
        ' The picked contact repeats a typed number, so the list holds it twice, the send is
        ' refused and nothing is stored.
        Assert.Equal({"60121111111", "60121111111"}, web.Options("lstContactList"))
        Assert.Equal("Duplicate Contact No Found.Please remove: 60121111111", web.Text("lblErrMsg"))
        Assert.Equal(0, Sms(token).Rows.Count)
    End Sub

    <Fact>
    Public Sub UnicodeTextNeedsTheSecondMessageType()
        Dim web = SignedIn()
        Add(web, "121111111")
        Dim token = Guid.NewGuid().ToString("N")
        web.Post("txtMsg", "Selamat 你好 " & token, "btnSend", "Send")
        Assert.Equal("Message contain unicode.Please select the Message Type to UniCode.", web.Text("lblErrMsg"))
        Assert.Equal({"60121111111"}, web.Options("lstContactList"))
        Assert.Equal(0, Sms(token).Rows.Count)
        web.Post("__EVENTTARGET", "radMsgType_1", "radMsgType", "1")
        ' Only the button is given; the message comes back from the textarea of the refused page,
        ' because PageFields reads textarea content.
        web.Post("btnSend", "Send")
        Dim rows = Sms(token)
        ' The sender was never changed, so the default header "INFO:" leads the stored text.
        Assert.Equal("INFO:Selamat 你好 " & token, rows.Rows(0)("Msg").ToString)
        Assert.Equal(1, CInt(rows.Rows(0)("MsgType")))
    End Sub

    <Fact>
    Public Sub ResetClearsTheForm()
        Dim web = SignedIn()
        web.Post("__EVENTTARGET", "ddlSender", "ddlSender", "1")
        web.Post("__EVENTTARGET", "radMsgType_1", "radMsgType", "1")
        Add(web, "1")
        ' Reset is posted with text typed, so the asserts below show it clears the box, the list,
        ' the sender header and the message type alike.
        web.Post("txtMsg", "hello", "btnReset", "Reset")
        Assert.Empty(web.Options("lstContactList"))
        Assert.Equal("", web.Text("txtMsg"))
        Assert.Equal("0 characters.", web.Text("lblCharLength"))
        Assert.Equal("160 characters per SMS.", web.Text("lblMsgLength"))
        Assert.Equal("INFO:", web.Text("lblMsgHeader"))
        Assert.Equal("Total Contact: 0", web.Text("lblCountList"))
    End Sub
End Class
