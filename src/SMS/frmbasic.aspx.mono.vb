Imports System.IO

Partial Class SMS_frmbasic
    ''' <summary>
    ''' Mono's HtmlTextWriter puts its indenting tabs inside txtMsg's textarea, where the browser
    ''' keeps them, counts them and posts them back; this page's writer indents with "" instead.
    ''' </summary>
    Protected Overrides Function CreateHtmlTextWriter(ByVal tw As TextWriter) As System.Web.UI.HtmlTextWriter
        Return New System.Web.UI.HtmlTextWriter(tw, "")
    End Function
End Class
