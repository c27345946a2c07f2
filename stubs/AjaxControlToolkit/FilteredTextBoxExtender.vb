' Stand-in for the AJAX control toolkit's FilteredTextBoxExtender, which no package registry here
' serves. It has only what the Basic SMS page uses: TargetControlID and FilterType Numbers, and
' keeps every character but digits out of the target text box in the browser.
Imports System.Web.UI

Namespace AjaxControlToolkit

    Public Enum FilterTypes
        Numbers = 2
    End Enum

    Public Class FilteredTextBoxExtender
        Inherits Control

        Public Property TargetControlID As String
        Public Property FilterType As FilterTypes = FilterTypes.Numbers

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            Dim target As Control = NamingContainer.FindControl(TargetControlID)
            If target Is Nothing OrElse Not target.Visible Then Return
            ' Registered through the ScriptManager so that it runs again after each partial update.
            Dim script As String = "(function(t){if(t)t.oninput=function(){var v=t.value.replace(/\D/g,'');" &
                "if(v!==t.value)t.value=v;};})(document.getElementById('" & target.ClientID & "'));"
            ScriptManager.RegisterStartupScript(Me, GetType(FilteredTextBoxExtender), ClientID, script, True)
        End Sub
    End Class

End Namespace
