<%@ Page Language="C#" AutoEventWireup="false" Inherits="PanelBuilder.Samples" %>
<!DOCTYPE html>
<html>
<head>
  <title>Panel Builder Samples</title>
</head>
<body>
<form id="SamplesForm" runat="server">
  <asp:Image id="imgBellevia" runat="server" AlternateText="Bellevia" />
  <asp:Label id="lblHeader" runat="server" Text="Panel Builder Samples" />
</form>
</body>
</html>
