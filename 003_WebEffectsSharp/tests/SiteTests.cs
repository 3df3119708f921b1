/*
 * Drives the running site through the shared SiteFixture: each test fetches a page or posts it
 * back with a chosen button or radio item, then looks for script fragments in the returned HTML or
 * checks the redirect. Because of IClassFixture, xUnit builds one fixture, and so starts one site,
 * for all tests in this class. The tests assume no order among themselves, since each builds its
 * request from a fresh GET.
 */
namespace WebEffectsSharp.Tests
{
	public class SiteTests : IClassFixture<SiteFixture>
	{
		/// <summary>
		/// The alert the pages emit to block right-click, expected in most demo responses checked
		/// below.
		/// </summary>
		private const string NoRightClick = "alert('This function is not allowed!')";
		private readonly SiteFixture site;

		public SiteTests(SiteFixture site)
		{
			this.site = site;
		}

		[Fact]
		public void DefaultFirstLoadBlocksRightClickAndBlinksInfo()
		{
			string html = site.Html(site.Get("Default.aspx"));

			Assert.Contains(NoRightClick, html);
			// These three fragments belong to the script that blinks the info label on first load.
			Assert.Contains("document.getElementById('lblInfo')", html);
			Assert.Contains("o.style.backgroundColor = 'OldLace'", html);
			Assert.Contains("nTimes < 3", html);
		}

		[Theory]
		[InlineData("cmdDef1", "CursorDemo.aspx")]
		[InlineData("cmdDef2", "PageDemo.aspx")]
		public void DemoButtonsOpenDemoWindowWithoutBlinking(string button, string demo)
		{
			// Click reads the button's value attribute from the page and posts it under the
			// button's name, which is how the server tells which button was pressed.
			string html = site.Html(site.Click("Default.aspx", button));

			// The pattern allows any window features before the size but requires the size at the
			// end, as in '...width=520,height=500'.
			Assert.Matches("window.open\\('" + demo + "', 'DemoWindow', '[^']*width=520,height=500'\\)", html);
			Assert.Contains(NoRightClick, html);
			// After a postback the label-blinking script is no longer emitted, unlike on the first
			// GET above.
			Assert.DoesNotContain("lblInfo')", html);
		}

		/// <summary>
		/// Each row names an item of radio list optCD1; Choose finds that radio's id in the page
		/// and posts it as __EVENTTARGET with the item as the list value.
		/// </summary>
		[Theory]
		[InlineData("Cross Hairs", "var hairCol = 'Blue';", "border-left:dotted 3px ")]
		[InlineData("Rotating Arrows", "setTimeout('jsCsrRotate777()',80)", "<script language='javascript'>jsCsrRotate777();</script>")]
		[InlineData("Spring Ball", "face=\"Times New Roman\" style=\"font-size: 48pt\" color=\"Maroon\">·</font>", "setInterval('jsSpringBall777()', 20)")]
		[InlineData("Spring Ball (with text)", "face=\"\" style=\"font-size: 14pt\" color=\"Teal\">Fabrikam</font>", "setInterval('jsSpringBall777()', 20)")]
		[InlineData("Text Circle", "var msg=' www.fabrikam.example ';var font='Verdana, Tahoma';var size=2;var color='Maroon';", "var speed=0.3;var rotation=0.1;")]
		[InlineData("Text Circle Perspective", "var yourMsgText = \" www.fabrikam.example \";", "var MsgTextColor = \"Maroon\";\tvar MsgTextSize = \"3\";")]
		[InlineData("Text Tail", "var jsMsg777 = 'www.fabrikam.example';var jsMsgColor777 = 'Teal';", "var jsDis777 = 0;var jsSize777 = 3;")]
		[InlineData("Three Comets", "var xCol = 'Purple';", "var yCol = 'DarkBlue';\t\tvar zCol = 'Blue';")]
		[InlineData("Wild Fire", "BGCOLOR=\"Orange\"", "jsAnimate777();")]
		public void CursorDemoItemGivesItsEffect(string item, string script, string arguments)
		{
			string html = site.Html(site.Choose("CursorDemo.aspx", "optCD1", item));

			Assert.Contains(script, html);
			Assert.Contains(arguments, html);
			Assert.Contains(NoRightClick, html);
		}

		/// <summary>
		/// Rows carry one to four fragments through params; the "Set Background Color" row checks
		/// only the colour.
		/// </summary>
		[Theory]
		[InlineData("Blink", "document.bgColor = 'OldLace';", "setTimeout(\"document.bgColor='LightYellow';\", nInt);")]
		[InlineData("Set Background Color (can be any color)", "document.bgColor = 'Orange';")]
		[InlineData("Snow", "document.bgColor = 'MidnightBlue';", "var num = 98;var timer = 10;", "dx = fall[i] * Math.cos(currStep[i]);", "background-color:AntiqueWhite")]
		[InlineData("Snow (Like Rain)", "document.bgColor = 'White';", "var num = 49;var timer = 14;", "dx = fall[i] * 1;", "background-color:Blue")]
		[InlineData("Star Field", "document.bgColor = 'Black';", "numb_s=49;speed_s=3;", "style.top=sTop+'px';")]
		[InlineData("Star Slide", "document.bgColor = 'Black';", "SmallStars = 35;LargeStars = 14;")]
		public void PageDemoItemGivesItsBackgroundAndEffect(string item, params string[] scripts)
		{
			string html = site.Html(site.Choose("PageDemo.aspx", "optPD1", item));

			foreach (string script in scripts)
				Assert.Contains(script, html);
			Assert.Contains(NoRightClick, html);
		}

		[Fact]
		public void PageDemoWithNoItemStillBlocksRightClick()
		{
			string html = site.Html(site.Get("PageDemo.aspx"));

			Assert.Contains(NoRightClick, html);
			// With nothing chosen, no background-colour script may appear.
			Assert.DoesNotContain("document.bgColor", html);
		}

		[Theory]
		[InlineData("CursorDemo.aspx", "CursorCode.html", "CursorFX.CrossHairs(ref obj, ref clrBlue, true, 3);")]
		[InlineData("PageDemo.aspx", "PageCode.html", "PageFX.Snow(ref obj, ref clrAntiqueWhite, 98, 10, false);")]
		public void CodeButtonOpensTheCodeSample(string demo, string code, string call)
		{
			string html = site.Html(site.Click(demo, "cmdCode"));

			Assert.Contains("window.open('" + code + "', 'wPageCode', 'scrollbars=yes,toolbar=no');", html);
			// A second request fetches the code page itself and checks that it contains the sample
			// call.
			Assert.Contains(call, site.Html(site.Get(code)));
		}

		[Theory]
		[InlineData("CursorDemo.aspx")]
		[InlineData("PageDemo.aspx")]
		public void ExitButtonClosesTheWindow(string demo)
		{
			Assert.Contains("<script language='javascript'>window.close();</script>", site.Html(site.Click(demo, "cmdExit")));
		}

		[Theory]
		[InlineData("CursorDemo.aspx", "PageDemo.aspx")]
		[InlineData("PageDemo.aspx", "CursorDemo.aspx")]
		public void OkButtonRedirectsToTheOtherDemo(string demo, string other)
		{
			// The fixture's client does not follow redirects, so the 302 and its Location header
			// stay visible here.
			HttpResponseMessage response = site.Click(demo, "cmdOK");

			Assert.Equal(HttpStatusCode.Found, response.StatusCode);
			// EndsWith accepts either an absolute or a relative Location.
			Assert.EndsWith("/" + other, response.Headers.Location.ToString());
		}
	}
}
