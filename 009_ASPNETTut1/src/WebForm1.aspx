<%@ Page AutoEventWireup="false" Inherits="ASPNET_Tut1.WebForm1" %>
<!DOCTYPE html>
<html>
<head>
  <title>Invoice Browse</title>
</head>
<body>
  <form id="Form1" method="post" runat="server">
    <table>
      <tr>
        <td><asp:Label id="Label1" runat="server">Company ID</asp:Label></td>
        <td><asp:TextBox id="txtCompanyID" runat="server" /></td>
        <td><asp:Label id="Label5" runat="server">Invoice Number</asp:Label></td>
        <td><asp:TextBox id="txtInvoiceNo" runat="server" /></td>
      </tr>
      <tr>
        <td><asp:Label id="Label2" runat="server">Company Name</asp:Label></td>
        <td><asp:TextBox id="txtCompanyName" runat="server" /></td>
        <td><asp:Label id="Label6" runat="server">Date of Invoice</asp:Label></td>
        <td><asp:TextBox id="txtInvoiceDate" runat="server" /></td>
      </tr>
      <tr>
        <td><asp:Label id="Label3" runat="server">Status</asp:Label></td>
        <td><asp:TextBox id="txtStatus" runat="server" /></td>
        <td><asp:Label id="Label7" runat="server">Date Paid</asp:Label></td>
        <td><asp:TextBox id="txtDatePaid" runat="server" /></td>
      </tr>
      <tr>
        <td><asp:Label id="Label4" runat="server">Employee ID</asp:Label></td>
        <td><asp:TextBox id="txtEmployeeID" runat="server" /></td>
        <td><asp:Label id="Label8" runat="server">Amount Paid</asp:Label></td>
        <td><asp:TextBox id="txtAmountPaid" runat="server" /></td>
      </tr>
    </table>
    <p>
      <asp:Button id="cmdFirst" runat="server" Text="First" />
      <asp:Button id="cmdPrevious" runat="server" Text="Previous" />
      <asp:Button id="cmdNext" runat="server" Text="Next" />
      <asp:Button id="cmdLast" runat="server" Text="Last" />
    </p>
    <asp:DataGrid id="DataGrid1" runat="server" />
  </form>
</body>
</html>
