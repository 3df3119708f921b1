' Stand-in for an outside library that can't be had here. It holds only the members that the demo
' pages call, and each one builds its client script and registers it the way CursorFX and PageFX
' do.
Public Class XLib

	' Stops the browser's context menu and shows sMessage instead.
	Public Shared Sub NoRightClick(ByRef pgSender As Page, ByVal sMessage As String)
		Dim sJava As String

		sJava += "document.oncontextmenu = function(){"
		sJava += "	alert('" & sMessage & "');"
		sJava += "	return false;"
		sJava += "};"

		WriteJava(pgSender, sJava, "XLibNoRightClick777")
	End Sub

	' Switches the control's background to cColor and back nTimes times, ending on the original.
	Public Shared Sub BlinkControl(ByRef pgSender As Page, ByRef ctlBlink As Control, _
							ByVal cColor As Color, ByVal nTimes As Integer)
		Dim sJava As String

		sJava += "(function(){"
		sJava += "	var o = document.getElementById('" & ctlBlink.ClientID & "');"
		sJava += "	var sClr = o.style.backgroundColor;"
		sJava += "	var nInt = 0;"
		sJava += "	for(var nTimes = 0; nTimes < " & nTimes & "; nTimes++){"
		sJava += "		nInt += 500;"
		sJava += "		setTimeout(function(){o.style.backgroundColor = '" & ColorTranslator.ToHtml(cColor) & "';}, nInt);"
		sJava += "		nInt += 500;"
		sJava += "		setTimeout(function(){o.style.backgroundColor = sClr;}, nInt);"
		sJava += "	}"
		sJava += "})();"

		WriteJava(pgSender, sJava, "XLibBlink777")
	End Sub

	' Opens sUrl in a window named sWindowName of the given size.
	Public Shared Sub OpenPopup(ByRef pgSender As Page, ByVal sUrl As String, _
							ByVal nWidth As Integer, ByVal nHeight As Integer, _
							ByVal bScrollbars As Boolean, ByVal sWindowName As String)
		WriteJava(pgSender, OpenScript(sUrl, nWidth, nHeight, bScrollbars, sWindowName, False), "XLibPopup777")
	End Sub

	' The same as OpenPopup, with a toolbar option; 0 for the width and height leaves the size
	' to the browser.
	Public Shared Sub OpenWindow(ByRef pgSender As Page, ByVal sUrl As String, _
							ByVal nWidth As Integer, ByVal nHeight As Integer, _
							ByVal bScrollbars As Boolean, ByVal sWindowName As String, _
							ByVal bToolbar As Boolean)
		WriteJava(pgSender, OpenScript(sUrl, nWidth, nHeight, bScrollbars, sWindowName, bToolbar), "XLibWindow777")
	End Sub

	' Closes the window. Every caller passes two empty strings, and they are not used here.
	Public Shared Sub ClosePage(ByRef pgSender As Page, ByVal sUnused1 As String, ByVal sUnused2 As String)
		WriteJava(pgSender, "window.close();", "XLibClose777")
	End Sub

	Private Shared Function OpenScript(ByVal sUrl As String, ByVal nWidth As Integer, ByVal nHeight As Integer, _
							ByVal bScrollbars As Boolean, ByVal sWindowName As String, _
							ByVal bToolbar As Boolean) As String
		Dim sFeatures As String = "scrollbars=" & IIf(bScrollbars, "yes", "no") & ",toolbar=" & IIf(bToolbar, "yes", "no")
		If nWidth > 0 And nHeight > 0 Then sFeatures += ",width=" & nWidth & ",height=" & nHeight

		Return "window.open('" & sUrl & "', '" & sWindowName & "', '" & sFeatures & "');"
	End Function

	Private Shared Sub WriteJava(ByRef pgSender As Page, ByVal sJava As String, ByVal sBlockName As String)
		Dim sbJav As New StringBuilder
		sbJav.Append("<script language='javascript'>")
		sbJav.Append(sJava)
		sbJav.Append("</script>")
		pgSender.RegisterStartupScript(sBlockName, sbJav.ToString())
	End Sub

End Class
