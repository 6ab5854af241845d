<%@ Page AutoEventWireup="false" CodeBehind="subjects.aspx.vb" Inherits="_subjects" %>
<!DOCTYPE html>
<html>
<head runat="server"></head>
<body>
    <form id="form1" runat="server">
        <%= mUserPanel %>
        <h1>Subjects Entry</h1>
        <p>Code: <asp:TextBox ID="TextBox1" runat="server" ReadOnly="true" /></p>
        <p>
            <asp:Label ID="Label1" runat="server" AssociatedControlID="TextBox2" Text="Subject:" />
            <asp:TextBox ID="TextBox2" runat="server" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator01" runat="server" ControlToValidate="TextBox2" ErrorMessage="Enter the subject's name" Text="*" />
        </p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
        <asp:ValidationSummary ID="ValidationSummary01" runat="server" />
        <p>
            <asp:Button ID="cmdSubmit" runat="server" Text="Insert" />
            <asp:Button ID="cmdDelete" runat="server" Text="Delete" CausesValidation="false" />
            <asp:Button ID="cmdReset" runat="server" Text="Reset" CausesValidation="false" />
            <asp:Button ID="cmdSearch" runat="server" Text="Search" CausesValidation="false" />
        </p>
        <asp:Panel ID="SearchPanel" runat="server">
            <asp:Label ID="lblselect" runat="server" AssociatedControlID="DropSearch" Text="Find by:" />
            <asp:DropDownList ID="DropSearch" runat="server" />
            <asp:TextBox ID="TxtSearch" runat="server" />
            <asp:Button ID="cmdFilter" runat="server" Text="Filter" CausesValidation="false" />
            <asp:Button ID="cmdSearchClose" runat="server" Text="Close" CausesValidation="false" />
        </asp:Panel>
        <asp:Panel ID="GridPanel" runat="server">
            <asp:GridView ID="GV" runat="server" AutoGenerateColumns="false" AllowSorting="true" AllowPaging="true" PageSize="10" DataKeyNames="SubjectCode">
                <Columns>
                    <asp:BoundField DataField="SubjectCode" HeaderText="Code" SortExpression="SubjectCode" />
                    <asp:BoundField DataField="SubjectDesc" HeaderText="Subject" SortExpression="SubjectDesc" />
                    <asp:CommandField ShowSelectButton="true" />
                </Columns>
            </asp:GridView>
        </asp:Panel>
    </form>
</body>
</html>
