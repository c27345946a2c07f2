''' <summary>
''' The contact popup of the Basic SMS page. It leaves the chosen contacts in the basket file that
''' SMS_frmbasic.getFrPopUp reads, then makes the opener post back and closes itself.
''' </summary>
Partial Public Class SMS_frmpopup
    Inherits System.Web.UI.Page
    Dim Common As New cCommon
    Protected WithEvents chkContacts As Global.System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents btnOK As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblErrMsg As Global.System.Web.UI.WebControls.Label

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Session("ID") = "" Then
            Response.Redirect("~/login.aspx")
        End If
        If Not Page.IsPostBack Then
            Dim dt As New DataTable
            Common.execReader("SELECT concat(RecipientId,'|',GroupId) as Id,concat(RecipientId,' (',GroupId,') ',ContactNo) as Contact FROM tpsms.contactdetails order by RecipientId,GroupId", New Hashtable, dt)
            chkContacts.DataSource = dt
            chkContacts.DataTextField = "Contact"
            chkContacts.DataValueField = "Id"
            chkContacts.DataBind()
        End If
    End Sub

    Protected Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim dt As New DataTable("Basket")
        dt.Columns.Add("RecipientId")
        dt.Columns.Add("GroupId")
        For Each item As System.Web.UI.WebControls.ListItem In chkContacts.Items
            If item.Selected Then dt.Rows.Add(item.Value.Split("|"c))
        Next
        If dt.Rows.Count = 0 Then
            lblErrMsg.Text = "Please choose at least one contact."
            Return
        End If
        Dim ds As New DataSet
        ds.Tables.Add(dt)
        ' The same path that SMS_frmbasic.getFrPopUp reads.
        ds.WriteXml("C:\WINDOWS\Temp\" & Session("ID") & "-MyBasket.xml")
        ClientScript.RegisterStartupScript(Me.GetType, "close", "window.opener.__doPostBack('','');window.close();", True)
    End Sub
End Class
