' Demonstrates page background effects. Each load reads the option chosen in optPD1 and calls
' PageFX, then passes the page to XLib.NoRightClick. Every case calls SetBackgroundColor, and all
' but the plain colour case follow it with a second PageFX call. The buttons open PageCode.html,
' close the page, or redirect to CursorDemo.aspx.
Imports Aspose.WebEffects
Imports Aspose.ASPXpand
Imports System.Drawing

Public Class PageDemo
	Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Protected WithEvents optPD1 As System.Web.UI.WebControls.RadioButtonList
	Protected WithEvents cmdExit As System.Web.UI.WebControls.Button
	Protected WithEvents cmdCode As System.Web.UI.WebControls.Button
	Protected WithEvents imgLogo As System.Web.UI.WebControls.Image
	Protected WithEvents cmdOK As System.Web.UI.WebControls.Button

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'Put user code to initialize the page here
		On Error Resume Next

		Dim strTextHit As String

		strTextHit = Me.optPD1.SelectedItem.Text

		'Select Case
		Select Case strTextHit

			Case "Blink"
				PageFX.SetBackgroundColor(Me, Color.OldLace)
				PageFX.BlinkBackgroundColor(Me, Color.LightYellow, 3)

			Case "Set Background Color (can be any color)"
				PageFX.SetBackgroundColor(Me, Color.Orange)

			Case "Snow"
				PageFX.SetBackgroundColor(Me, Color.MidnightBlue)
				PageFX.Snow(Me, Color.AntiqueWhite, 98, 10, False)


			Case "Snow (Like Rain)"
				PageFX.SetBackgroundColor(Me, Color.White)
				PageFX.Snow(Me, Color.Blue, 49, 14, True)

			Case "Star Field"
				PageFX.SetBackgroundColor(Me, Color.Black)
				PageFX.StarField(Me, Color.White, 49, 3)

			Case "Star Slide"
				PageFX.SetBackgroundColor(Me, Color.Black)
				PageFX.StarsSlideRight(Me, Color.White, 35, 14)

		End Select

		XLib.NoRightClick(Me, "This function is not allowed.")

	End Sub

	Private Sub cmdCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCode.Click
		XLib.OpenWindow(Me, "PageCode.html", 0, 0, True, "wPageCode", False)
	End Sub

	Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
		XLib.ClosePage(Me, "", "")
	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		' Response.Redirect ends the current response, so nothing added after it here would run.
		Response.Redirect("CursorDemo.aspx")
	End Sub

End Class
