Partial Public Class login
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Each request builds a new cCommon, so its connection lives only for that request.
    ''' </summary>
    Dim Common As New cCommon
    Protected WithEvents txtUserId As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPassword As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents btnLogin As Global.System.Web.UI.WebControls.Button
    Protected WithEvents lblErrMsg As Global.System.Web.UI.WebControls.Label

    Protected Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim ht As New Hashtable
        Dim dt As New DataTable
        ht.Add("?UserId", txtUserId.Text)
        ht.Add("?Password", txtPassword.Text)
        ' The typed password is hashed with SHA2 at 256 bits inside the query and compared to the
        ' stored column, and both values go in as bound parameters, so the table keeps hashes.
        Common.execReader("SELECT UserId FROM tpsms.users where UserId=?UserId and Password=SHA2(?Password,256)", ht, dt)
        If dt.Rows.Count = 0 Then
            lblErrMsg.Text = "Wrong user ID or password."
        Else
            ' The session's ID comes from the matched row, not the text box, and the popup builds
            ' its basket file name from it.
            Session("ID") = dt.Rows(0).Item("UserId").ToString
            Response.Redirect("~/SMS/frmbasic.aspx")
        End If
    End Sub
End Class
