<%-- Sign-in stand-in: the larger program's sign-in is not part of this project. It puts the user code and the
     hospital code into the session that GenFunction.CheckSession checks and the page reads, then opens the page. --%>
<%@ Page Language="vb" %>
<script runat="server">
    Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Session("UsCode") = txtUsCode.Text
        Session("HoCode") = txtHoCode.Text
        Response.Redirect("cashcollected.aspx")
    End Sub
</script>
<html>
<head><title>Sign in</title></head>
<body>
    <form id="form1" runat="server">
        User <asp:TextBox ID="txtUsCode" runat="server" Text="U01" />
        Hospital <asp:TextBox ID="txtHoCode" runat="server" Text="H01" />
        <asp:Button ID="btnSignIn" runat="server" Text="Sign in" OnClick="btnSignIn_Click" />
    </form>
</body>
</html>
