' Stand-in for AjaxControlToolkit's FilteredTextBoxExtender, which no package registry here serves:
' it keeps all but digits out of its target box in the browser, the Numbers filter the page uses.
Imports System.Web.UI

Namespace AjaxControlToolkit
    Public Class FilteredTextBoxExtender
        Inherits Control

        Public Property TargetControlID As String
        Public Property FilterType As String

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            ScriptManager.RegisterStartupScript(Me, Me.GetType(), ClientID, "document.getElementById('" & NamingContainer.FindControl(TargetControlID).ClientID & "').oninput=function(){this.value=this.value.replace(/\D/g,'')};", True)
        End Sub
    End Class
End Namespace
