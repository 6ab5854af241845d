<%@ Page AutoEventWireup="false" CodeBehind="Login.aspx.vb" Inherits="_login" %>
<%-- Stand-in for the program's sign-in, which is not part of this code: signs in whoever gives a user name. --%>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>Sign in</title>
</head>
<body>
    <form id="form1" runat="server">
        <p>
            <asp:Label ID="Label1" runat="server" AssociatedControlID="txtUser" Text="User name:" />
            <asp:TextBox ID="txtUser" runat="server" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator01" runat="server" ControlToValidate="txtUser" ErrorMessage="Enter a user name" />
        </p>
        <asp:Button ID="cmdLogin" runat="server" Text="Sign in" />
    </form>
</body>
</html>
