<%@ Page Language="VB" %>
<%-- Stand-in for the larger point-of-sale program's sign-out and sign-in, not a real one: it ends the session, then takes any staff ID above 0. --%>
<script runat="server">
Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
    Dim StaffID As Integer
    If Request.HttpMethod <> "POST" Then
        Session.Abandon()
    ElseIf Integer.TryParse(Request.Form("StaffID"), StaffID) AndAlso StaffID > 0 Then
        Session("StaffID") = StaffID
        Response.Redirect("CashDept.aspx")
    End If
End Sub
</script>
<html><body><form method="post">Staff ID <input name="StaffID" /> <input type="submit" value="Sign in" /></form></body></html>
