<%@ Page Inherits="Report_Checker" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head><title>Order Process Average Time</title></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:Label ID="Label1" runat="server" Text="Order Process Average Time" />
  <div id="Text_SectionParam" runat="server">
    <asp:UpdatePanel ID="UpdatePanelProlevel" runat="server"><ContentTemplate>
      Product level <asp:DropDownList ID="DDlProLevel" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DDlProLevel_SelectedIndexChanged" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanelProducts" runat="server"><ContentTemplate>
      Product group <asp:DropDownList ID="DdlProductGroup" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DdlProductGroup_SelectedIndexChanged" />
      Product department <asp:DropDownList ID="DdlProductDept" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:RadioButton ID="RdoDay" runat="server" GroupName="ReportDate" Text="Day" Checked="true" />
    <asp:UpdatePanel ID="UpdatePanelDate" runat="server"><ContentTemplate>
      <asp:DropDownList ID="DdlDayByDay" runat="server" /><asp:DropDownList ID="DdlMonthByDay" runat="server" /><asp:DropDownList ID="DdlYearByDay" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:RadioButton ID="RdoMonth" runat="server" GroupName="ReportDate" Text="Month" />
    <asp:UpdatePanel ID="UpdatePanelMonth" runat="server"><ContentTemplate>
      <asp:DropDownList ID="DdlMonthByMonth" runat="server" /><asp:DropDownList ID="DdlYearByMonth" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:RadioButton ID="RdoBetweenDate" runat="server" GroupName="ReportDate" Text="Between" />
    <asp:UpdatePanel ID="UpdatePanelBetweenDate" runat="server"><ContentTemplate>
      <asp:DropDownList ID="DdlStartDay" runat="server" /><asp:DropDownList ID="DdlStartMonth" runat="server" /><asp:DropDownList ID="DdlStartYear" runat="server" />
      and <asp:DropDownList ID="DdlEndDay" runat="server" /><asp:DropDownList ID="DdlEndMonth" runat="server" /><asp:DropDownList ID="DdlEndYear" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:CheckBox ID="CbBetweenTime" runat="server" Text="Between time" />
    <asp:UpdatePanel ID="UpdatePanelBetweenTime" runat="server"><ContentTemplate>
      <asp:DropDownList ID="DdlStartHour" runat="server" /><asp:DropDownList ID="DdlStartMinute" runat="server" />
      and <asp:DropDownList ID="DdlEndHour" runat="server" /><asp:DropDownList ID="DdlEndMinute" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanelEvent" runat="server"><ContentTemplate>
      <asp:RadioButton ID="RdoFast" runat="server" GroupName="ReportOrder" Text="Fast" Checked="true" />
      <asp:RadioButton ID="RdoLate" runat="server" GroupName="ReportOrder" Text="Late" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanelDisplay" runat="server"><ContentTemplate>
      <asp:CheckBox ID="CbDisplay" runat="server" Text="Display" AutoPostBack="true" OnCheckedChanged="CbDisplay_CheckedChanged" />
      <asp:TextBox ID="TxtDisplay" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
    <asp:Label ID="Label5" runat="server" Text="Days" />
    <asp:CheckBox ID="ChbMonday" runat="server" Text="Monday" Checked="true" />
    <asp:CheckBox ID="ChbTueday" runat="server" Text="Tuesday" Checked="true" />
    <asp:CheckBox ID="ChbWednesday" runat="server" Text="Wednesday" Checked="true" />
    <asp:CheckBox ID="ChbThursday" runat="server" Text="Thursday" Checked="true" />
    <asp:CheckBox ID="ChbFriday" runat="server" Text="Friday" Checked="true" />
    <asp:CheckBox ID="ChbSaturday" runat="server" Text="Saturday" Checked="true" />
    <asp:CheckBox ID="ChbSunday" runat="server" Text="Sunday" Checked="true" />
  </div>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
    <asp:Button ID="BtnShowDataChecker" runat="server" Text="Show" />
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdateProgress ID="UpdateProgress1" runat="server"><ProgressTemplate>Loading...</ProgressTemplate></asp:UpdateProgress>
  <div id="Print" runat="server">
    <asp:UpdatePanel ID="UpdatePanelGrShow" runat="server"><ContentTemplate>
      <asp:GridView ID="GrShowReport" runat="server" AllowPaging="true" />
      <asp:Label ID="lbError" runat="server" ForeColor="Red" />
    </ContentTemplate></asp:UpdatePanel>
  </div>
  <asp:Label ID="LblSession" runat="server" />
</form>
</body>
</html>
