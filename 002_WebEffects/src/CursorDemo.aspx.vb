' Demonstrates cursor effects. On each load the page reads the option chosen in the radio list
' optCD1, calls the matching CursorFX method with fixed colours, text and fonts, and then passes
' the page to XLib.NoRightClick. The buttons either open CursorCode.html in a named window, close
' the page through XLib.ClosePage, or redirect to PageDemo.aspx, whose own OK button redirects
' back here.
Imports Aspose.WebEffects
Imports Aspose.ASPXpand
Imports System.Drawing

Public Class CursorDemo
	Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Protected WithEvents optCD1 As System.Web.UI.WebControls.RadioButtonList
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
		Dim strTextHit As String

		' SelectedItem is Nothing when no item is selected, and this handler has no error
		' handling, so optCD1 must have a selection on every load, postbacks included.
		strTextHit = Me.optCD1.SelectedItem.Text

		' Cases compare the item's display text exactly, so renaming a list item without editing
		' its Case leaves that option with no effect; unmatched text falls through with no
		' CursorFX call.
		Select Case strTextHit
			Case "Cross Hairs"
				CursorFX.CrossHairs(Me, Color.Blue, True, 3)
			Case "Rotating Arrows"
				CursorFX.RotatingArrows(Me, 60, False)
			Case "Spring Ball"
				CursorFX.SpringBall(Me, Color.Maroon, "·", 48, "Times New Roman")
			Case "Spring Ball (with text)"
				CursorFX.SpringBall(Me, Color.Teal, "Fabrikam", 14, "Verdana,Tahoma")
			Case "Text Circle"
				CursorFX.TextCircle(Me, " www.fabrikam.example ", Color.Firebrick, 2, "Verdana,Tahoma", 1, False, 3)
			Case "Text Circle Perspective"
				CursorFX.TextCirclePerspec(Me, " www.fabrikam.example ", Color.Firebrick, 3, "Verdana,Tahoma")
			Case "Text Tail"
				CursorFX.TextTail(Me, "www.fabrikam.example", Color.Teal, 3, "Verdana,Tahoma", 2, 0)
			Case "Three Comets"
				CursorFX.ThreeComets(Me, Color.Purple, Color.DarkBlue, Color.Blue)
			Case "Wild Fire"
				CursorFX.WildFire(Me, Color.Orange)
		End Select

		XLib.NoRightClick(Me, "This function is not allowed.")

	End Sub

	Private Sub cmdCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCode.Click
		XLib.OpenWindow(Me, "CursorCode.html", 0, 0, True, "wCursorCode", False)
	End Sub

	Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
		XLib.ClosePage(Me, "", "")
	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		' Response.Redirect ends the current response, so any code added after it in this handler
		' would not run.
		Response.Redirect("PageDemo.aspx")

	End Sub

End Class
