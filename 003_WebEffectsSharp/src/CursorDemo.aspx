<%@ Page AutoEventWireup="false" Inherits="WebEffectsSharp.CursorDemo" %>
<html>
<head><meta charset="utf-8"><title>Cursor Demo</title></head>
<body>
<form id="Form1" runat="server">
	<asp:Image id="imgLogo" runat="server" AlternateText="Web Effects" />
	<asp:RadioButtonList id="optCD1" runat="server" AutoPostBack="True">
		<asp:ListItem Selected="True">Cross Hairs</asp:ListItem>
		<asp:ListItem>Rotating Arrows</asp:ListItem>
		<asp:ListItem>Spring Ball</asp:ListItem>
		<asp:ListItem>Spring Ball (with text)</asp:ListItem>
		<asp:ListItem>Text Circle</asp:ListItem>
		<asp:ListItem>Text Circle Perspective</asp:ListItem>
		<asp:ListItem>Text Tail</asp:ListItem>
		<asp:ListItem>Three Comets</asp:ListItem>
		<asp:ListItem>Wild Fire</asp:ListItem>
	</asp:RadioButtonList>
	<asp:Button id="cmdOK" runat="server" Text="Page Demo" />
	<asp:Button id="cmdCode" runat="server" Text="Code Sample" />
	<asp:Button id="cmdExit" runat="server" Text="Close" />
</form>
</body>
</html>
