<%@ Page AutoEventWireup="false" Inherits="WebEffectsSharp._Default" %>
<html>
<head><meta charset="utf-8"><title>Web Effects</title></head>
<body>
<form id="Form1" runat="server">
	<asp:Image id="imgLogo" runat="server" AlternateText="Web Effects" />
	<asp:Panel id="pnlHolder" runat="server">
		<h3><asp:Label id="lblHead1" runat="server" Text="Cursor effects" /></h3>
		<asp:Label id="lblDef1" runat="server" Text="Cross Hairs" /><br />
		<asp:Label id="lblDef2" runat="server" Text="Rotating Arrows" /><br />
		<asp:Label id="lblDef3" runat="server" Text="Spring Ball" /><br />
		<asp:Label id="lblDef4" runat="server" Text="Spring Ball (with text)" /><br />
		<asp:Label id="lblDef5" runat="server" Text="Text Circle" /><br />
		<asp:Label id="lblDef6" runat="server" Text="Text Circle Perspective" /><br />
		<asp:Label id="lblDef7" runat="server" Text="Text Tail" /><br />
		<asp:Label id="lblDef8" runat="server" Text="Three Comets" /><br />
		<asp:Label id="lblDef9" runat="server" Text="Wild Fire" />
		<h3><asp:Label id="lblHead2" runat="server" Text="Page effects" /></h3>
		<asp:Label id="lblDef10" runat="server" Text="Blink" /><br />
		<asp:Label id="lblDef11" runat="server" Text="Set Background Color" /><br />
		<asp:Label id="lblDef12" runat="server" Text="Snow" /><br />
		<asp:Label id="lblDef13" runat="server" Text="Snow (Like Rain)" /><br />
		<asp:Label id="lblDef14" runat="server" Text="Star Field" /><br />
		<asp:Label id="lblDef15" runat="server" Text="Star Slide" />
		<p><asp:Label id="lblInfo" runat="server" Text="Open a demo to try the effects." /></p>
		<asp:Button id="cmdDef1" runat="server" Text="Cursor Demo" />
		<asp:Button id="cmdDef2" runat="server" Text="Page Demo" />
	</asp:Panel>
</form>
</body>
</html>
