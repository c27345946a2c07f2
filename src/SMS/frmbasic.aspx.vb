' Lets a logged-in user compose an SMS, build a list of recipient numbers, and queue one row per
' recipient in tpsms.sms. On first load it checks the session and the SMS_BASIC authority, fills
' the sender and country-code dropdowns, then applies default selections. On each postback it
' first merges any numbers from a per-user XML basket file into lstContactList, then runs the
' control event. Numbers reach the list by manual add (dial code plus typed number) or from the
' basket. Sending checks the list, the message, duplicates and the unicode setting, then Insert
' writes every row under one transaction on the shared Common.Conn.
Imports System.IO
Imports MySql.Data.MySqlClient

Partial Class SMS_frmbasic
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper behind every authority check, query, connection and clock read on this page.
    ''' </summary>
    Dim Common As New cCommon

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Session("ID") = "" Then
            Response.Redirect("~/login.aspx")
        End If
        ' Returning popWin's result lets that client script cancel the click on the second
        ' radSentTo option.
        radSentTo.Items(1).Attributes.Add("onClick", "return popWin();")
        ' The count updates in the browser on each keystroke; the server-side lblCharLength is
        ' only refreshed on postback in getFrPopUp.
        txtMsg.Attributes.Add("onkeyup", "showLength(this.value)")
        If Not Page.IsPostBack Then
            ' Authority is checked only on first load; postbacks rely on the session check above.
            If Common.CheckAuthority(Session("ID"), "SMS_BASIC") = False Then Response.Redirect("~/frmUnauthorize.aspx")
            lblCharLength.Text = "0 characters."

            ' PopulateDtl must run before AutoSelectDtl, because AutoSelectDtl selects items in
            ' the dropdowns it fills.
            PopulateDtl()
            AutoSelectDtl()
            countContactList()
            txtMobileNum.Focus()
        Else
            ' Load fires before control events, so basket numbers are already in the list when
            ' Send or Remove handlers run.
            getFrPopUp()
            countContactList()
        End If

    End Sub
#Region "Load Data"
    Private Sub PopulateDtl()
        Try
            Dim strSqlQuery As String
            Dim ht As New Hashtable
            Dim flag As Integer = 0
            Dim dt As New DataTable
            ' Only rows whose delflag equals flag (0) are listed.
            strSqlQuery = "SELECT id,SenderName FROM tpsms.cmzsenderid where delflag=?delflag order by SenderName"
            ht.Add("?delflag", flag)
            Common.execReader(strSqlQuery, ht, dt)
            ddlSender.DataSource = dt
            ddlSender.DataTextField = "SenderName"
            ddlSender.DataValueField = "id"
            ddlSender.DataBind()
            ' DataBind has already copied the rows into ddlSender's items, so reusing the table
            ' for country codes leaves the sender dropdown intact.
            ht.Clear()
            dt.Clear()
            strSqlQuery = "SELECT id,code,country,concat(country,'(',code,')') as cCode FROM tpsms.cmzcountrycode where delflag=?delflag order by country"
            ht.Add("?delflag", flag)
            Common.execReader(strSqlQuery, ht, dt)
            ddlMobileNet.DataSource = dt
            ddlMobileNet.DataTextField = "cCode"
            ' The value is the bare code, which is copied into lblMobileNet and prefixed to typed
            ' numbers.
            ddlMobileNet.DataValueField = "Code"
            ddlMobileNet.DataBind()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Protected Sub ddlMobileNet_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlMobileNet.SelectedIndexChanged
        ClearMsg()
        lblMobileNet.Text = ddlMobileNet.SelectedItem.Value
    End Sub

    Protected Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Try
            ClearMsg()

            Dim strMobileNo As String

            ' The prefix comes from the label, not the dropdown, so it reflects the last country
            ' picked or auto-selected.
            Dim strMobilNet As String = lblMobileNet.Text
            Dim strMobileNumP2 As String = txtMobileNum.Text
            Validation(strMobilNet, strMobileNumP2)
            ' Joined with no separator, e.g. code 65 and number 123456 give "65123456".
            strMobileNo = strMobilNet + strMobileNumP2

            ' Matching is exact on text, so "65 123" and "65123" count as different numbers.
            If checkIfFoundForAdd(strMobileNo) = False Then
                lstContactList.Items.Add(strMobileNo)
            Else
                ' Thrown so the single Catch shows it; Finally empties the number box whether or
                ' not the add succeeded.
                Throw New Exception("Contact No:" & strMobileNo & " has been added.")
            End If
            countContactList()

        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        Finally
            txtMobileNum.Text = ""

        End Try
    End Sub
    ''' <summary>
    ''' Linear scan returning True at the first item whose text equals the number.
    ''' </summary>
    Private Function checkIfFoundForAdd(vstrMobileNum As String) As Boolean
        Try
            Dim i As Integer
            For i = 0 To lstContactList.Items.Count - 1
                If vstrMobileNum = lstContactList.Items(i).Text Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Private Sub Validation(vstrMobilNet As String, vstrMobileNumP2 As String)
        Try
            ' The country is checked first, so when both are empty only the country message
            ' appears.
            If vstrMobilNet = "" Then
                Throw New Exception("Please choose the country.")
            ElseIf vstrMobileNumP2 = "" Then
                Throw New Exception("Please key in the phone number.")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns True at the first exact text match, otherwise False.
    ''' </summary>
    Private Function ChkIfHavAdded(vstrMobileNum As String) As Boolean
        ChkIfHavAdded = False
        Try
            Dim i As Integer

            For i = 0 To lstContactList.Items.Count - 1
                If lstContactList.Items(i).Text = vstrMobileNum Then Return True
            Next
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Restores the default radio choices, message-length label, country and sender; used on first
    ''' load, after a successful send and on reset.
    ''' </summary>
    Private Sub AutoSelectDtl()
        radMsgType.Items(0).Selected = True
        radMsgType.Items(1).Selected = False

        radSentTo.Items(0).Selected = True
        radSentTo.Items(1).Selected = False

        RadType.Items(0).Selected = True
        RadType.Items(1).Selected = False
        ' With item 1 disabled, the user can only choose item 0, which getTypeMsg maps to 0.
        RadType.Items(1).Enabled = False

        lblMsgLength.Text = "160 characters per SMS."

        ' Cleared first so only the matching item ends up selected.
        ddlMobileNet.SelectedIndex = -1

        Dim intF As Integer
        Dim str As String
        For intF = 0 To ddlMobileNet.Items.Count - 1
            str = ddlMobileNet.Items(intF).Text
            ' Matches on the display text "country(code)"; if several items match, lblMobileNet
            ' keeps the value of the last one.
            If str.Contains("Malaysia") Then
                lblMobileNet.Text = ddlMobileNet.Items(intF).Value
                ddlMobileNet.Items(intF).Selected = True
            End If
        Next
        ddlSender.SelectedIndex = -1
        If ddlSender.Items.Count > 0 Then
            ddlSender.SelectedIndex = 0
            ' For a sender named ABC the header is "ABC:" with a length of 4; getComleteMsg
            ' prefixes it to every message.
            lblMsgHeader.Text = ddlSender.SelectedItem.Text & ":"
            lblHeaderLength.Text = lblMsgHeader.Text.Length & " characters"
        End If


    End Sub

    Protected Sub radMsgType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles radMsgType.SelectedIndexChanged
        ClearMsg()
        If radMsgType.Items(0).Selected Then
            ' Only the label changes here; getMsgType reads the radio again at send time.
            lblMsgLength.Text = "160 characters per SMS."
        ElseIf radMsgType.Items(1).Selected Then
            lblMsgLength.Text = "70 characters per SMS."
        End If

    End Sub
    Protected Sub radSentTo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles radSentTo.SelectedIndexChanged
        ClearMsg()
        If radSentTo.Items(0).Selected Then
            ' Option 0 shows the manual-entry controls; option 1 hides them, leaving the basket as
            ' the source of numbers.
            Label4.Visible = True
            lblMobileNet.Visible = True
            txtMobileNum.Visible = True
            btnAdd.Visible = True
        ElseIf radSentTo.Items(1).Selected Then
            Label4.Visible = False
            lblMobileNet.Visible = False
            txtMobileNum.Visible = False
            btnAdd.Visible = False
        End If
    End Sub

    Protected Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        ClearMsg()
        Try
            ' After each removal SelectedItem moves to the next still-selected item, so a
            ' multi-selection is removed in full and the loop stops when none remain.
            While lstContactList.SelectedItem IsNot Nothing
                lstContactList.Items.RemoveAt(lstContactList.SelectedIndex)
            End While
            countContactList()
        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first contactNo for the recipient and group pair, or "" if there is none;
    ''' getFrPopUp splits the result on "/", so one stored value can hold several numbers.
    ''' </summary>
    Private Function getContactNoByREcipientNo(vstrRecipientId As String, strGrpId As String) As String
        Dim ht As New Hashtable
        Dim strContactNo As String = ""
        Dim strSqlQuery As String
        Dim dt As New DataTable

        Try
            strSqlQuery = "Select  c.contactNo FROM tpsms.contactdetails c where c.RecipientId=?RecipientId and c.GroupId=?GroupId"
            ht.Add("?RecipientId", vstrRecipientId)
            ht.Add("?GroupId", strGrpId)
            Common.execReader(strSqlQuery, ht, dt)
            If dt.Rows.Count > 0 Then
                strContactNo = dt.Rows(0).Item("contactNo").ToString
            Else
                strContactNo = ""
            End If

            Return strContactNo
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Protected Sub btnSend_Click(sender As Object, e As EventArgs)
        Dim strDuplicateContactNo As String = ""
        Try

            ClearMsg()

            Dim strMsg As String = txtMsg.Text
            ' Checks run in this order: empty list, empty message, duplicates, and finally the
            ' unicode and type checks inside Insert.
            chkIfNoContactNo()
            If strMsg = "" Then
                Throw New Exception("Please key in the Message.")
            End If
            ' Only computed here; getMsgType compares it with the chosen message type.
            Dim vbIsUniCode As Boolean = IsUniCode(strMsg)

            ' Duplicates can exist because basket numbers are added without the check btnAdd uses.
            strDuplicateContactNo = chkIfFound()
            If strDuplicateContactNo = "" Then
                Insert(vbIsUniCode, strMsg)
                lblSuccessMsg.Text = "Message has been successfully saved and queuing to send."
                lblCharLength.Text = "0 characters."

            Else
                Throw New Exception("Duplicate Contact No Found.Please remove: " & strDuplicateContactNo)
            End If

            countContactList()
        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Compares every pair and lists each repeated number once. For example, A,B,A,C,B gives "A";
    ''' then "A,B"; at index 2 the A is already present, so the result is "A,B".
    ''' </summary>
    Private Function chkIfFound() As String

        Dim intI1 As Integer = 0
        Dim intI2 As Integer = 0
        Dim strDuplicateContactNo As String = ""
        Try
            For intI2 = 0 To lstContactList.Items.Count - 1
                For intI1 = 0 To lstContactList.Items.Count - 1
                    If intI1 <> intI2 Then
                        If lstContactList.Items(intI2).Text = lstContactList.Items(intI1).Text Then
                            If strDuplicateContactNo = "" Then
                                strDuplicateContactNo = lstContactList.Items(intI2).Text
                            Else
                                ' Wrapping both sides in commas stops "12" from matching inside
                                ' "123".
                                If ("," & strDuplicateContactNo & ",").Contains("," & lstContactList.Items(intI2).Text & ",") = False Then
                                    strDuplicateContactNo = strDuplicateContactNo & "," & lstContactList.Items(intI2).Text
                                End If
                            End If
                        End If
                    End If
                Next
            Next
            Return strDuplicateContactNo
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub Insert(ByVal vbIsUniCode As Boolean, ByVal vstrMsg As String)
        Dim ResultRow As Integer = 0
        Dim ht As New Hashtable
        Dim strSqlQuery As String
        Dim dtNow As Date
        Dim strMsg As String
        Dim strSndID As String
        Dim intTypeMsg As Integer
        Dim intMsgType As Integer
        Dim intC As Integer

        Dim strMobileNum As String
        Dim strReceipientId As String
        ' The shared connection is opened if needed and a transaction is begun. Any exception
        ' rolls it back, and Finally always closes the connection.
        If Common.Conn.State = ConnectionState.Closed Then
            Common.Conn.Open()
        End If
        Dim mytrans As MySqlTransaction = Common.Conn.BeginTransaction
        Try
            ' One timestamp is used for the whole batch, so every row gets the same CreatedDate
            ' and PlanSendDate.
            dtNow = Common.getNow()

            ' These values are computed once, before any insert, so a unicode or type error aborts
            ' the batch before the first row is written.
            strMsg = getComleteMsg(vstrMsg)
            strSndID = getSenderId()
            intTypeMsg = getTypeMsg()
            intMsgType = getMsgType(vbIsUniCode)

            For intC = 0 To lstContactList.Items.Count - 1
                ht.Clear()
                strMobileNum = lstContactList.Items(intC).Text
                ' Looked up by exact contact number; a single space is used when no contact
                ' matches.
                strReceipientId = getRecipientId(strMobileNum)

                strSqlQuery = "insert into tpsms.sms(RecipientId,Recipient,Msg, `Type`,MsgType,SenderId,ScheduleId,CreatedDate,PlanSendDate,IsSend,CreatedBy )values(?RecipientId,?Recipient,?Msg,?Type,?MsgType,?SenderId,?ScheduleId,?CreatedDate,?PlanSendDate,?IsSend,?CreatedBy)"
                ht.Add("?RecipientId", strReceipientId)
                ht.Add("?Recipient", strMobileNum)
                ht.Add("?Msg", strMsg)
                ht.Add("?Type", intTypeMsg)
                ht.Add("?MsgType", intMsgType)
                ht.Add("?SenderId", strSndID)
                ht.Add("?ScheduleId", 0)
                ht.Add("?CreatedDate", dtNow.ToString("yyyy-MM-dd HH:mm:ss"))
                ht.Add("?PlanSendDate", dtNow.ToString("yyyy-MM-dd HH:mm:ss"))
                ht.Add("?IsSend", 0)
                ht.Add("?CreatedBy", Session("ID"))
                ResultRow = Common.execNonQuery(strSqlQuery, ht)

                ' Zero affected rows counts as a failure and rolls back the whole batch.
                If ResultRow = 0 Then
                    Throw New Exception("Data insertion failed.Please contact MIS Administrator!")
                End If
            Next
            mytrans.Commit()
            ' The form is cleared only after commit, so a failed send leaves the list and message
            ' in place for a retry.
            ClearAll()
        Catch ex As Exception
            mytrans.Rollback()
            Throw ex
        Finally
            Common.Conn.Close()
        End Try
    End Sub

    Private Function getTypeMsg() As Integer
        Dim intType As Integer = 0
        Try
            If RadType.Items(0).Selected = True Then
                intType = 0
            ElseIf RadType.Items(1).Selected = True Then
                intType = 1
            Else
                Throw New Exception("Please select the Type.")
            End If
            Return intType
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function getMsgType(vbIsUniCode As Boolean) As Integer
        Try
            Dim IntMsgtype As Integer
            If radMsgType.Items(0).Selected = True Then
                IntMsgtype = 0
            ElseIf radMsgType.Items(1).Selected = True Then
                IntMsgtype = 1
            Else
                Throw New Exception("Please select the Message Type.")
            End If
            ' A message with any multi-byte character is rejected unless item 1 is chosen; item 1
            ' with plain text is allowed.
            If vbIsUniCode = True And radMsgType.Items(1).Selected = False Then
                Throw New Exception("Message contain unicode.Please select the Message Type to UniCode.")
            End If
            Return IntMsgtype
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Function getComleteMsg(vstrMsg As String) As String
        Try
            ' The sender header is joined with no extra space, e.g. "ABC:" and "Hi" give "ABC:Hi".
            Return lblMsgHeader.Text & vstrMsg
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Private Function getSenderId() As Integer
        Try

            ' When the sender list is empty, SelectedItem is Nothing and this line throws.
            Return CInt(ddlSender.SelectedItem.Value)
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Private Function getRecipientId(vstrRecipient As String) As String
        Dim dt As New DataTable

        Dim ht As New Hashtable
        Try
            Dim strSQLQuery As String

            strSQLQuery = "Select  RecipientId FROM tpsms.contactdetails where ContactNo=?ContactNo"
            ht.Add("?ContactNo", vstrRecipient)
            Common.execReader(strSQLQuery, ht, dt)
            If dt.Rows.Count > 0 Then
                ' If several contacts share the number, the first row's RecipientId is used,
                ' converted to String.
                Return dt.Rows(0).Item("RecipientId")
            Else
                Return " "
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub ClearAll()
        ddlSender.SelectedIndex = 0
        txtMobileNum.Text = ""
        lstContactList.Items.Clear()
        txtMsg.Text = ""
        AutoSelectDtl()
    End Sub
    ''' <summary>
    ''' Keeps the header and its length in step with the chosen sender, as AutoSelectDtl does on
    ''' reset.
    ''' </summary>
    Protected Sub ddlSender_SelectedIndexChanged(sender As Object, e As EventArgs)
        lblMsgHeader.Text = ddlSender.SelectedItem.Text & ":"
        lblHeaderLength.Text = lblMsgHeader.Text.Length & " characters"
    End Sub
    Private Sub ClearMsg()
        lblErrMsg.Text = ""
        lblSuccessMsg.Text = ""
    End Sub

#End Region



#Region "From Popup"
    Private Sub getFrPopUp()
        Dim ds As New DataSet
        Dim strBasketFile As String

        Try
            Dim intI1 As Integer
            Dim intI2 As Integer
            Dim strContactNo As String
            Dim strContactNoSplit() As String
            Dim strDelimiter() As String = {"/"}

            lblCharLength.Text = txtMsg.Text.Length & " characters."
            strBasketFile = "C:\WINDOWS\Temp\" & Session("ID") & "-MyBasket.xml"
            If File.Exists(strBasketFile) Then
                ds.ReadXml(strBasketFile)
                ' Expects the first table to carry RecipientId and GroupId columns; each row may
                ' add zero or more numbers.
                For intI1 = 0 To ds.Tables(0).Rows.Count - 1

                    strContactNo = getContactNoByREcipientNo(ds.Tables(0).Rows(intI1).Item("RecipientId"), ds.Tables(0).Rows(intI1).Item("GroupId"))
                    ' RemoveEmptyEntries means "" adds nothing and "a//b" adds two numbers.
                    strContactNoSplit = strContactNo.Split(strDelimiter, StringSplitOptions.RemoveEmptyEntries)
                    For intI2 = 0 To strContactNoSplit.Length - 1
                        lstContactList.Items.Add(strContactNoSplit(intI2))
                    Next
                Next
                ' The file is deleted after reading so the same basket is not merged again on the
                ' next postback; if an error occurs earlier, the file is kept.
                File.Delete(strBasketFile)
            End If

        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Resets the form to its first-load defaults without re-querying the dropdowns.
    ''' </summary>
    Protected Sub btnReset_Click1(sender As Object, e As EventArgs)
        Try
            ClearMsg()
            txtMobileNum.Text = ""
            txtMsg.Text = ""
            lstContactList.Items.Clear()
            countContactList()
            AutoSelectDtl()
            lblCharLength.Text = "0 characters."

        Catch ex As Exception
            lblErrMsg.Text = ex.Message
        End Try
    End Sub
    Private Sub chkIfNoContactNo()
        Try
            If lstContactList.Items.Count = 0 Then

                Throw New Exception("No Contanct No.")

            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' GB18030 encodes ASCII in one byte and other characters in two or four bytes, so any
    ''' character of two or more bytes marks the message as unicode. If an exception occurs, the
    ''' function falls through and returns False.
    ''' </summary>
    Private Function IsUniCode(ByVal vstrMsg As String) As Boolean
        Dim enEncoding As System.Text.Encoding
        Dim i As Integer
        Try
            For i = 0 To vstrMsg.Length - 1
                enEncoding = System.Text.Encoding.GetEncoding("GB18030")
                If enEncoding.GetByteCount(vstrMsg.Chars(i)) >= 2 Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Called after every change to the list so the count label stays accurate.
    ''' </summary>
    Private Sub countContactList()
        lblCountList.Text = "Total Contact: " & lstContactList.Items.Count.ToString
    End Sub


End Class
