<%@ Page Language="VB" %>
<%-- Stand-in for the product's sign-in page, which is not in this repository: any non-empty user
     name signs in. It puts the name into the session under the key that GenFunction.CheckSession
     reads and sends the browser back to ReturnUrl. src/Login.aspx links here. --%>
<script runat="server">
    Protected Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs)
        If txtUserName.Text.Trim() = "" Then
            lblMessage.Text = "Enter a user name."
            Return
        End If
        Session("UserName") = txtUserName.Text.Trim()
        Dim returnUrl As String = Request.QueryString("ReturnUrl")
        If String.IsNullOrEmpty(returnUrl) Then returnUrl = "~/FAInterface/ParameterSettings.aspx"
        Response.Redirect(returnUrl)
    End Sub
</script>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Sign in</title>
</head>
<body>
    <form id="form1" runat="server">
        User name: <asp:TextBox ID="txtUserName" runat="server" />
        <asp:Button ID="btnSignIn" runat="server" Text="Sign in" OnClick="btnSignIn_Click" />
        <asp:Label ID="lblMessage" runat="server" />
    </form>
</body>
</html>
