''' <summary>
''' The tests run against one site process shared through the SiteFixture. Each test either fetches
''' a page or posts it back with a button or a radio item, then searches the returned HTML for the
''' client script the page should write. Under IClassFixture, xUnit builds the fixture once for the
''' whole class, so every test hits the same server. Nearly all tests also check that the
''' right-click block is present on each response.
''' </summary>
Public Class SiteTests
	Implements IClassFixture(Of SiteFixture)

	''' <summary>
	''' This is the alert text of the right-click block; most tests assert that it appears, whether
	''' the page was loaded or posted back.
	''' </summary>
	Private Const NoRightClick As String = "alert('This function is not allowed.')"
	Private ReadOnly Site As SiteFixture

	Public Sub New(ByVal oSite As SiteFixture)
		Site = oSite
	End Sub

	<Fact>
	Public Sub DefaultFirstLoadBlocksRightClickAndBlinksInfo()
		' A plain GET is a first load with no postback, so the blink script for the label lblInfo
		' should be written with its loop bound of 3.
		Dim sHtml As String = Site.Html(Site.GetPage("Default.aspx"))

		Assert.Contains(NoRightClick, sHtml)
		Assert.Contains("document.getElementById('lblInfo')", sHtml)
		Assert.Contains("o.style.backgroundColor = 'OldLace'", sHtml)
		Assert.Contains("nTimes < 3", sHtml)
	End Sub

	<Theory>
	<InlineData("cmdDef1", "CursorDemo.aspx")>
	<InlineData("cmdDef2", "PageDemo.aspx")>
	Public Sub DemoButtonsOpenDemoWindowWithoutBlinking(ByVal sButton As String, ByVal sDemo As String)
		' Click sends the button's name and its value from the page, so the server sees a postback
		' from that button; the reply must open the demo window and must not repeat the blink.
		Dim sHtml As String = Site.Html(Site.Click("Default.aspx", sButton))

		Assert.Matches("window.open\('" & sDemo & "', 'DemoWindow', '[^']*width=520,height=500'\)", sHtml)
		Assert.Contains(NoRightClick, sHtml)
		Assert.DoesNotContain("lblInfo')", sHtml)
	End Sub

	''' <summary>
	''' The server runs under a decimal-comma culture, so fragments such as speed=0.3 also check
	''' that numbers reach the script with a point.
	''' </summary>
	<Theory>
	<InlineData("Cross Hairs", "var hairCol = 'Blue';", "border-left:dotted 3px ")>
	<InlineData("Rotating Arrows", "setTimeout('jsCsrRotate777()',80)", "<script language='javascript'>jsCsrRotate777();</script>")>
	<InlineData("Spring Ball", "face=""Times New Roman"" style=""font-size: 48pt"" color=""Maroon"">·</font>", "setInterval('jsSpringBall777()', 20)")>
	<InlineData("Spring Ball (with text)", "face=""Verdana,Tahoma"" style=""font-size: 14pt"" color=""Teal"">Fabrikam</font>", "setInterval('jsSpringBall777()', 20)")>
	<InlineData("Text Circle", "var msg=' www.fabrikam.example ';var font='Verdana,Tahoma';var size=2;var color='Firebrick';", "var speed=0.3;var rotation=0.1;")>
	<InlineData("Text Circle Perspective", "var yourMsgText = "" www.fabrikam.example "";", "var MsgTextColor = ""Firebrick"";	var MsgTextSize = ""3"";")>
	<InlineData("Text Tail", "var jsMsg777 = 'www.fabrikam.example';var jsMsgColor777 = 'Teal';", "var jsDis777 = 0;var jsSize777 = 3;")>
	<InlineData("Three Comets", "var xCol = 'Purple';", "var yCol = 'DarkBlue';		var zCol = 'Blue';")>
	<InlineData("Wild Fire", "BGCOLOR=""Orange""", "jsAnimate777();")>
	Public Sub CursorDemoItemGivesItsEffect(ByVal sItem As String, ByVal sScript As String, ByVal sArguments As String)
		' Choose posts the radio button's id as __EVENTTARGET, as an auto-postback would, so the
		' server raises the list's change event for that item.
		Dim sHtml As String = Site.Html(Site.Choose("CursorDemo.aspx", "optCD1", sItem))

		Assert.Contains(sScript, sHtml)
		Assert.Contains(sArguments, sHtml)
		Assert.Contains(NoRightClick, sHtml)
	End Sub

	''' <summary>
	''' Rows carry different numbers of fragments, which the ParamArray collects; the first fragment
	''' is always the background colour the item sets.
	''' </summary>
	<Theory>
	<InlineData("Blink", "document.bgColor = 'OldLace';", "setTimeout(""document.bgColor='LightYellow';"", nInt);")>
	<InlineData("Set Background Color (can be any color)", "document.bgColor = 'Orange';")>
	<InlineData("Snow", "document.bgColor = 'MidnightBlue';", "var num = 98;var timer = 10;", "dx = fall[i] * Math.cos(currStep[i]);", "background-color:AntiqueWhite")>
	<InlineData("Snow (Like Rain)", "document.bgColor = 'White';", "var num = 49;var timer = 14;", "dx = fall[i] * 1;", "background-color:Blue")>
	<InlineData("Star Field", "document.bgColor = 'Black';", "numb_s=49;speed_s=3;", "style.top=sTop+'px';")>
	<InlineData("Star Slide", "document.bgColor = 'Black';", "SmallStars = 35;LargeStars = 14;")>
	Public Sub PageDemoItemGivesItsBackgroundAndEffect(ByVal sItem As String, ByVal ParamArray asScripts As String())
		Dim sHtml As String = Site.Html(Site.Choose("PageDemo.aspx", "optPD1", sItem))

		For Each sScript As String In asScripts
			Assert.Contains(sScript, sHtml)
		Next
		Assert.Contains(NoRightClick, sHtml)
	End Sub

	<Fact>
	Public Sub PageDemoWithNoItemStillBlocksRightClick()
		Dim sHtml As String = Site.Html(Site.GetPage("PageDemo.aspx"))

		Assert.Contains(NoRightClick, sHtml)
		Assert.DoesNotContain("document.bgColor", sHtml)
	End Sub

	<Theory>
	<InlineData("CursorDemo.aspx", "CursorCode.html", "wCursorCode", "CursorFX.CrossHairs(Me, Color.Blue, True, 3)")>
	<InlineData("PageDemo.aspx", "PageCode.html", "wPageCode", "PageFX.Snow(Me, Color.AntiqueWhite, 98, 10, False)")>
	Public Sub CodeButtonOpensTheCodeSample(ByVal sDemo As String, ByVal sCode As String, ByVal sWindow As String, ByVal sCall As String)
		' After checking the window.open call, the test fetches the code page on its own and
		' expects the sample call in it.
		Dim sHtml As String = Site.Html(Site.Click(sDemo, "cmdCode"))

		Assert.Contains("window.open('" & sCode & "', '" & sWindow & "', 'scrollbars=yes,toolbar=no');", sHtml)
		Assert.Contains(sCall, Site.Html(Site.GetPage(sCode)))
	End Sub

	<Theory>
	<InlineData("CursorDemo.aspx")>
	<InlineData("PageDemo.aspx")>
	Public Sub ExitButtonClosesTheWindow(ByVal sDemo As String)
		Assert.Contains("<script language='javascript'>window.close();</script>", Site.Html(Site.Click(sDemo, "cmdExit")))
	End Sub

	<Theory>
	<InlineData("CursorDemo.aspx", "PageDemo.aspx")>
	<InlineData("PageDemo.aspx", "CursorDemo.aspx")>
	Public Sub OkButtonRedirectsToTheOtherDemo(ByVal sDemo As String, ByVal sOther As String)
		' The fixture's client does not follow redirects, so the 302 status and its Location
		' header can be checked; only the end of Location is compared.
		Dim oResponse As HttpResponseMessage = Site.Click(sDemo, "cmdOK")

		Assert.Equal(HttpStatusCode.Found, oResponse.StatusCode)
		Assert.EndsWith("/" & sOther, oResponse.Headers.Location.ToString())
	End Sub

End Class
