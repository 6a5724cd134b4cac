<%@ Page AutoEventWireup="false" CodeBehind="WebForm1.aspx.vb" Inherits="selectNameData_Attri.WebForm1" %>
<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8">
    <title>WebForm1</title>
</head>
<body>
    <form id="Form1" method="post" runat="server">
        <asp:Label id="Label1" runat="server"></asp:Label>
        <asp:DataGrid id="DataGrid2" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="5" ShowFooter="True">
            <SelectedItemStyle BackColor="#FFCC66"></SelectedItemStyle>
            <Columns>
                <asp:TemplateColumn HeaderText="著者">
                    <ItemTemplate>
                        <asp:LinkButton runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "著者") %>' OnClick="AuthorSelectGo"></asp:LinkButton>
                    </ItemTemplate>
                </asp:TemplateColumn>
            </Columns>
            <PagerStyle Mode="NumericPages"></PagerStyle>
        </asp:DataGrid>
        <asp:DataGrid id="DataGrid1" runat="server"></asp:DataGrid>
    </form>
</body>
</html>
