<%@ Page AutoEventWireup="false" Inherits="WebEffectsSharp.PageDemo" %>
<html>
<head><meta charset="utf-8"><title>Page Demo</title></head>
<body>
<form id="Form1" runat="server">
	<asp:Image id="imgLogo" runat="server" AlternateText="Web Effects" />
	<asp:RadioButtonList id="optPD1" runat="server" AutoPostBack="True">
		<asp:ListItem>Blink</asp:ListItem>
		<asp:ListItem>Set Background Color (can be any color)</asp:ListItem>
		<asp:ListItem>Snow</asp:ListItem>
		<asp:ListItem>Snow (Like Rain)</asp:ListItem>
		<asp:ListItem>Star Field</asp:ListItem>
		<asp:ListItem>Star Slide</asp:ListItem>
	</asp:RadioButtonList>
	<asp:Button id="cmdOK" runat="server" Text="Cursor Demo" />
	<asp:Button id="cmdCode" runat="server" Text="Code Sample" />
	<asp:Button id="cmdExit" runat="server" Text="Close" />
</form>
</body>
</html>
