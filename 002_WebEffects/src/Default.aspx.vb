' Serves as the entry page. Every load passes the page to XLib.NoRightClick, and only the first,
' non-postback load also calls XLib.BlinkControl on lblInfo. Its two buttons post back and call
' XLib.OpenPopup, one for CursorDemo.aspx and one for PageDemo.aspx. The labels, panel and form
' are declared for the markup but are not touched in code.
Imports Aspose.WebEffects
Imports Aspose.ASPXpand

Public Class _Default
	Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm
	Protected WithEvents lblHead2 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef15 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef14 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef13 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef12 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef11 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef10 As System.Web.UI.WebControls.Label
	Protected WithEvents imgLogo As System.Web.UI.WebControls.Image
	Protected WithEvents lblDef9 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef8 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef7 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef6 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef5 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef4 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef3 As System.Web.UI.WebControls.Label
	Protected WithEvents cmdDef1 As System.Web.UI.WebControls.Button
	Protected WithEvents lblDef2 As System.Web.UI.WebControls.Label
	Protected WithEvents lblDef1 As System.Web.UI.WebControls.Label
	Protected WithEvents lblHead1 As System.Web.UI.WebControls.Label
	Protected WithEvents cmdDef2 As System.Web.UI.WebControls.Button
	Protected WithEvents lblInfo As System.Web.UI.WebControls.Label
	Protected WithEvents pnlHolder As System.Web.UI.WebControls.Panel

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Put user code to initialize the page here

		XLib.NoRightClick(Me, "This function is not allowed.")

		' Postbacks come from the two buttons, and ASP.NET runs Page_Load before their click
		' handlers. Checking IsPostBack keeps BlinkControl to the first request, so clicking a
		' button does not call it again.
		If Not IsPostBack Then
			XLib.BlinkControl(Me, Me.lblInfo, System.Drawing.Color.OldLace, 3)
		End If

	End Sub

	Private Sub cmdDef1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDef1.Click
		' Uses the same arguments as cmdDef2_Click apart from the page, including the window name
		' DemoWindow, so changes to one popup's size or name need matching in the other to keep
		' the two in step.
		XLib.OpenPopup(Me, "CursorDemo.aspx", 520, 500, True, "DemoWindow")
	End Sub

	Private Sub cmdDef2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDef2.Click
		XLib.OpenPopup(Me, "PageDemo.aspx", 520, 500, True, "DemoWindow")
	End Sub

End Class
